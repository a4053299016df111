' A Windows Forms front end over a native PDF library reached through Declare statements.
' Accepting a file in the open dialog stores its path in PDFFileName and runs the parser, which
' writes its output into the startup folder; page one's HTML is then shown as text and in a
' browser control. The replace handlers set a license code, open an input PDF paired with an
' output path, call the text replacement routine with a page and rectangle, then close the handle,
' so every edit falls between the open and the close. Byte2Image and Image2Byte convert between
' images and PNG bytes.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each declaration binds to the export of the same name in pdfparsersdk2.dll; the library is
    ''' located when a function is first called, so a missing DLL surfaces as an exception at that
    ''' call, not at startup.
    ''' </summary>
    Private Declare Function VeryPDF_PDFParserSDK Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK" (lpPDFFile As String, ByVal lpOutFile As String, lpOptions As String) As Int32
    Private Declare Function VeryPDF_PDFParserSDKFromMemory Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDKFromMemory" (ByRef lpPDFData As Byte, ByVal nDataLen As Int32, lpOutFile As String, lpOptions As String) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetHandle Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetHandle" (lpPDFFile As String, lpOptions As String) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetCount Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetCount" (ByVal hPDFParserData As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetImageLength Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetImageLength" (ByVal hPDFParserData As Int32, ByVal nIndex As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetImageData Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetImageData" (ByVal hPDFParserData As Int32, ByVal nIndex As Int32, ByRef lpData As Byte, ByVal nBufLen As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetTextInfoLength Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetTextInfoLength" (ByVal hPDFParserData As Int32, ByVal nIndex As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetTextInfoData Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetTextInfoData" (ByVal hPDFParserData As Int32, ByVal nIndex As Int32, ByRef lpData As Byte, ByVal nBufLen As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_Free Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_Free" (ByVal hPDFParserData As Int32) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetPageCount Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetPageCount" (lpPDFFile As String) As Int32
    Private Declare Function VeryPDF_PDFParserSDK_GetAllPagesCount Lib "pdfparsersdk2.dll" Alias "VeryPDF_PDFParserSDK_GetAllPagesCount" (ByVal hPDFParserData As Int32) As Int32

    Private Declare Function VeryPDF_ModifyPDF_OpenFile Lib "pdfparsersdk2.dll" Alias "VeryPDF_ModifyPDF_OpenFile" (lpInPDFFile As String, lpOutPDFFile As String) As Int32
    Private Declare Function VeryPDF_ModifyPDF_CloseFile Lib "pdfparsersdk2.dll" Alias "VeryPDF_ModifyPDF_CloseFile" (ByVal hPDF As Int32) As Int32
    Private Declare Function VeryPDF_ModifyPDF_ModifyText Lib "pdfparsersdk2.dll" Alias "VeryPDF_ModifyPDF_ModifyText" (ByVal hPDF As Int32, ByVal nPage As Int32, ByVal x As Int32, ByVal y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, lpOldText As String, lpNewText As String) As Int32
    Private Declare Sub VeryPDF_ModifyPDF_SetCode Lib "pdfparsersdk2.dll" Alias "VeryPDF_ModifyPDF_SetCode" (lpCode As String)

    ''' <summary>
    ''' Rebuilds an Image from encoded bytes. An array whose upper bound is 0 or less (empty or one
    ''' byte) gives Nothing, and so do Nothing input and undecodable data, because the exception is
    ''' caught; callers must test for Nothing.
    ''' </summary>
    Public Function Byte2Image(ByVal ByteArr As Byte()) As Image
        Dim Stm As System.IO.MemoryStream
        Dim Img As Image = Nothing
        Try

            If ByteArr.GetUpperBound(0) > 0 Then
                Stm = New IO.MemoryStream(ByteArr)
                Img = Image.FromStream(Stm)
            Else
                Img = Nothing
            End If
        Catch ex As Exception
            Img = Nothing
        End Try
        Byte2Image = Img
    End Function


    ''' <summary>
    ''' Encodes the image as PNG into an exactly sized array. With Nothing, or if Save throws before
    ''' the resize, the result is the one-element array from ReDim Buffer(0), never Nothing;
    ''' Byte2Image turns that array back into Nothing.
    ''' </summary>
    Public Function Image2Byte(ByRef NewImage As Image) As Byte()

        Dim Buffer As Byte()


        Try
            ReDim Buffer(0)
            If Not NewImage Is Nothing Then
                Dim MStream As New System.IO.MemoryStream

                NewImage.Save(MStream, System.Drawing.Imaging.ImageFormat.Png)
                ' Length - 1 makes the upper bound the last index, so a 1,000-byte PNG gives
                ' Buffer(999). Position is reset because Save leaves it at the end, where Read
                ' would copy nothing.
                ReDim Buffer(MStream.Length - 1)
                MStream.Position = 0
                MStream.Read(Buffer, 0, MStream.Length)
            End If
        Catch ex As Exception
        End Try
        Return Buffer

    End Function

    ''' <summary>
    ''' The dialog's result is not examined; loading happens in OpenFileDialog1_FileOk, which the
    ''' dialog raises only when the user accepts a file.
    ''' </summary>
    Private Sub LoadPDFFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadPDFFile.Click
        OpenFileDialog1.Title = "Please Select a File"

        OpenFileDialog1.InitialDirectory = Application.StartupPath
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim myStream As IO.Stream
        ' Opening the file read-only checks that it can be read; the stream is closed before
        ' parsing, so no handle is held while the parser opens the same path.
        myStream = OpenFileDialog1.OpenFile()

        PDFFileName.Text = OpenFileDialog1.FileName

        If (myStream IsNot Nothing) Then
            myStream.Close()

            ParserPDFFile()
        End If
    End Sub

    Private Sub ParserPDFFile()
        Dim nRet As Int32
        Dim strInputFile As String
        Dim strOutputFile As String
        Dim strOptions As String
        Dim strMsg As String
        Dim strHTML As String

        strInputFile = PDFFileName.Text
        strOutputFile = Application.StartupPath & "\out.png"
        ' Convert First Page of PDF file to out.png file
        strOptions = "-r 72 -html -$ XXXXXXXXXXXXXXXXXXXXXX" ' XXXXXXXXXXXXXXXXXXXXXX is your registration code
        nRet = VeryPDF_PDFParserSDK(strInputFile, strOutputFile, strOptions)
        strMsg = strInputFile & vbCrLf & strOutputFile & vbCrLf & strOptions & vbCrLf & "nRet = " & Str(nRet)
        MsgBox(strMsg)

        ' The parser returns the pages it wrote, 0 or less when it fails, and then there is no
        ' HTML page of this PDF to read.
        If nRet <= 0 Then
            Return
        End If

        Dim strHtmlFile As String

        ' This name is the out base of strOutputFile plus a page suffix; if the output name
        ' changes, this path must change with it.
        strHtmlFile = Application.StartupPath & "\out_pg_0001.htm"

        'Read HTML File
        Dim strReader As System.IO.StreamReader
        strReader = System.IO.File.OpenText(strHtmlFile)
        strHTML = strReader.ReadToEnd()
        strReader.Close()

        ' The text box shows raw markup. For the browser, Path.Combine returns the second path
        ' unchanged when it is rooted, as the startup path is, so the Uri is built from the local
        ' path itself.
        HTMLContents.Text = strHTML

        'View HTML File in WebBrowser View
        WebBrowser1.Url = New Uri(System.IO.Path.Combine("file://", strHtmlFile))

        'we have parsed the pdf file to html file now
    End Sub

    ''' <summary>
    ''' Parses F_COC.pdf from the startup folder at 300 dpi, then replaces two text runs on page 1,
    ''' writing modified.pdf. The parse result only feeds the message box; the replacement reads the
    ''' input file directly.
    ''' </summary>
    Private Sub DEMO_ReplaceTextInPDFDirectly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DEMO_ReplaceTextInPDFDirectly.Click
        Dim nRet As Int32
        Dim hPDF As Int32

        Dim nPage As Int32
        Dim X As Int32, y As Int32, nWidth As Int32, nHeight As Int32
        Dim strOldText As String, strNewText As String

        Dim strInputFile As String
        Dim strOutputFile As String
        Dim strOptions As String
        Dim strMsg As String

        Dim nDPI As Integer = 300

        strInputFile = Application.StartupPath & "\F_COC.pdf"
        strOutputFile = Application.StartupPath & "\out.png"
        ' Convert First Page of PDF file to out.png file
        strOptions = "-r " & nDPI & " -html -$ XXXXXXXXXXXXXXXXXXXXXX" ' XXXXXXXXXXXXXXXXXXXXXX is your registration code
        nRet = VeryPDF_PDFParserSDK(strInputFile, strOutputFile, strOptions)
        strMsg = strInputFile & vbCrLf & strOutputFile & vbCrLf & strOptions & vbCrLf & "nRet = " & Str(nRet)
        MsgBox(strMsg)

        'we have parsed the pdf file to png file now

        'Below is the Replace process
        Dim strKey As String

        strKey = "Your License Key for ModifyPDF SDK"
        VeryPDF_ModifyPDF_SetCode(strKey)

        strOutputFile = Application.StartupPath & "\modified.pdf"
        hPDF = VeryPDF_ModifyPDF_OpenFile(strInputFile, strOutputFile)

        ' Replace it with your Text
        nPage = 1
        ' the Text location and characters dimension
        X = 32544 / nDPI
        ' Dividing by nDPI gives a Double that is rounded when stored in Int32: with 300, X =
        ' 32544/300 = 108.48 becomes 108, y = 194.16 becomes 194, nWidth = 36, nHeight = 8.4
        ' becomes 8.
        y = 58248 / nDPI
        nWidth = 10800 / nDPI
        nHeight = 2520 / nDPI
        strOldText = "Voucher"
        strNewText = "VeryPDF1"
        nRet = VeryPDF_ModifyPDF_ModifyText(hPDF, nPage, X, y, nWidth, nHeight, strOldText, strNewText)

        ' Replace it with your Text
        nPage = 1
        ' the Text location and characters dimension
        X = 13752 / nDPI
        ' Second rectangle: X = 45.84 becomes 46, y = 47.76 becomes 48, nWidth = 16.8 becomes 17,
        ' nHeight = 134.16 becomes 134. Changing nDPI moves both rectangles.
        y = 14328 / nDPI
        nWidth = 5040 / nDPI
        nHeight = 40248 / nDPI
        strOldText = "PV91039100375"
        strNewText = "VeryPDF12"
        nRet = VeryPDF_ModifyPDF_ModifyText(hPDF, nPage, X, y, nWidth, nHeight, strOldText, strNewText)

        ' Both edits go through the same hPDF before this single close; nRet holds only the second
        ' call's result, which is what the message reports.
        VeryPDF_ModifyPDF_CloseFile(hPDF)

        MsgBox("Process completed." & vbCrLf & "VeryPDF_ModifyPDF_ModifyText() return: " & nRet)
    End Sub

    ''' <summary>
    ''' Replaces one text run on page 1 of the selected PDF inside the rectangle typed into the four
    ''' boxes. Each check returns early with a message, so OpenFile runs only with a file name, four
    ''' numbers and non-empty old and new text.
    ''' </summary>
    Private Sub Replace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Replace.Click
        Dim nRet As Int32
        Dim hPDF As Int32

        Dim nPage As Int32
        Dim X As Int32, y As Int32, nWidth As Int32, nHeight As Int32
        Dim strOldText As String, strNewText As String

        Dim strInputFile As String
        Dim strOutputFile As String

        Dim nDPIY As Integer = 72

        'Replace Text in PDF File
        Dim strKey As String

        strKey = "Your License Key for ModifyPDF SDK"
        VeryPDF_ModifyPDF_SetCode(strKey)

        strInputFile = PDFFileName.Text

        If strInputFile = "" Then
            MsgBox("Please select a PDF file first")
            Return
        End If

        strOutputFile = Application.StartupPath & "\modified.pdf"

        If Not IsNumeric(LeftBox.Text) Then
            MsgBox("Please input a correct 'Left' value for text which you want to replace")
            Return
        End If

        If Not IsNumeric(TopBox.Text) Then
            MsgBox("Please input a correct 'Top' value for text which you want to replace")
            Return
        End If

        If Not IsNumeric(WidthBox.Text) Then
            MsgBox("Please input a correct 'Width' value for text which you want to replace")
            Return
        End If

        If Not IsNumeric(HeightBox.Text) Then
            MsgBox("Please input a correct 'Height' value for text which you want to replace")
            Return
        End If

        ' Input that is not a number is rejected above. CInt still throws on values beyond Int32,
        ' and rounds "12.5" to 12 and "13.5" to 14.
        X = CInt(LeftBox.Text)
        y = CInt(TopBox.Text)
        nWidth = CInt(WidthBox.Text)
        nHeight = CInt(HeightBox.Text)


        strOldText = OldTextBox.Text
        If strOldText = "" Then
            MsgBox("Please input a correct 'Old Text' value for text which you want to replace")
            Return
        End If

        strNewText = NewTextBox.Text
        If strNewText = "" Then
            MsgBox("Please input a correct 'New Text' value for text which you want to replace")
            Return
        End If

        hPDF = VeryPDF_ModifyPDF_OpenFile(strInputFile, strOutputFile)

        ' Replace Text in PDF file
        nPage = 1
        ' the Text location and characters dimension
        X = X * 72 / nDPIY
        ' With nDPIY at 72 the factor is 1, so box values pass through unchanged: Left 100 stays
        ' 100; an nDPIY of 300 would turn 100 into 24. Multiplying by 72 is Integer arithmetic and
        ' throws OverflowException for values above 29,826,161.
        y = y * 72 / nDPIY
        nWidth = nWidth * 72 / nDPIY
        nHeight = nHeight * 72 / nDPIY
        nRet = VeryPDF_ModifyPDF_ModifyText(hPDF, nPage, X, y, nWidth, nHeight, strOldText, strNewText)

        VeryPDF_ModifyPDF_CloseFile(hPDF)

        MsgBox("Replace Text in PDF file completed." & vbCrLf & "VeryPDF_ModifyPDF_ModifyText() return: " & nRet)
    End Sub
End Class
