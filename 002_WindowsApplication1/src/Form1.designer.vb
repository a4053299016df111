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
        Me.DiskFile = New System.Windows.Forms.Button()
        Me.Memory = New System.Windows.Forms.Button()
        Me.PageByPage = New System.Windows.Forms.Button()
        Me.GetPageCount = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DiskFile
        '
        Me.DiskFile.Location = New System.Drawing.Point(29, 12)
        Me.DiskFile.Name = "DiskFile"
        Me.DiskFile.Size = New System.Drawing.Size(227, 81)
        Me.DiskFile.TabIndex = 0
        Me.DiskFile.Text = "Test PDF Parser SDK (Disk File)"
        Me.DiskFile.UseVisualStyleBackColor = True
        '
        'Memory
        '
        Me.Memory.Location = New System.Drawing.Point(29, 99)
        Me.Memory.Name = "Memory"
        Me.Memory.Size = New System.Drawing.Size(227, 81)
        Me.Memory.TabIndex = 1
        Me.Memory.Text = "Test PDF Parser SDK (MemoryStream)"
        Me.Memory.UseVisualStyleBackColor = True
        '
        'PageByPage
        '
        Me.PageByPage.Location = New System.Drawing.Point(29, 186)
        Me.PageByPage.Name = "PageByPage"
        Me.PageByPage.Size = New System.Drawing.Size(227, 81)
        Me.PageByPage.TabIndex = 2
        Me.PageByPage.Text = "Test PDF Parser SDK (Page by Page)"
        Me.PageByPage.UseVisualStyleBackColor = True
        '
        'GetPageCount
        '
        Me.GetPageCount.Location = New System.Drawing.Point(271, 12)
        Me.GetPageCount.Name = "GetPageCount"
        Me.GetPageCount.Size = New System.Drawing.Size(227, 81)
        Me.GetPageCount.TabIndex = 3
        Me.GetPageCount.Text = "Test PDFParserSDK_GetPageCount() function"
        Me.GetPageCount.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 283)
        Me.Controls.Add(Me.GetPageCount)
        Me.Controls.Add(Me.PageByPage)
        Me.Controls.Add(Me.Memory)
        Me.Controls.Add(Me.DiskFile)
        Me.Name = "Form1"
        Me.Text = "PDF Parser SDK Demo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DiskFile As System.Windows.Forms.Button
    Friend WithEvents Memory As System.Windows.Forms.Button
    Friend WithEvents PageByPage As System.Windows.Forms.Button
    Friend WithEvents GetPageCount As System.Windows.Forms.Button

End Class
