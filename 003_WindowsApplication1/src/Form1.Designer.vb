<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TestSDK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TestSDK
        '
        Me.TestSDK.Location = New System.Drawing.Point(49, 72)
        Me.TestSDK.Name = "TestSDK"
        Me.TestSDK.Size = New System.Drawing.Size(276, 79)
        Me.TestSDK.TabIndex = 0
        Me.TestSDK.Text = "Test PDF Parser SDK and ModifyPDF SDK"
        Me.TestSDK.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 283)
        Me.Controls.Add(Me.TestSDK)
        Me.Name = "Form1"
        Me.Text = "Demo PDFParserSDK and ModifyPDF functions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TestSDK As System.Windows.Forms.Button

End Class
