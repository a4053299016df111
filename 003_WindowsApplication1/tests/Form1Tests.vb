<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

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
    Public Sub TestSdkRendersAt300DpiAndReplacesBothTextsOfTheSample()
        Dim modified As String = Application.StartupPath & "/modified.pdf"
        IO.File.Delete(modified)
        Using form As New Form1(), messages As New MessageBoxes()
            form.Show()
            form.TestSDK.PerformClick()

            Xunit.Assert.Equal(2, messages.Texts.Count)
            Xunit.Assert.EndsWith("nRet =  1", messages.Texts(0))
            Xunit.Assert.EndsWith("return: 1", messages.Texts(1))
        End Using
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
