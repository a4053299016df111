Partial Public Class Form1Tests

    <Xunit.Fact>
    Public Sub DiskFileWritesEachPageAsPngAndShowsTheCount()
        ' Both page images are deleted first, so opening them below proves this click wrote them.
        Dim pages As String() = {Application.StartupPath & "/out_pg_0001.png", Application.StartupPath & "/out_pg_0002.png"}
        Array.ForEach(pages, AddressOf IO.File.Delete)

        ' The count in the message must match the two page files.
        Xunit.Assert.EndsWith("nRet =  2", Click(Function(form) form.DiskFile).Single())
        For Each page In pages
            Using png As Image = Image.FromFile(page)
                ' Using disposes each image, so the file is not kept locked for later tests.
                Xunit.Assert.Equal(New Size(612, 792), png.Size)
            End Using
        Next
    End Sub

    <Xunit.Fact>
    Public Sub MemoryShowsTheTextOfEachPage()
        Dim messages = Click(Function(form) form.Memory)

        ' Each page gives one message, in page order.
        Xunit.Assert.Equal(2, messages.Count)
        ' The lines of a page's text are separated by LF alone.
        Xunit.Assert.StartsWith("Example one, page one." & vbLf & "The parser reads this text line by line.", messages(0))
        Xunit.Assert.StartsWith("Example one, page two.", messages(1))
    End Sub

    <Xunit.Fact>
    Public Sub PageByPageShowsEachPageAndSaysWhenOneHasNoText()
        Dim messages = Click(Function(form) form.PageByPage)

        Xunit.Assert.Equal(3, messages.Count)
        Xunit.Assert.StartsWith("Example two, page one.", messages(0))
        ' A page without text gives this fixed message rather than an empty box, so three pages
        ' still give three messages.
        Xunit.Assert.Equal("This page hasn't text contents.", messages(1))
        Xunit.Assert.StartsWith("Example two, page three.", messages(2))
    End Sub

    ''' <summary>
    ''' These declarations let the test open and query a parser handle of its own, apart from the
    ''' form.
    ''' </summary>
    Private Declare Function VeryPDF_PDFParserSDK_GetHandle Lib "pdfparsersdk2.dll" (ByVal lpPDFFile As String, ByVal lpOptions As String) As Integer
    Private Declare Function VeryPDF_PDFParserSDK_GetAllPagesCount Lib "pdfparsersdk2.dll" (ByVal hPDFParserData As Integer) As Integer

    <Xunit.Fact>
    Public Sub GetPageCountShowsTheSameCountFromBothCallsAndFreesItsHandle()
        ' The stand-in numbers handles in order, so the button's handle is the one after this.
        Dim handle = VeryPDF_PDFParserSDK_GetHandle(Application.StartupPath & "/example3_tst1.pdf", "")

        Dim message = Click(Function(form) form.GetPageCount).Single()

        Xunit.Assert.Contains("GetAllPagesCount() return: 4", message)
        Xunit.Assert.Contains("GetPageCount() return: 4", message)
        ' The test's own handle still answers after the button has run.
        Xunit.Assert.Equal(4, VeryPDF_PDFParserSDK_GetAllPagesCount(handle))
        ' The handle after the test's own is taken to be the button's, and a count of 0 from it
        ' shows the button freed that handle.
        Xunit.Assert.Equal(0, VeryPDF_PDFParserSDK_GetAllPagesCount(handle + 1))
    End Sub
End Class
