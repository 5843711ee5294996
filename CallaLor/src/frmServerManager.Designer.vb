Partial Class frmServerManager

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static terminateCalled As Boolean
			If Not terminateCalled Then
				terminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOptions As System.Windows.Forms.Button
	Public WithEvents cmdStop As System.Windows.Forms.Button
	Public WithEvents cmdStart As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Image2 As System.Windows.Forms.PictureBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents Shape1 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents lblStop As System.Windows.Forms.Label
	Friend WithEvents menuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents ntfyIc As System.Windows.Forms.NotifyIcon
	Friend WithEvents TaskBarMenu As System.Windows.Forms.ContextMenu
	Friend WithEvents TBMStart As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemStop As System.Windows.Forms.MenuItem
	Friend WithEvents TBMStop As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
	Friend WithEvents TBMExit As System.Windows.Forms.MenuItem
	Public WithEvents lblStart As System.Windows.Forms.Label
	Public WithEvents cmdDatabases As System.Windows.Forms.Button
	Friend WithEvents TBMOpen As System.Windows.Forms.MenuItem
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents chkAutoStartService As System.Windows.Forms.CheckBox
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemAbout As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemEventViewer As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemKB As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemUpdate As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemStart As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemOptions As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemDatabases As System.Windows.Forms.MenuItem
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents llCheckForUpdate As System.Windows.Forms.LinkLabel
	Friend WithEvents MenuItemPerformanceTest As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItemAdvanced As System.Windows.Forms.MenuItem
	Friend WithEvents tmrMinimiseForm As System.Windows.Forms.Timer
	Friend WithEvents tmrRefreshServiceStatus As System.Windows.Forms.Timer

	'NOTE: The following procedure is required by the Windows Form Designer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdStart = New System.Windows.Forms.Button()
		Me.cmdStop = New System.Windows.Forms.Button()
		Me.cmdOptions = New System.Windows.Forms.Button()
		Me.cmdDatabases = New System.Windows.Forms.Button()
		Me.lblStart = New System.Windows.Forms.Label()
		Me.lblStop = New System.Windows.Forms.Label()
		Me.lblStatus = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.chkAutoStartService = New System.Windows.Forms.CheckBox()
		Me.llCheckForUpdate = New System.Windows.Forms.LinkLabel()
		Me.ntfyIc = New System.Windows.Forms.NotifyIcon(Me.components)
		Me.TaskBarMenu = New System.Windows.Forms.ContextMenu()
		Me.TBMOpen = New System.Windows.Forms.MenuItem()
		Me.TBMStart = New System.Windows.Forms.MenuItem()
		Me.TBMStop = New System.Windows.Forms.MenuItem()
		Me.MenuItem6 = New System.Windows.Forms.MenuItem()
		Me.TBMExit = New System.Windows.Forms.MenuItem()
		Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.MenuItemStart = New System.Windows.Forms.MenuItem()
		Me.MenuItemStop = New System.Windows.Forms.MenuItem()
		Me.MenuItem5 = New System.Windows.Forms.MenuItem()
		Me.MenuItemOptions = New System.Windows.Forms.MenuItem()
		Me.MenuItemDatabases = New System.Windows.Forms.MenuItem()
		Me.MenuItemAdvanced = New System.Windows.Forms.MenuItem()
		Me.MenuItemPerformanceTest = New System.Windows.Forms.MenuItem()
		Me.MenuItemEventViewer = New System.Windows.Forms.MenuItem()
		Me.MenuItem7 = New System.Windows.Forms.MenuItem()
		Me.MenuItemExit = New System.Windows.Forms.MenuItem()
		Me.MenuItem4 = New System.Windows.Forms.MenuItem()
		Me.MenuItemKB = New System.Windows.Forms.MenuItem()
		Me.MenuItemUpdate = New System.Windows.Forms.MenuItem()
		Me.MenuItem8 = New System.Windows.Forms.MenuItem()
		Me.MenuItemAbout = New System.Windows.Forms.MenuItem()
		Me.tmrMinimiseForm = New System.Windows.Forms.Timer(Me.components)
		Me.tmrRefreshServiceStatus = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout()
		'
		'cmdStart
		'
		Me.cmdStart.Location = New System.Drawing.Point(16, 16)
		Me.cmdStart.Name = "cmdStart"
		Me.cmdStart.Size = New System.Drawing.Size(40, 32)
		Me.cmdStart.TabIndex = 0
		Me.cmdStart.Text = ">"
		Me.ToolTip1.SetToolTip(Me.cmdStart, "Start the report service")
		'
		'lblStart
		'
		Me.lblStart.Location = New System.Drawing.Point(64, 24)
		Me.lblStart.Name = "lblStart"
		Me.lblStart.Size = New System.Drawing.Size(80, 16)
		Me.lblStart.Text = "Start"
		'
		'cmdStop
		'
		Me.cmdStop.Location = New System.Drawing.Point(16, 56)
		Me.cmdStop.Name = "cmdStop"
		Me.cmdStop.Size = New System.Drawing.Size(40, 32)
		Me.cmdStop.TabIndex = 1
		Me.cmdStop.Text = "[]"
		Me.ToolTip1.SetToolTip(Me.cmdStop, "Stop the report service")
		'
		'lblStop
		'
		Me.lblStop.Location = New System.Drawing.Point(64, 64)
		Me.lblStop.Name = "lblStop"
		Me.lblStop.Size = New System.Drawing.Size(80, 16)
		Me.lblStop.Text = "Stop"
		'
		'cmdOptions
		'
		Me.cmdOptions.Location = New System.Drawing.Point(240, 16)
		Me.cmdOptions.Name = "cmdOptions"
		Me.cmdOptions.Size = New System.Drawing.Size(104, 25)
		Me.cmdOptions.TabIndex = 2
		Me.cmdOptions.Text = "Options..."
		'
		'cmdDatabases
		'
		Me.cmdDatabases.Location = New System.Drawing.Point(240, 48)
		Me.cmdDatabases.Name = "cmdDatabases"
		Me.cmdDatabases.Size = New System.Drawing.Size(104, 25)
		Me.cmdDatabases.TabIndex = 3
		Me.cmdDatabases.Text = "Databases..."
		'
		'lblStatus
		'
		Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblStatus.Location = New System.Drawing.Point(16, 104)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(328, 20)
		Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkAutoStartService
		'
		Me.chkAutoStartService.Location = New System.Drawing.Point(16, 136)
		Me.chkAutoStartService.Name = "chkAutoStartService"
		Me.chkAutoStartService.Size = New System.Drawing.Size(328, 20)
		Me.chkAutoStartService.TabIndex = 4
		Me.chkAutoStartService.Text = "Start the report service automatically with Windows"
		'
		'lblVersion
		'
		Me.lblVersion.Location = New System.Drawing.Point(16, 168)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(160, 16)
		'
		'llCheckForUpdate
		'
		Me.llCheckForUpdate.Location = New System.Drawing.Point(240, 168)
		Me.llCheckForUpdate.Name = "llCheckForUpdate"
		Me.llCheckForUpdate.Size = New System.Drawing.Size(104, 16)
		Me.llCheckForUpdate.TabIndex = 5
		Me.llCheckForUpdate.TabStop = True
		Me.llCheckForUpdate.Text = "Check for update"
		'
		'ntfyIc
		'
		Me.ntfyIc.ContextMenu = Me.TaskBarMenu
		Me.ntfyIc.Text = "Access Reporter"
		Me.ntfyIc.Visible = True
		'
		'TaskBarMenu
		'
		Me.TaskBarMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TBMOpen, Me.TBMStart, Me.TBMStop, Me.MenuItem6, Me.TBMExit})
		Me.TBMOpen.Text = "&Open"
		Me.TBMOpen.DefaultItem = True
		Me.TBMStart.Text = "&Start"
		Me.TBMStop.Text = "S&top"
		Me.MenuItem6.Text = "-"
		Me.TBMExit.Text = "E&xit"
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem4})
		Me.MenuItem1.Text = "&Server"
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemStart, Me.MenuItemStop, Me.MenuItem5, Me.MenuItemOptions, Me.MenuItemDatabases, Me.MenuItemAdvanced, Me.MenuItem7, Me.MenuItemExit})
		Me.MenuItemStart.Text = "&Start"
		Me.MenuItemStop.Text = "S&top"
		Me.MenuItem5.Text = "-"
		Me.MenuItemOptions.Text = "&Options..."
		Me.MenuItemDatabases.Text = "&Databases..."
		Me.MenuItemAdvanced.Text = "&Advanced"
		Me.MenuItemAdvanced.Visible = False
		Me.MenuItemAdvanced.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemPerformanceTest, Me.MenuItemEventViewer})
		Me.MenuItemPerformanceTest.Text = "&Performance Test..."
		Me.MenuItemEventViewer.Text = "&Event Viewer"
		Me.MenuItem7.Text = "-"
		Me.MenuItemExit.Text = "E&xit"
		Me.MenuItem4.Text = "&Help"
		Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemKB, Me.MenuItemUpdate, Me.MenuItem8, Me.MenuItemAbout})
		Me.MenuItemKB.Text = "&Knowledge Base"
		Me.MenuItemUpdate.Text = "&Check for Update"
		Me.MenuItem8.Text = "-"
		Me.MenuItemAbout.Text = "&About..."
		'
		'tmrMinimiseForm
		'
		Me.tmrMinimiseForm.Interval = 100
		'
		'tmrRefreshServiceStatus
		'
		Me.tmrRefreshServiceStatus.Enabled = True
		Me.tmrRefreshServiceStatus.Interval = 2000
		'
		'frmServerManager
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(360, 196)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdStart, Me.lblStart, Me.cmdStop, Me.lblStop, Me.cmdOptions, Me.cmdDatabases, Me.lblStatus, Me.chkAutoStartService, Me.lblVersion, Me.llCheckForUpdate})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.Name = "frmServerManager"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Access Reporter Manager"
		Me.ResumeLayout(False)
	End Sub

End Class
