Partial Public Class Form1Tests

    ''' <summary>
    ''' The sample every test in this class loads, read from the folder the exe runs from.
    ''' </summary>
    Private ReadOnly Sample As String = Application.StartupPath & "/F_COC.pdf"
    ''' <summary>
    ''' The file the Replace handler writes its output to; the Replace tests read it back with
    ''' pdftotext or check that it is absent.
    ''' </summary>
    Private ReadOnly Modified As String = Application.StartupPath & "/modified.pdf"

    ''' <summary>Fills the Replace box of a shown Form1, clicks Replace and gives the messages.</summary>
    Private Function Replace(pdf As String, left As String, top As String, oldText As String, newText As String) As List(Of String)
        ' File.Delete does not throw when the file is missing. Deleting first means a modified.pdf
        ' left by an earlier test cannot pass this test's checks.
        IO.File.Delete(Modified)
        Return Run(Sub(form)
                       form.PDFFileName.Text = pdf
                       form.LeftBox.Text = left
                       form.TopBox.Text = top
                       ' The width and height are fixed at the box the loaded page shows for
                       ' Voucher (width:32px;height:8px), so only left and top pick where the text
                       ' is looked for.
                       form.WidthBox.Text = "32"
                       form.HeightBox.Text = "8"
                       form.OldTextBox.Text = oldText
                       form.NewTextBox.Text = newText
                       ' PerformClick runs the handler on this thread. Its modal MsgBox returns
                       ' only when the MessageBoxes timer closes it.
                       form.Replace.PerformClick()
                   End Sub)
    End Function

    ''' <summary>Chooses the file in a shown Form1's dialog, as its OK button raises FileOk, and gives the messages and the Text Mode tab.</summary>
    Private Function LoadPdf(pdf As String, ByRef html As String) As List(Of String)
        Dim shown As String = Nothing
        ' A lambda in VB cannot use a ByRef parameter, so the lambda fills the local shown and
        ' html is set after Run returns. The result goes to the function name so that this step
        ' can still follow.
        LoadPdf = Run(Sub(form)
                          form.OpenFileDialog1.FileName = pdf
                          ' OnFileOk is protected on FileDialog, so it is called through
                          ' reflection. This raises FileOk just as the OK button would, without
                          ' opening the dialog.
                          GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.OpenFileDialog1, {New ComponentModel.CancelEventArgs()})
                          ' The tab is read inside the action, while the form still exists; Run
                          ' disposes it afterwards.
                          shown = form.HTMLContents.Text
                      End Sub)
        html = shown
    End Function

    <Xunit.Fact>
    Public Sub LoadPdfFileShowsThePageAsHtmlWithTheBoxOfEachTextLine()
        ' The page image is deleted first, so the Exists check below proves that this load
        ' rendered it.
        IO.File.Delete(Application.StartupPath & "/out_pg_0001.png")
        Dim html As String = Nothing
        Dim messages = LoadPdf(Sample, html)

        Xunit.Assert.EndsWith("nRet =  1", messages.Single())
        ' The box 108, 194, 32, 8 shown here is the one the Replace tests pass back to the
        ' handler.
        Xunit.Assert.Contains("left:108px;top:194px;width:32px;height:8px;white-space:nowrap"">Voucher</div>", html)
        Xunit.Assert.True(IO.File.Exists(Application.StartupPath & "/out_pg_0001.png"))

        ' A file the parser cannot read shows its return code, and not the page left by the last load.
        messages = LoadPdf(GetType(Form1Tests).Assembly.Location, html)
        Xunit.Assert.EndsWith("nRet =  0", messages.Single())
        Xunit.Assert.Equal("", html)
    End Sub

    <Xunit.Fact>
    Public Sub ReplaceWritesTheNewTextInPlaceOfTheOldWithinTheBox()
        Dim messages = Replace(Sample, "108", "194", "Voucher", "Receipt")

        Xunit.Assert.EndsWith("return: 1", messages.Single())
        Dim text = MessageBoxes.PdfText(Modified)
        Xunit.Assert.Contains("Receipt", text)
        Xunit.Assert.DoesNotContain("Voucher", text)
    End Sub

    <Xunit.Fact>
    Public Sub ReplaceChangesNothingWhenTheOldTextIsNotWithinTheBox()
        ' At 300, 500 the box does not hold Voucher. The handler still writes modified.pdf, but
        ' with the text unchanged.
        Dim messages = Replace(Sample, "300", "500", "Voucher", "Receipt")

        Xunit.Assert.EndsWith("return: 0", messages.Single())
        Xunit.Assert.Contains("Voucher", MessageBoxes.PdfText(Modified))
    End Sub

    <Xunit.Fact>
    Public Sub ReplaceAsksForAnEmptyPdfNameOrAFieldThatIsNoNumberAndWritesNothing()
        Xunit.Assert.Equal("Please select a PDF file first", Replace("", "108", "194", "Voucher", "Receipt").Single())
        Xunit.Assert.Equal("Please input a correct 'Left' value for text which you want to replace", Replace(Sample, "", "194", "Voucher", "Receipt").Single())
        Xunit.Assert.Equal("Please input a correct 'Top' value for text which you want to replace", Replace(Sample, "108", "abc", "Voucher", "Receipt").Single())
        ' Each Replace deletes modified.pdf first, so this proves only that the last call, the one
        ' with a bad Top, wrote nothing.
        Xunit.Assert.False(IO.File.Exists(Modified))
    End Sub

    <Xunit.Fact>
    Public Sub DemoRendersTheSampleAndReplacesBothTexts()
        ' The shared check expects two messages, a 2550 by 3300 page image, and both Voucher and
        ' PV91039100375 replaced.
        AssertSampleRenderedAndReplaced(Function(form) form.DEMO_ReplaceTextInPDFDirectly)
    End Sub
End Class
