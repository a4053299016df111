<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    Private ReadOnly Sample As String = Application.StartupPath & "/F_COC.pdf"
    Private ReadOnly Modified As String = Application.StartupPath & "/modified.pdf"

    ''' <summary>Fills the Replace box of a shown Form1, clicks Replace and gives the messages.</summary>
    Private Function Replace(pdf As String, left As String, top As String, oldText As String, newText As String) As List(Of String)
        IO.File.Delete(Modified)
        Using form As New Form1(), messages As New MessageBoxes()
            form.Show()
            form.PDFFileName.Text = pdf
            form.LeftBox.Text = left
            form.TopBox.Text = top
            form.WidthBox.Text = "32"
            form.HeightBox.Text = "8"
            form.OldTextBox.Text = oldText
            form.NewTextBox.Text = newText
            form.Replace.PerformClick()
            Return messages.Texts
        End Using
    End Function

    <Xunit.Fact>
    Public Sub Image2ByteGivesPngBytesThatByte2ImageReadsBack()
        Using form As New Form1()
            Dim bitmap As Image = New Bitmap(3, 2)
            Dim bytes As Byte() = form.Image2Byte(bitmap)
            Xunit.Assert.Equal("PNG", Text.Encoding.ASCII.GetString(bytes, 1, 3))
            Xunit.Assert.Equal(New Size(3, 2), form.Byte2Image(bytes).Size)
            Xunit.Assert.Null(form.Byte2Image(form.Image2Byte(Nothing)))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub LoadPdfFileShowsThePageAsHtmlWithTheBoxOfEachTextLine()
        IO.File.Delete(Application.StartupPath & "/out_pg_0001.png")
        Using form As New Form1(), messages As New MessageBoxes()
            form.Show()
            form.OpenFileDialog1.FileName = Sample
            ' The file chosen in the dialog, as its OK button raises FileOk.
            GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.OpenFileDialog1, {New ComponentModel.CancelEventArgs()})

            Xunit.Assert.EndsWith("nRet =  1", messages.Texts.Single())
            Xunit.Assert.Equal(Sample, form.PDFFileName.Text)
            Xunit.Assert.Contains("left:108px;top:194px;width:32px;height:8px;white-space:nowrap"">Voucher</div>", form.HTMLContents.Text)
            Xunit.Assert.True(IO.File.Exists(Application.StartupPath & "/out_pg_0001.png"))
        End Using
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
        Dim messages = Replace(Sample, "300", "500", "Voucher", "Receipt")

        Xunit.Assert.EndsWith("return: 0", messages.Single())
        Xunit.Assert.Contains("Voucher", MessageBoxes.PdfText(Modified))
    End Sub

    <Xunit.Fact>
    Public Sub ReplaceAsksForAnEmptyPdfNameOrFieldAndWritesNothing()
        Xunit.Assert.Equal("Please select a PDF file first", Replace("", "108", "194", "Voucher", "Receipt").Single())
        Xunit.Assert.Equal("Please input a correct 'Left' value for text which you want to replace", Replace(Sample, "", "194", "Voucher", "Receipt").Single())
        Xunit.Assert.False(IO.File.Exists(Modified))
    End Sub

    <Xunit.Fact>
    Public Sub DemoRendersAt300DpiAndReplacesBothTextsOfTheSample()
        IO.File.Delete(Modified)
        Using form As New Form1(), messages As New MessageBoxes()
            form.Show()
            form.DEMO_ReplaceTextInPDFDirectly.PerformClick()

            Xunit.Assert.Equal(2, messages.Texts.Count)
            Xunit.Assert.EndsWith("return: 1", messages.Texts(1))
        End Using
        Using png As Image = Image.FromFile(Application.StartupPath & "/out_pg_0001.png")
            Xunit.Assert.Equal(New Size(2550, 3300), png.Size)
        End Using
        Dim text = MessageBoxes.PdfText(Modified)
        Xunit.Assert.DoesNotContain("Voucher", text)
        Xunit.Assert.DoesNotContain("PV91039100375", text)
        Xunit.Assert.Contains("PDF12", text)
        Xunit.Assert.Contains("PDF1" & vbLf, text)
    End Sub
End Class
