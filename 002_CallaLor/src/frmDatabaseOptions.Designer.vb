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
#End Region
End Class
