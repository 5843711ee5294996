<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionsApp
#Region "Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents fraSample4 As System.Windows.Forms.GroupBox
    Public WithEvents fraSample3 As System.Windows.Forms.GroupBox
    Public WithEvents fraSample2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents cmdPSOutputFile As System.Windows.Forms.Button
    Public WithEvents txtPSOutputFile As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents llGetAdobeDistiller As System.Windows.Forms.LinkLabel
    Friend WithEvents llSetupPDFInAccessReporter As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents ddPSPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PDFGeneration As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents gpbPostScript As System.Windows.Forms.GroupBox

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptionsApp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraSample4 = New System.Windows.Forms.GroupBox
        Me.fraSample3 = New System.Windows.Forms.GroupBox
        Me.fraSample2 = New System.Windows.Forms.GroupBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.PDFGeneration = New System.Windows.Forms.ComboBox
        Me.llGetAdobeDistiller = New System.Windows.Forms.LinkLabel
        Me.llSetupPDFInAccessReporter = New System.Windows.Forms.LinkLabel
        Me.gpbPostScript = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ddPSPrinter = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.cmdPSOutputFile = New System.Windows.Forms.Button
        Me.txtPSOutputFile = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gpbPostScript.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSample4
        '
        Me.fraSample4.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample4.Location = New System.Drawing.Point(140, 56)
        Me.fraSample4.Name = "fraSample4"
        Me.fraSample4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample4.Size = New System.Drawing.Size(137, 119)
        Me.fraSample4.TabIndex = 8
        Me.fraSample4.TabStop = False
        Me.fraSample4.Text = "Sample 4"
        '
        'fraSample3
        '
        Me.fraSample3.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample3.Location = New System.Drawing.Point(103, 45)
        Me.fraSample3.Name = "fraSample3"
        Me.fraSample3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample3.Size = New System.Drawing.Size(137, 119)
        Me.fraSample3.TabIndex = 7
        Me.fraSample3.TabStop = False
        Me.fraSample3.Text = "Sample 3"
        '
        'fraSample2
        '
        Me.fraSample2.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample2.Location = New System.Drawing.Point(43, 20)
        Me.fraSample2.Name = "fraSample2"
        Me.fraSample2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample2.Size = New System.Drawing.Size(137, 119)
        Me.fraSample2.TabIndex = 6
        Me.fraSample2.TabStop = False
        Me.fraSample2.Text = "Sample 2"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.Enabled = False
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Location = New System.Drawing.Point(360, 242)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(73, 25)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(280, 242)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(198, 242)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(416, 224)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.PDFGeneration)
        Me.TabPage3.Controls.Add(Me.llGetAdobeDistiller)
        Me.TabPage3.Controls.Add(Me.llSetupPDFInAccessReporter)
        Me.TabPage3.Controls.Add(Me.gpbPostScript)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(408, 198)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "PDF Settings"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "PDF Report Generator:"
        '
        'PDFGeneration
        '
        Me.PDFGeneration.Items.AddRange(New Object() {"None", "GhostScript", "AdobeDistiller"})
        Me.PDFGeneration.Location = New System.Drawing.Point(136, 32)
        Me.PDFGeneration.Name = "PDFGeneration"
        Me.PDFGeneration.Size = New System.Drawing.Size(152, 21)
        Me.PDFGeneration.TabIndex = 36
        Me.PDFGeneration.Text = "None"
        '
        'llGetAdobeDistiller
        '
        Me.llGetAdobeDistiller.AutoSize = True
        Me.llGetAdobeDistiller.Location = New System.Drawing.Point(136, 56)
        Me.llGetAdobeDistiller.Name = "llGetAdobeDistiller"
        Me.llGetAdobeDistiller.Size = New System.Drawing.Size(143, 16)
        Me.llGetAdobeDistiller.TabIndex = 35
        Me.llGetAdobeDistiller.TabStop = True
        Me.llGetAdobeDistiller.Text = "Get PDF Writer from Adobe"
        Me.llGetAdobeDistiller.Visible = False
        '
        'llSetupPDFInAccessReporter
        '
        Me.llSetupPDFInAccessReporter.AutoSize = True
        Me.llSetupPDFInAccessReporter.Location = New System.Drawing.Point(8, 8)
        Me.llSetupPDFInAccessReporter.Name = "llSetupPDFInAccessReporter"
        Me.llSetupPDFInAccessReporter.Size = New System.Drawing.Size(256, 16)
        Me.llSetupPDFInAccessReporter.TabIndex = 36
        Me.llSetupPDFInAccessReporter.TabStop = True
        Me.llSetupPDFInAccessReporter.Text = "Read how to setup PDF for CYVETO Access Reporter"
        '
        'gpbPostScript
        '
        Me.gpbPostScript.BackColor = System.Drawing.SystemColors.Control
        Me.gpbPostScript.Controls.Add(Me.PictureBox1)
        Me.gpbPostScript.Controls.Add(Me.ddPSPrinter)
        Me.gpbPostScript.Controls.Add(Me.Label5)
        Me.gpbPostScript.Controls.Add(Me.PictureBox2)
        Me.gpbPostScript.Controls.Add(Me.cmdPSOutputFile)
        Me.gpbPostScript.Controls.Add(Me.txtPSOutputFile)
        Me.gpbPostScript.Controls.Add(Me.Label3)
        Me.gpbPostScript.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gpbPostScript.Location = New System.Drawing.Point(16, 80)
        Me.gpbPostScript.Name = "gpbPostScript"
        Me.gpbPostScript.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gpbPostScript.Size = New System.Drawing.Size(376, 112)
        Me.gpbPostScript.TabIndex = 22
        Me.gpbPostScript.TabStop = False
        Me.gpbPostScript.Text = "Post Script Printer Settings"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 80)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 47
        Me.PictureBox1.TabStop = False
        '
        'ddPSPrinter
        '
        Me.ddPSPrinter.BackColor = System.Drawing.SystemColors.Window
        Me.ddPSPrinter.Cursor = System.Windows.Forms.Cursors.Default
        Me.ddPSPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddPSPrinter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ddPSPrinter.Location = New System.Drawing.Point(120, 80)
        Me.ddPSPrinter.Name = "ddPSPrinter"
        Me.ddPSPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ddPSPrinter.Size = New System.Drawing.Size(248, 21)
        Me.ddPSPrinter.TabIndex = 46
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Post Script Printer:"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 40)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 44
        Me.PictureBox2.TabStop = False
        '
        'cmdPSOutputFile
        '
        Me.cmdPSOutputFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPSOutputFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPSOutputFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPSOutputFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPSOutputFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPSOutputFile.Location = New System.Drawing.Point(344, 40)
        Me.cmdPSOutputFile.Name = "cmdPSOutputFile"
        Me.cmdPSOutputFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPSOutputFile.Size = New System.Drawing.Size(24, 17)
        Me.cmdPSOutputFile.TabIndex = 35
        Me.cmdPSOutputFile.Text = "..."
        '
        'txtPSOutputFile
        '
        Me.txtPSOutputFile.AcceptsReturn = True
        Me.txtPSOutputFile.AutoSize = False
        Me.txtPSOutputFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtPSOutputFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPSOutputFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPSOutputFile.Location = New System.Drawing.Point(32, 40)
        Me.txtPSOutputFile.MaxLength = 0
        Me.txtPSOutputFile.Name = "txtPSOutputFile"
        Me.txtPSOutputFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPSOutputFile.Size = New System.Drawing.Size(312, 19)
        Me.txtPSOutputFile.TabIndex = 34
        Me.txtPSOutputFile.Text = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(321, 17)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Post Script Output File:"
        '
        'frmOptionsApp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(434, 272)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(259, 221)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptionsApp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.gpbPostScript.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
