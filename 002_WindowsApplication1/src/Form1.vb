' Runs a PDF parsing library through its native entry points and shows the results in message
' boxes. One button converts a PDF on disk straight to an output file. The other buttons open a
' parser handle, read its items or page counts, and then free the handle. Each handle-based
' sequence follows the same order: get the handle, query counts or lengths, size the buffers, copy
' the data out, and free the handle before the sub ends. Byte2Image and Image2Byte convert between
' images and PNG bytes on their own.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class Form1

    ''' <summary>
    ''' Declare without a charset modifier marshals String arguments as ANSI. Parser handles cross
    ''' the boundary as Integer and must be passed back unchanged to the Get and Free calls.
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

    ''' <summary>
    ''' Returns Nothing on every failure instead of throwing: a null array, an array of zero or one
    ''' byte, or bytes Image.FromStream cannot decode.
    ''' </summary>
    Public Function Byte2Image(ByVal ByteArr As Byte()) As Image
        Dim ms As MemoryStream
        Dim newImage As Image = Nothing
        Try
            ' GetUpperBound(0) is -1 for an empty array and 0 for a one-byte array, so only arrays
            ' of two or more bytes reach the decoder.
            If ByteArr.GetUpperBound(0) > 0 Then
                ms = New MemoryStream(ByteArr)
                newImage = Image.FromStream(ms)
            Else
                newImage = Nothing
            End If
        Catch ex As Exception
            newImage = Nothing
        End Try
        Return newImage
    End Function

    ''' <summary>
    ''' The image is encoded as PNG whatever its source format. With Nothing as input the result is
    ''' a one-element array holding a zero byte rather than Nothing.
    ''' </summary>
    Public Function Image2Byte(ByRef NewImage As Image) As Byte()
        Dim BArray() As Byte = Nothing
        Try
            ReDim BArray(0)
            If NewImage IsNot Nothing Then
                Dim ms As New MemoryStream
                NewImage.Save(ms, Imaging.ImageFormat.Png)
                ' Length minus one is the upper bound, so the array holds exactly ms.Length bytes.
                ' The stream is rewound first because Save leaves the position at the end.
                ReDim BArray(ms.Length - 1)
                ms.Position = 0
                ms.Read(BArray, 0, ms.Length)
            End If
        Catch ex As Exception

        End Try
        Image2Byte = BArray
    End Function

    Private Sub DiskFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiskFile.Click


        Dim s As String

        Dim lpPDFFile As String = System.Windows.Forms.Application.StartupPath + "\example1.pdf"
        Dim lpOutFile = System.Windows.Forms.Application.StartupPath + "\out.png"
        Dim lpOptions As String = "-$ XXXXXXXXXXXXXXXXXXXX"
        Dim nRet As Integer

        ' Parses the PDF and writes the output file in a single call. Only the integer return code
        ' comes back, and it is shown unchanged in the message.
        nRet = VeryPDF_PDFParserSDK(lpPDFFile, lpOutFile, lpOptions)
        s = lpPDFFile + vbCrLf _
                     + lpOutFile + vbCrLf _
                 + lpOptions + vbCrLf _
                 + "nRet = " + Str(nRet)


        MsgBox(s)

    End Sub

    Private Sub Memory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Memory.Click

        Dim s As String
        Dim lpPDFFile As String = System.Windows.Forms.Application.StartupPath + "\example1.pdf"
        Dim lpOptions As String = "-$ XXXXXXXXXXXXXXXXXXXX"
        Dim nID As Integer
        Dim nCount As Integer
        Dim i As Integer
        Dim nImageLen As Integer
        Dim nTextInfoLen As Integer
        Dim imgData As Byte() = Nothing
        Dim infoData As Byte() = Nothing

        nID = VeryPDF_PDFParserSDK_GetHandle(lpPDFFile, lpOptions)
        nCount = VeryPDF_PDFParserSDK_GetCount(nID)

        ' For each item the sub asks for the lengths first and then allocates buffers to match,
        ' because the data calls copy into memory the caller provides.
        For i = 0 To nCount - 1 Step 1
            nImageLen = VeryPDF_PDFParserSDK_GetImageLength(nID, i)
            nTextInfoLen = VeryPDF_PDFParserSDK_GetTextInfoLength(nID, i)

            ' ReDim with the length as upper bound gives length plus one elements, so element 0
            ' exists even when the reported length is zero.
            ReDim imgData(nImageLen)
            ReDim infoData(nTextInfoLen)

            ' Passing the first element ByRef gives the native call the address where the array's
            ' storage begins, and nImageLen limits how much it writes.
            VeryPDF_PDFParserSDK_GetImageData(nID, i, imgData(0), nImageLen)
            VeryPDF_PDFParserSDK_GetTextInfoData(nID, i, infoData(0), nTextInfoLen)

            ' ASCII decoding turns every byte above 127 into '?'. Only the first 300 characters
            ' are kept so the message box stays readable.
            s = System.Text.Encoding.ASCII.GetString(infoData)
            If s.Length() > 300 Then
                s = s.Substring(0, 300)
            End If
            MsgBox(s)
        Next
        ' The handle is freed only after the loop, because every Get call above depends on it.
        VeryPDF_PDFParserSDK_Free(nID)
        nID = 0


    End Sub

    Private Sub PageByPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageByPage.Click

        Dim s As String
        Dim lpPDFFile As String = System.Windows.Forms.Application.StartupPath + "\example2.pdf"
        Dim lpOptions As String
        Dim nID As Integer
        Dim nCount As Integer
        Dim i As Integer
        Dim pageCount As Integer
        Dim nImageLen As Integer
        Dim nTextInfoLen As Integer
        Dim imgData As Byte() = Nothing
        Dim infoData As Byte() = Nothing
        Dim nPage As Integer

        pageCount = VeryPDF_PDFParserSDK_GetPageCount(lpPDFFile)

        ' Page numbers start at 1 here, while the item index inside each handle starts at 0.
        For nPage = 1 To pageCount Step 1

            ' Str adds a leading space to positive numbers, so page 3 produces "-f  3 -l  3",
            ' which limits the handle to that single page.
            lpOptions = "-$ XXXXXXXXXXXXXXXXXXXX -f " + Str(nPage) + " -l " + Str(nPage)

            nID = VeryPDF_PDFParserSDK_GetHandle(lpPDFFile, lpOptions)
            nCount = VeryPDF_PDFParserSDK_GetCount(nID)

            For i = 0 To nCount - 1 Step 1
                nImageLen = VeryPDF_PDFParserSDK_GetImageLength(nID, i)
                nTextInfoLen = VeryPDF_PDFParserSDK_GetTextInfoLength(nID, i)

                ReDim imgData(nImageLen)
                ReDim infoData(nTextInfoLen)

                VeryPDF_PDFParserSDK_GetImageData(nID, i, imgData(0), nImageLen)
                VeryPDF_PDFParserSDK_GetTextInfoData(nID, i, infoData(0), nTextInfoLen)

                s = System.Text.Encoding.ASCII.GetString(infoData)
                ' When no text bytes come back, a fixed notice replaces the empty string.
                If nTextInfoLen = 0 Then
                    s = "This page hasn't text contents."
                End If
                If s.Length() > 300 Then
                    s = s.Substring(0, 300)
                End If

                MsgBox(s, MsgBoxStyle.OkOnly, "Text contents of Page " + Str(nPage))

            Next
            ' Each page's handle is freed before the next page opens a new one, so only one handle
            ' is live at a time.
            VeryPDF_PDFParserSDK_Free(nID)
            nID = 0
        Next

    End Sub

   
    Private Sub GetPageCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetPageCount.Click

        Dim s As String
        Dim lpPDFFile As String = System.Windows.Forms.Application.StartupPath + "\example3_tst1.pdf"
        Dim lpOptions As String
        Dim nID As Integer
        Dim nRet As Integer

        lpOptions = "-$ XXXXXXXXXXXXXXXXX -f 1 -l 78"
        nID = VeryPDF_PDFParserSDK_GetHandle(lpPDFFile, lpOptions)

        ' The page total is read from the handle and the handle is freed at once, before the
        ' second count is made straight from the file path, so both methods can be compared in one
        ' message.
        nRet = VeryPDF_PDFParserSDK_GetAllPagesCount(nID)
        VeryPDF_PDFParserSDK_Free(nID)
        nID = 0

        s = "PageCount of """ + lpPDFFile + """ file is:" + vbCrLf
        s = s + "VeryPDF_PDFParserSDK_GetAllPagesCount() return:" + Str(nRet) + vbCrLf

        nRet = VeryPDF_PDFParserSDK_GetPageCount(lpPDFFile)

        s = s + "VeryPDF_PDFParserSDK_GetPageCount() return:" + Str(nRet)

        MsgBox(s)

    End Sub
End Class
