<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The part of Form1Tests that is compiled into each program's tests, where Form1 is that
''' program's form. The handlers share the exe's folder, so tests run one at a time.
''' </summary>
Partial Public Class Form1Tests

    ''' <summary>Shows a new Form1, does the action on it and gives the texts of the messages it showed.</summary>
    Private Function Run(action As Action(Of Form1)) As List(Of String)
        Using form As New Form1(), messages As New MessageBoxes()
            form.Show()
            action(form)
            Return messages.Texts
        End Using
    End Function

    Private Function Click(button As Func(Of Form1, Button)) As List(Of String)
        Return Run(Sub(form) button(form).PerformClick())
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

    ''' <summary>
    ''' What the demo buttons of 001 and 003 leave: F_COC.pdf rendered at 300 dpi, and
    ''' modified.pdf with the handler's new texts in place of Voucher and PV91039100375.
    ''' </summary>
    Private Sub AssertSampleRenderedAndReplaced(button As Func(Of Form1, Button))
        Dim modified As String = Application.StartupPath & "/modified.pdf"
        IO.File.Delete(modified)

        Dim messages = Click(button)

        Xunit.Assert.Equal(2, messages.Count)
        Xunit.Assert.EndsWith("nRet =  1", messages(0))
        Xunit.Assert.EndsWith("return: 1", messages(1))
        Using png As Image = Image.FromFile(Application.StartupPath & "/out_pg_0001.png")
            Xunit.Assert.Equal(New Size(2550, 3300), png.Size)
        End Using
        Dim text = MessageBoxes.PdfText(modified)
        Xunit.Assert.DoesNotContain("Voucher", text)
        Xunit.Assert.DoesNotContain("PV91039100375", text)
        Xunit.Assert.Contains("PDF12", text)
        Xunit.Assert.Contains("PDF1" & vbLf, text)
    End Sub
End Class
