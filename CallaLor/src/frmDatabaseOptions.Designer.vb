Partial Friend Class frmDatabaseOptions
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents fraSample4 As System.Windows.Forms.GroupBox
    Public WithEvents fraSample3 As System.Windows.Forms.GroupBox
    Public WithEvents fraSample2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    '**********************************************************************
    '     Controls for Tab Pg #2
    '**********************************************************************
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSMTPFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtSMTPServerIP As System.Windows.Forms.TextBox
    Friend WithEvents txtSMTPTo As System.Windows.Forms.TextBox
    Friend WithEvents chkSMTPError As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents btnShowPerformance As System.Windows.Forms.Button
    Friend WithEvents lblMemLimitMB As System.Windows.Forms.Label
    Friend WithEvents txtMaxLimit As System.Windows.Forms.TextBox
    Friend WithEvents lblMemLimit As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCurrentProcess As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtURLPath As System.Windows.Forms.TextBox
    Friend WithEvents lblWebPage As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Public WithEvents fmReport As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Public WithEvents cmdReportOutputDirectory As System.Windows.Forms.Button
    Public WithEvents txtReportOutput As System.Windows.Forms.TextBox
    Public WithEvents cmdReportDatabaseLocation As System.Windows.Forms.Button
    Public WithEvents txtReportDatabase As System.Windows.Forms.TextBox
    Public WithEvents lblReportOutputDirectory As System.Windows.Forms.Label
    Public WithEvents lblReportDatabaseLocation As System.Windows.Forms.Label
    Friend WithEvents chkSMTPReset As System.Windows.Forms.CheckBox
    Friend WithEvents btnSMTPTest As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.TabControl = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.TabPage3 = New System.Windows.Forms.TabPage()
		Me.lblDatabaseName = New System.Windows.Forms.Label()
		Me.txtDatabaseName = New System.Windows.Forms.TextBox()
		Me.chkEnabled = New System.Windows.Forms.CheckBox()
		Me.lblWebPage = New System.Windows.Forms.Label()
		Me.txtURLPath = New System.Windows.Forms.TextBox()
		Me.lblReportDatabaseLocation = New System.Windows.Forms.Label()
		Me.txtReportDatabase = New System.Windows.Forms.TextBox()
		Me.cmdReportDatabaseLocation = New System.Windows.Forms.Button()
		Me.lblReportOutputDirectory = New System.Windows.Forms.Label()
		Me.txtReportOutput = New System.Windows.Forms.TextBox()
		Me.cmdReportOutputDirectory = New System.Windows.Forms.Button()
		Me.lblMemLimit = New System.Windows.Forms.Label()
		Me.txtMaxLimit = New System.Windows.Forms.TextBox()
		Me.lblMemLimitMB = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtSMTPServerIP = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.txtSMTPFrom = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtSMTPTo = New System.Windows.Forms.TextBox()
		Me.chkSMTPError = New System.Windows.Forms.CheckBox()
		Me.chkSMTPReset = New System.Windows.Forms.CheckBox()
		Me.btnSMTPTest = New System.Windows.Forms.Button()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.txtCurrentProcess = New System.Windows.Forms.TextBox()
		Me.btnShowPerformance = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdApply = New System.Windows.Forms.Button()
		Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
		Me.SuspendLayout()
		'
		'lblDatabaseName
		'
		Me.lblDatabaseName.Location = New System.Drawing.Point(16, 20)
		Me.lblDatabaseName.Name = "lblDatabaseName"
		Me.lblDatabaseName.Size = New System.Drawing.Size(120, 16)
		Me.lblDatabaseName.TabIndex = 0
		Me.lblDatabaseName.Text = "Database Name:"
		'
		'txtDatabaseName
		'
		Me.txtDatabaseName.Location = New System.Drawing.Point(144, 16)
		Me.txtDatabaseName.Name = "txtDatabaseName"
		Me.txtDatabaseName.Size = New System.Drawing.Size(240, 20)
		Me.txtDatabaseName.TabIndex = 1
		Me.txtDatabaseName.ReadOnly = True
		'
		'chkEnabled
		'
		Me.chkEnabled.Location = New System.Drawing.Point(144, 44)
		Me.chkEnabled.Name = "chkEnabled"
		Me.chkEnabled.Size = New System.Drawing.Size(240, 20)
		Me.chkEnabled.TabIndex = 2
		Me.chkEnabled.Text = "Enabled"
		'
		'lblWebPage
		'
		Me.lblWebPage.Location = New System.Drawing.Point(16, 76)
		Me.lblWebPage.Name = "lblWebPage"
		Me.lblWebPage.Size = New System.Drawing.Size(120, 16)
		Me.lblWebPage.TabIndex = 3
		Me.lblWebPage.Text = "Web Page URL:"
		'
		'txtURLPath
		'
		Me.txtURLPath.Location = New System.Drawing.Point(144, 72)
		Me.txtURLPath.Name = "txtURLPath"
		Me.txtURLPath.Size = New System.Drawing.Size(240, 20)
		Me.txtURLPath.TabIndex = 4
		'
		'lblReportDatabaseLocation
		'
		Me.lblReportDatabaseLocation.Location = New System.Drawing.Point(16, 108)
		Me.lblReportDatabaseLocation.Name = "lblReportDatabaseLocation"
		Me.lblReportDatabaseLocation.Size = New System.Drawing.Size(120, 16)
		Me.lblReportDatabaseLocation.TabIndex = 5
		Me.lblReportDatabaseLocation.Text = "Report Database:"
		'
		'txtReportDatabase
		'
		Me.txtReportDatabase.Location = New System.Drawing.Point(144, 104)
		Me.txtReportDatabase.Name = "txtReportDatabase"
		Me.txtReportDatabase.Size = New System.Drawing.Size(208, 20)
		Me.txtReportDatabase.TabIndex = 6
		'
		'cmdReportDatabaseLocation
		'
		Me.cmdReportDatabaseLocation.Location = New System.Drawing.Point(356, 103)
		Me.cmdReportDatabaseLocation.Name = "cmdReportDatabaseLocation"
		Me.cmdReportDatabaseLocation.Size = New System.Drawing.Size(28, 22)
		Me.cmdReportDatabaseLocation.TabIndex = 7
		Me.cmdReportDatabaseLocation.Text = "..."
		'
		'lblReportOutputDirectory
		'
		Me.lblReportOutputDirectory.Location = New System.Drawing.Point(16, 140)
		Me.lblReportOutputDirectory.Name = "lblReportOutputDirectory"
		Me.lblReportOutputDirectory.Size = New System.Drawing.Size(120, 16)
		Me.lblReportOutputDirectory.TabIndex = 8
		Me.lblReportOutputDirectory.Text = "Report Output Folder:"
		'
		'txtReportOutput
		'
		Me.txtReportOutput.Location = New System.Drawing.Point(144, 136)
		Me.txtReportOutput.Name = "txtReportOutput"
		Me.txtReportOutput.Size = New System.Drawing.Size(208, 20)
		Me.txtReportOutput.TabIndex = 9
		'
		'cmdReportOutputDirectory
		'
		Me.cmdReportOutputDirectory.Location = New System.Drawing.Point(356, 135)
		Me.cmdReportOutputDirectory.Name = "cmdReportOutputDirectory"
		Me.cmdReportOutputDirectory.Size = New System.Drawing.Size(28, 22)
		Me.cmdReportOutputDirectory.TabIndex = 10
		Me.cmdReportOutputDirectory.Text = "..."
		'
		'lblMemLimit
		'
		Me.lblMemLimit.Location = New System.Drawing.Point(16, 172)
		Me.lblMemLimit.Name = "lblMemLimit"
		Me.lblMemLimit.Size = New System.Drawing.Size(120, 16)
		Me.lblMemLimit.TabIndex = 11
		Me.lblMemLimit.Text = "Memory Limit:"
		'
		'txtMaxLimit
		'
		Me.txtMaxLimit.Location = New System.Drawing.Point(144, 168)
		Me.txtMaxLimit.Name = "txtMaxLimit"
		Me.txtMaxLimit.Size = New System.Drawing.Size(64, 20)
		Me.txtMaxLimit.TabIndex = 12
		'
		'lblMemLimitMB
		'
		Me.lblMemLimitMB.Location = New System.Drawing.Point(212, 172)
		Me.lblMemLimitMB.Name = "lblMemLimitMB"
		Me.lblMemLimitMB.Size = New System.Drawing.Size(40, 16)
		Me.lblMemLimitMB.TabIndex = 13
		Me.lblMemLimitMB.Text = "MB"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 20)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(120, 16)
		Me.Label1.TabIndex = 14
		Me.Label1.Text = "SMTP Server:"
		'
		'txtSMTPServerIP
		'
		Me.txtSMTPServerIP.Location = New System.Drawing.Point(144, 16)
		Me.txtSMTPServerIP.Name = "txtSMTPServerIP"
		Me.txtSMTPServerIP.Size = New System.Drawing.Size(240, 20)
		Me.txtSMTPServerIP.TabIndex = 15
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 52)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(120, 16)
		Me.Label4.TabIndex = 16
		Me.Label4.Text = "E-mail From:"
		'
		'txtSMTPFrom
		'
		Me.txtSMTPFrom.Location = New System.Drawing.Point(144, 48)
		Me.txtSMTPFrom.Name = "txtSMTPFrom"
		Me.txtSMTPFrom.Size = New System.Drawing.Size(240, 20)
		Me.txtSMTPFrom.TabIndex = 17
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 84)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(120, 16)
		Me.Label5.TabIndex = 18
		Me.Label5.Text = "E-mail To:"
		'
		'txtSMTPTo
		'
		Me.txtSMTPTo.Location = New System.Drawing.Point(144, 80)
		Me.txtSMTPTo.Name = "txtSMTPTo"
		Me.txtSMTPTo.Size = New System.Drawing.Size(240, 20)
		Me.txtSMTPTo.TabIndex = 19
		'
		'chkSMTPError
		'
		Me.chkSMTPError.Location = New System.Drawing.Point(144, 108)
		Me.chkSMTPError.Name = "chkSMTPError"
		Me.chkSMTPError.Size = New System.Drawing.Size(240, 20)
		Me.chkSMTPError.TabIndex = 20
		Me.chkSMTPError.Text = "E-mail when a report fails"
		'
		'chkSMTPReset
		'
		Me.chkSMTPReset.Location = New System.Drawing.Point(144, 132)
		Me.chkSMTPReset.Name = "chkSMTPReset"
		Me.chkSMTPReset.Size = New System.Drawing.Size(240, 20)
		Me.chkSMTPReset.TabIndex = 21
		Me.chkSMTPReset.Text = "E-mail when Access is reset"
		'
		'btnSMTPTest
		'
		Me.btnSMTPTest.Location = New System.Drawing.Point(144, 164)
		Me.btnSMTPTest.Name = "btnSMTPTest"
		Me.btnSMTPTest.Size = New System.Drawing.Size(120, 25)
		Me.btnSMTPTest.TabIndex = 22
		Me.btnSMTPTest.Text = "Send Test E-mail"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 20)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(120, 16)
		Me.Label3.TabIndex = 23
		Me.Label3.Text = "Access Process ID:"
		'
		'txtCurrentProcess
		'
		Me.txtCurrentProcess.Location = New System.Drawing.Point(144, 16)
		Me.txtCurrentProcess.Name = "txtCurrentProcess"
		Me.txtCurrentProcess.Size = New System.Drawing.Size(96, 20)
		Me.txtCurrentProcess.TabIndex = 24
		Me.txtCurrentProcess.ReadOnly = True
		'
		'btnShowPerformance
		'
		Me.btnShowPerformance.Location = New System.Drawing.Point(144, 48)
		Me.btnShowPerformance.Name = "btnShowPerformance"
		Me.btnShowPerformance.Size = New System.Drawing.Size(160, 25)
		Me.btnShowPerformance.TabIndex = 25
		Me.btnShowPerformance.Text = "Show Performance Test"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(184, 256)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(72, 25)
		Me.cmdOK.TabIndex = 26
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(264, 256)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(72, 25)
		Me.cmdCancel.TabIndex = 27
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdApply
		'
		Me.cmdApply.Location = New System.Drawing.Point(344, 256)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.Size = New System.Drawing.Size(72, 25)
		Me.cmdApply.TabIndex = 28
		Me.cmdApply.Text = "Apply"
		'
		'TabPage1
		'
		Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDatabaseName, Me.txtDatabaseName, Me.chkEnabled, Me.lblWebPage, Me.txtURLPath, Me.lblReportDatabaseLocation, Me.txtReportDatabase, Me.cmdReportDatabaseLocation, Me.lblReportOutputDirectory, Me.txtReportOutput, Me.cmdReportOutputDirectory, Me.lblMemLimit, Me.txtMaxLimit, Me.lblMemLimitMB})
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Text = "Database"
		'
		'TabPage2
		'
		Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtSMTPServerIP, Me.Label4, Me.txtSMTPFrom, Me.Label5, Me.txtSMTPTo, Me.chkSMTPError, Me.chkSMTPReset, Me.btnSMTPTest})
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Text = "E-mail"
		'
		'TabPage3
		'
		Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.txtCurrentProcess, Me.btnShowPerformance})
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Text = "Performance"
		'
		'TabControl
		'
		Me.TabControl.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2, Me.TabPage3})
		Me.TabControl.Location = New System.Drawing.Point(8, 8)
		Me.TabControl.Name = "TabControl"
		Me.TabControl.SelectedIndex = 0
		Me.TabControl.Size = New System.Drawing.Size(408, 240)
		'
		'frmDatabaseOptions
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(424, 289)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl, Me.cmdOK, Me.cmdCancel, Me.cmdApply})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDatabaseOptions"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Database Options"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
