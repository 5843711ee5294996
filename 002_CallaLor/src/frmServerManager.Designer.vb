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

End Class
