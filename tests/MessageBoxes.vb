''' <summary>
''' The handlers report through MsgBox, which is modal. While a test runs a handler, this closes
''' each message box that opens on the test's thread and keeps its text for the assertions.
''' </summary>
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Mono's MessageBox is a form of its own type that keeps the message in msgbox_text.
            If box.GetType().Name = "MessageBoxForm" Then
                Texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                box.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub

    ''' <summary>The text of a PDF that a handler wrote, read back by poppler's pdftotext.</summary>
    Public Shared Function PdfText(path As String) As String
        Dim reader As New Diagnostics.Process()
        reader.StartInfo = New Diagnostics.ProcessStartInfo("pdftotext", """" & path & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        reader.Start()
        PdfText = reader.StandardOutput.ReadToEnd()
        reader.WaitForExit()
    End Function
End Class
