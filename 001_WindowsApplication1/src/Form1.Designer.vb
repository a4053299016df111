<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DEMO_ReplaceTextInPDFDirectly = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.LoadPDFFile = New System.Windows.Forms.Button()
        Me.PDFFileName = New System.Windows.Forms.TextBox()
        Me.HTMLContents = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NewTextBox = New System.Windows.Forms.TextBox()
        Me.NewText = New System.Windows.Forms.Label()
        Me.OldTextBox = New System.Windows.Forms.TextBox()
        Me.OldText = New System.Windows.Forms.Label()
        Me.HeightBox = New System.Windows.Forms.TextBox()
        Me.Height = New System.Windows.Forms.Label()
        Me.WidthBox = New System.Windows.Forms.TextBox()
        Me.Width = New System.Windows.Forms.Label()
        Me.TopBox = New System.Windows.Forms.TextBox()
        Me.Top = New System.Windows.Forms.Label()
        Me.LeftBox = New System.Windows.Forms.TextBox()
        Me.Left = New System.Windows.Forms.Label()
        Me.Replace = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DEMO_ReplaceTextInPDFDirectly
        '
        Me.DEMO_ReplaceTextInPDFDirectly.Location = New System.Drawing.Point(543, 477)
        Me.DEMO_ReplaceTextInPDFDirectly.Name = "DEMO_ReplaceTextInPDFDirectly"
        Me.DEMO_ReplaceTextInPDFDirectly.Size = New System.Drawing.Size(225, 76)
        Me.DEMO_ReplaceTextInPDFDirectly.TabIndex = 0
        Me.DEMO_ReplaceTextInPDFDirectly.Text = "Test PDF Parser SDK and ModifyPDF SDK Directly (Just a test)"
        Me.DEMO_ReplaceTextInPDFDirectly.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'LoadPDFFile
        '
        Me.LoadPDFFile.Location = New System.Drawing.Point(12, 22)
        Me.LoadPDFFile.Name = "LoadPDFFile"
        Me.LoadPDFFile.Size = New System.Drawing.Size(96, 23)
        Me.LoadPDFFile.TabIndex = 1
        Me.LoadPDFFile.Text = "Load PDF File"
        Me.LoadPDFFile.UseVisualStyleBackColor = True
        '
        'PDFFileName
        '
        Me.PDFFileName.Location = New System.Drawing.Point(115, 22)
        Me.PDFFileName.Name = "PDFFileName"
        Me.PDFFileName.Size = New System.Drawing.Size(653, 21)
        Me.PDFFileName.TabIndex = 2
        '
        'HTMLContents
        '
        Me.HTMLContents.Location = New System.Drawing.Point(0, 0)
        Me.HTMLContents.Multiline = True
        Me.HTMLContents.Name = "HTMLContents"
        Me.HTMLContents.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.HTMLContents.Size = New System.Drawing.Size(748, 340)
        Me.HTMLContents.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 51)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(756, 366)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(748, 340)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "View PDF Page in HTML Mode"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(742, 334)
        Me.WebBrowser1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.HTMLContents)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(748, 340)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "View PDF Page in Text Mode"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Replace)
        Me.GroupBox1.Controls.Add(Me.NewTextBox)
        Me.GroupBox1.Controls.Add(Me.NewText)
        Me.GroupBox1.Controls.Add(Me.OldTextBox)
        Me.GroupBox1.Controls.Add(Me.OldText)
        Me.GroupBox1.Controls.Add(Me.HeightBox)
        Me.GroupBox1.Controls.Add(Me.Height)
        Me.GroupBox1.Controls.Add(Me.WidthBox)
        Me.GroupBox1.Controls.Add(Me.Width)
        Me.GroupBox1.Controls.Add(Me.TopBox)
        Me.GroupBox1.Controls.Add(Me.Top)
        Me.GroupBox1.Controls.Add(Me.LeftBox)
        Me.GroupBox1.Controls.Add(Me.Left)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 419)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(495, 138)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "What Text that you want to Replace?"
        '
        'NewTextBox
        '
        Me.NewTextBox.Location = New System.Drawing.Point(172, 99)
        Me.NewTextBox.Name = "NewTextBox"
        Me.NewTextBox.Size = New System.Drawing.Size(127, 21)
        Me.NewTextBox.TabIndex = 11
        '
        'NewText
        '
        Me.NewText.AutoSize = True
        Me.NewText.Location = New System.Drawing.Point(158, 75)
        Me.NewText.Name = "NewText"
        Me.NewText.Size = New System.Drawing.Size(53, 12)
        Me.NewText.TabIndex = 10
        Me.NewText.Text = "New Text"
        '
        'OldTextBox
        '
        Me.OldTextBox.Location = New System.Drawing.Point(172, 45)
        Me.OldTextBox.Name = "OldTextBox"
        Me.OldTextBox.Size = New System.Drawing.Size(127, 21)
        Me.OldTextBox.TabIndex = 9
        '
        'OldText
        '
        Me.OldText.AutoSize = True
        Me.OldText.Location = New System.Drawing.Point(158, 21)
        Me.OldText.Name = "OldText"
        Me.OldText.Size = New System.Drawing.Size(59, 12)
        Me.OldText.TabIndex = 8
        Me.OldText.Text = "Old Text:"
        '
        'HeightBox
        '
        Me.HeightBox.Location = New System.Drawing.Point(58, 99)
        Me.HeightBox.Name = "HeightBox"
        Me.HeightBox.Size = New System.Drawing.Size(88, 21)
        Me.HeightBox.TabIndex = 7
        '
        'Height
        '
        Me.Height.AutoSize = True
        Me.Height.Location = New System.Drawing.Point(7, 102)
        Me.Height.Name = "Height"
        Me.Height.Size = New System.Drawing.Size(47, 12)
        Me.Height.TabIndex = 6
        Me.Height.Text = "Height:"
        '
        'WidthBox
        '
        Me.WidthBox.Location = New System.Drawing.Point(58, 72)
        Me.WidthBox.Name = "WidthBox"
        Me.WidthBox.Size = New System.Drawing.Size(88, 21)
        Me.WidthBox.TabIndex = 5
        '
        'Width
        '
        Me.Width.AutoSize = True
        Me.Width.Location = New System.Drawing.Point(7, 75)
        Me.Width.Name = "Width"
        Me.Width.Size = New System.Drawing.Size(41, 12)
        Me.Width.TabIndex = 4
        Me.Width.Text = "Width:"
        '
        'TopBox
        '
        Me.TopBox.Location = New System.Drawing.Point(58, 45)
        Me.TopBox.Name = "TopBox"
        Me.TopBox.Size = New System.Drawing.Size(88, 21)
        Me.TopBox.TabIndex = 3
        '
        'Top
        '
        Me.Top.AutoSize = True
        Me.Top.Location = New System.Drawing.Point(7, 48)
        Me.Top.Name = "Top"
        Me.Top.Size = New System.Drawing.Size(29, 12)
        Me.Top.TabIndex = 2
        Me.Top.Text = "Top:"
        '
        'LeftBox
        '
        Me.LeftBox.Location = New System.Drawing.Point(58, 18)
        Me.LeftBox.Name = "LeftBox"
        Me.LeftBox.Size = New System.Drawing.Size(88, 21)
        Me.LeftBox.TabIndex = 1
        '
        'Left
        '
        Me.Left.AutoSize = True
        Me.Left.Location = New System.Drawing.Point(7, 21)
        Me.Left.Name = "Left"
        Me.Left.Size = New System.Drawing.Size(35, 12)
        Me.Left.TabIndex = 0
        Me.Left.Text = "Left:"
        '
        'Replace
        '
        Me.Replace.Location = New System.Drawing.Point(305, 9)
        Me.Replace.Name = "Replace"
        Me.Replace.Size = New System.Drawing.Size(184, 129)
        Me.Replace.TabIndex = 6
        Me.Replace.Text = "Replace Text in PDF "
        Me.Replace.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 565)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.PDFFileName)
        Me.Controls.Add(Me.LoadPDFFile)
        Me.Controls.Add(Me.DEMO_ReplaceTextInPDFDirectly)
        Me.Name = "Form1"
        Me.Text = "Demo PDFParserSDK and ModifyPDF functions"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DEMO_ReplaceTextInPDFDirectly As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LoadPDFFile As System.Windows.Forms.Button
    Friend WithEvents PDFFileName As System.Windows.Forms.TextBox
    Friend WithEvents HTMLContents As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Left As System.Windows.Forms.Label
    Friend WithEvents NewTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NewText As System.Windows.Forms.Label
    Friend WithEvents OldTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OldText As System.Windows.Forms.Label
    Friend WithEvents HeightBox As System.Windows.Forms.TextBox
    Friend WithEvents Height As System.Windows.Forms.Label
    Friend WithEvents WidthBox As System.Windows.Forms.TextBox
    Friend WithEvents Width As System.Windows.Forms.Label
    Friend WithEvents TopBox As System.Windows.Forms.TextBox
    Friend WithEvents Top As System.Windows.Forms.Label
    Friend WithEvents LeftBox As System.Windows.Forms.TextBox
    Friend WithEvents Replace As System.Windows.Forms.Button

End Class
