Partial Public Class Form1Tests

    <Xunit.Fact>
    Public Sub TestSdkRendersTheSampleAndReplacesBothTexts()
        ' Runs the shared checks: two messages, a 300 dpi page image and both texts replaced.
        AssertSampleRenderedAndReplaced(Function(form) form.TestSDK)
    End Sub
End Class
