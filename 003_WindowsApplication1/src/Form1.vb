''' <summary>
''' Renders a PDF stored beside the executable through a native parsing library, reports the return
''' code, then replaces two text runs on page one and writes the result to a new PDF. The Declare
''' statements bind the library's exports. The click handler runs the file-to-file parser first,
''' then sets a code string, opens an edit handle, applies two replacements and closes the handle,
''' in that order. Two helpers convert between byte arrays and images through memory streams,
''' encoding to PNG.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Declare statements with no charset keyword marshal String arguments as ANSI; each function
    ''' hands back an Integer from the native library.
    ''' </summary>
    Private Declare Function VeryPDF_PDFParserSDK Lib "pdfparsersdk2.dll" (ByVal lpPDFFile As String, ByVal lpOutFile As String, ByVal lpOptions As String) As Integer
    Private Declare Function VeryPDF_PDFParserSDKFromMemory Lib "pdfparsersdk2.dll" (ByRef lpPDFData As Byte, ByVal nDataLen As Integer, ByVal lpOutFile As String, ByVal lpOptions As String) As Integer

    Private Declare Function VeryPDF_PDFParserSDK_GetHandle Lib "pdfparsersdk2.dll" (ByVal lpPDFFile As String, ByVal lpOptions As String) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetCount Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetImageLength Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetImageData Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer, ByVal nIndex As Integer, ByRef lpData As Byte, ByVal nBufLen As Integer) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetTextInfoLength Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetTextInfoData Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer, ByVal nIndex As Integer, ByRef lpData As Byte, ByVal nBufLen As Integer) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_Free Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer) As Integer

    Private Declare Function VeryPDF_PDFParserSDK_GetPageCount Lib "pdfparsersdk2.dll" (ByVal lpPDFFile As String) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetAllPagesCount Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer) As Integer

    Private Declare Function VeryPDF_ModifyPDF_OpenFile Lib "pdfparsersdk2.dll" (ByVal lpInPDFFile As String, ByVal lpOutPDFFile As String) As Integer
    Private Declare Function VeryPDF_ModifyPDF_CloseFile Lib "pdfparsersdk2.dll" (ByVal hPDF As Integer) As Integer
    Private Declare Function VeryPDF_ModifyPDF_ModifyText Lib "pdfparsersdk2.dll" (ByVal hPDF As Integer, ByVal nPage As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal lpOldText As String, ByVal lpNewText As String) As Integer

    Private Declare Sub VeryPDF_ModifyPDF_SetCode Lib "pdfparsersdk2.dll" (ByVal lpCode As String)

#Region "Assistant"
    ''' <summary>
    ''' Returns Nothing for an empty or one-element array, since GetUpperBound(0) must exceed 0. It
    ''' also returns Nothing for a null array or undecodable bytes, because the exception is caught.
    ''' The stream stays open because an image loaded by Image.FromStream reads from it for its
    ''' whole lifetime.
    ''' </summary>
    Function Byte2Image(ByVal ByteArr() As Byte) As Image
        Byte2Image = Nothing
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim oMemStream As New System.IO.MemoryStream(ByteArr)
                Byte2Image = Image.FromStream(oMemStream)
            Else
                Byte2Image = Nothing
            End If
        Catch ex As Exception
            Byte2Image = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Always returns an array: a single zero byte when the image is Nothing or encoding throws,
    ''' otherwise the image's PNG bytes.
    ''' </summary>
    Function Image2Byte(ByRef NewImage As Image) As Byte()
        Image2Byte = Nothing
        Try
            ReDim Image2Byte(0)

            If Not (NewImage Is Nothing) Then
                Dim oMemStream As New System.IO.MemoryStream
                NewImage.Save(oMemStream, System.Drawing.Imaging.ImageFormat.Png)
                ReDim Image2Byte(oMemStream.Length - 1)
                ' Save leaves the position at the end of the stream, so it is rewound before the
                ' bytes are copied out.
                oMemStream.Position = 0
                oMemStream.Read(Image2Byte, 0, oMemStream.Length)
            End If
        Catch ex As Exception
        End Try
    End Function
#End Region

    Private Sub TestSDK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestSDK.Click
        Dim nRet As Integer
        ' The same DPI goes into the render options and scales every edit rectangle below, so
        ' changing it affects both.
        Dim nDPI As Integer = 300
        Dim strPDFFile As String = Application.StartupPath & "\F_COC.pdf"
        Dim strOutFile As String = Application.StartupPath & "\out.png"
        Dim strMsg As String
        Dim strOptions As String = "-r " & nDPI & " -html -$ XXXXXXXXXXXXXXXXXXXXXX"

        ' Renders the PDF to out.png using the options string; nRet is shown in the message below.
        nRet = VeryPDF_PDFParserSDK(strPDFFile, strOutFile, strOptions)

        strMsg = strPDFFile & vbCrLf & strOutFile & vbCrLf & strOptions & vbCrLf & "nRet = " & Str(nRet)

        MsgBox(strMsg)

        ' remember to set your license key
        Dim strCode As String = "Your License Key for ModifyPDF SDK"
        ' The code is set before OpenFile so that the edit calls that follow run with it.
        VeryPDF_ModifyPDF_SetCode(strCode)

        Dim nRetCode As Integer
        Dim nPage As Integer
        Dim x As Integer
        Dim y As Integer
        Dim nWidth As Integer
        Dim nHeight As Integer
        Dim lpNewText As String
        Dim lpOldText As String
        Dim hPDF As Integer

        strOutFile = Application.StartupPath & "\modified.pdf"
        ' The returned handle is shared by both ModifyText calls and released by CloseFile.
        hPDF = VeryPDF_ModifyPDF_OpenFile(strPDFFile, strOutFile)

        nPage = 1
        ' Assigning to Integer rounds the Double quotient: 32544/300 = 108.48 gives 108, 58248/300
        ' = 194.16 gives 194, 10800/300 gives 36, and 2520/300 = 8.4 gives 8.
        x = 32544 / nDPI
        y = 58248 / nDPI
        nWidth = 10800 / nDPI
        nHeight = 2520 / nDPI
        lpOldText = "Voucher"
        lpNewText = "VeryPDF1"

        nRetCode = VeryPDF_ModifyPDF_ModifyText(hPDF, nPage, x, y, nWidth, nHeight, lpOldText, lpNewText)

        nPage = 1
        ' Same scaling: 13752/300 = 45.84 gives 46, 14328/300 = 47.76 gives 48, 5040/300 = 16.8
        ' gives 17, and 40248/300 = 134.16 gives 134.
        x = 13752 / nDPI
        y = 14328 / nDPI
        nWidth = 5040 / nDPI
        nHeight = 40248 / nDPI
        lpOldText = "PV91039100375"
        lpNewText = "VeryPDF12"

        ' nRetCode is overwritten here, so the final message reports only the second replacement's
        ' result.
        nRetCode = VeryPDF_ModifyPDF_ModifyText(hPDF, nPage, x, y, nWidth, nHeight, lpOldText, lpNewText)

        VeryPDF_ModifyPDF_CloseFile(hPDF)

        MsgBox("Process completed." & vbCrLf & "VeryPDF_ModifyPDF_ModifyText() return: " & nRetCode)

    End Sub

End Class
