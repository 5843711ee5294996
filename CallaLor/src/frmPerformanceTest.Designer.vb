Partial Class frmPerformanceTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTimesToRun As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLoopStats As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cboDatabaseName As System.Windows.Forms.ComboBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtReportQueryString As System.Windows.Forms.TextBox
    Friend WithEvents txtReportName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblTotalMemoryDiff As System.Windows.Forms.Label
    Friend WithEvents lblTotalMemoryUsedStart As System.Windows.Forms.Label
    Friend WithEvents lblMemoryUsedStart As System.Windows.Forms.Label
    Friend WithEvents lblTotalMemoryUsedEnd As System.Windows.Forms.Label
    Friend WithEvents lblMemoryUsedEnd As System.Windows.Forms.Label
    Friend WithEvents lblTotalMemoryUsedUsed As System.Windows.Forms.Label
    Friend WithEvents lblMemoryUsedUsed As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPerformanceTest))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblMemoryUsedUsed = New System.Windows.Forms.Label
        Me.lblTotalMemoryUsedEnd = New System.Windows.Forms.Label
        Me.lblTotalMemoryDiff = New System.Windows.Forms.Label
        Me.lblMemoryUsedEnd = New System.Windows.Forms.Label
        Me.lblTotalMemoryUsedStart = New System.Windows.Forms.Label
        Me.lblMemoryUsedStart = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblTotalMemoryUsedUsed = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdStop = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtReportQueryString = New System.Windows.Forms.TextBox
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTimesToRun = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblLoopStats = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cboDatabaseName = New System.Windows.Forms.ComboBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me.Label18, Me.Label10, Me.Label9, Me.cmdStop, Me.Label5, Me.txtReportQueryString, Me.txtReportName, Me.Label4, Me.Label3, Me.Label2, Me.txtTimesToRun, Me.Label1, Me.lblLoopStats, Me.lblMessage, Me.cboDatabaseName, Me.cmdStart, Me.Label19})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 496)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Performance Testing / Finding Crash Limit"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.Label7, Me.Label15, Me.Label6, Me.Label16, Me.lblMemoryUsedUsed, Me.lblTotalMemoryUsedEnd, Me.lblTotalMemoryDiff, Me.lblMemoryUsedEnd, Me.lblTotalMemoryUsedStart, Me.lblMemoryUsedStart, Me.Label17, Me.lblTotalMemoryUsedUsed, Me.Label8, Me.Label11, Me.Label12, Me.Label13})
        Me.GroupBox2.Location = New System.Drawing.Point(176, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 240)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Memory Usage"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 8)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label7.Size = New System.Drawing.Size(160, 16)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Total Computer Memory Used"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(200, 144)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 16)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "Start"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label6.Size = New System.Drawing.Size(168, 16)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "MSACCESS.EXE Memory Used"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(264, 144)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 40
        Me.Label16.Text = "End"
        '
        'lblMemoryUsedUsed
        '
        Me.lblMemoryUsedUsed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMemoryUsedUsed.Location = New System.Drawing.Point(312, 160)
        Me.lblMemoryUsedUsed.Name = "lblMemoryUsedUsed"
        Me.lblMemoryUsedUsed.Size = New System.Drawing.Size(64, 16)
        Me.lblMemoryUsedUsed.TabIndex = 35
        '
        'lblTotalMemoryUsedEnd
        '
        Me.lblTotalMemoryUsedEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalMemoryUsedEnd.Location = New System.Drawing.Point(248, 176)
        Me.lblTotalMemoryUsedEnd.Name = "lblTotalMemoryUsedEnd"
        Me.lblTotalMemoryUsedEnd.Size = New System.Drawing.Size(64, 16)
        Me.lblTotalMemoryUsedEnd.TabIndex = 36
        '
        'lblTotalMemoryDiff
        '
        Me.lblTotalMemoryDiff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalMemoryDiff.Location = New System.Drawing.Point(312, 192)
        Me.lblTotalMemoryDiff.Name = "lblTotalMemoryDiff"
        Me.lblTotalMemoryDiff.Size = New System.Drawing.Size(64, 16)
        Me.lblTotalMemoryDiff.TabIndex = 37
        '
        'lblMemoryUsedEnd
        '
        Me.lblMemoryUsedEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMemoryUsedEnd.Location = New System.Drawing.Point(248, 160)
        Me.lblMemoryUsedEnd.Name = "lblMemoryUsedEnd"
        Me.lblMemoryUsedEnd.Size = New System.Drawing.Size(64, 16)
        Me.lblMemoryUsedEnd.TabIndex = 35
        '
        'lblTotalMemoryUsedStart
        '
        Me.lblTotalMemoryUsedStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalMemoryUsedStart.Location = New System.Drawing.Point(184, 176)
        Me.lblTotalMemoryUsedStart.Name = "lblTotalMemoryUsedStart"
        Me.lblTotalMemoryUsedStart.Size = New System.Drawing.Size(64, 16)
        Me.lblTotalMemoryUsedStart.TabIndex = 36
        '
        'lblMemoryUsedStart
        '
        Me.lblMemoryUsedStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMemoryUsedStart.Location = New System.Drawing.Point(184, 160)
        Me.lblMemoryUsedStart.Name = "lblMemoryUsedStart"
        Me.lblMemoryUsedStart.Size = New System.Drawing.Size(64, 16)
        Me.lblMemoryUsedStart.TabIndex = 35
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(320, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 16)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Used"
        '
        'lblTotalMemoryUsedUsed
        '
        Me.lblTotalMemoryUsedUsed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalMemoryUsedUsed.Location = New System.Drawing.Point(312, 176)
        Me.lblTotalMemoryUsedUsed.Name = "lblTotalMemoryUsedUsed"
        Me.lblTotalMemoryUsedUsed.Size = New System.Drawing.Size(64, 16)
        Me.lblTotalMemoryUsedUsed.TabIndex = 36
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(240, 192)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Difference"
        '
        'Label11
        '
        Me.Label11.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label11.Location = New System.Drawing.Point(8, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(368, 32)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "It is normal to have a difference of a few MB, depending on other things running " & _
            "on your PC. "
        '
        'Label12
        '
        Me.Label12.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label12.Location = New System.Drawing.Point(8, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(368, 48)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "The behaviour when an Access report has a leak, will show that the ""Total Compute" & _
            "r Memory Used"" has risen (more than the MSACCESS.EXE) during the processing of t" & _
            "he reports."
        '
        'Label13
        '
        Me.Label13.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label13.Location = New System.Drawing.Point(8, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 32)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "Eg. If the Difference is positive and >20MB you can say you probably have a leak. " & _
            "Try lowering the ""Maximum Memory Limit"" setting."
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(424, 136)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 16)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "i.e. Invoice"
        '
        'Label10
        '
        Me.Label10.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label10.Location = New System.Drawing.Point(16, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(544, 56)
        Me.Label10.TabIndex = 39
        Me.Label10.Text = "If you are experiencing memory leaks, use this page to run a suspect report many " & _
            "times, monitoring the memory being used. We recommend you make changes to the re" & _
            "port and test again or if the report cant be changed then you can use the ‘Maxim" & _
            "um memory limit’ setting and CYVETO Access Reporter will gracefully release and rec" & _
            "over after the report has leaked a certain amount of memory."
        '
        'Label9
        '
        Me.Label9.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label9.Location = New System.Drawing.Point(16, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(544, 24)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "Access reports have a bug. Some complicated reports (usually ones with subforms) " & _
            "cause Access memory leaks. "
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdStop.Location = New System.Drawing.Point(104, 216)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(72, 24)
        Me.cmdStop.TabIndex = 5
        Me.cmdStop.Text = "Stop"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 272)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Last Error:"
        '
        'txtReportQueryString
        '
        Me.txtReportQueryString.Location = New System.Drawing.Point(112, 160)
        Me.txtReportQueryString.Name = "txtReportQueryString"
        Me.txtReportQueryString.Size = New System.Drawing.Size(296, 20)
        Me.txtReportQueryString.TabIndex = 2
        Me.txtReportQueryString.Text = ""
        '
        'txtReportName
        '
        Me.txtReportName.Location = New System.Drawing.Point(112, 136)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(200, 20)
        Me.txtReportName.TabIndex = 1
        Me.txtReportName.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Report Query String:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Report Name:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Database To Use:"
        '
        'txtTimesToRun
        '
        Me.txtTimesToRun.Location = New System.Drawing.Point(112, 184)
        Me.txtTimesToRun.Name = "txtTimesToRun"
        Me.txtTimesToRun.Size = New System.Drawing.Size(64, 20)
        Me.txtTimesToRun.TabIndex = 3
        Me.txtTimesToRun.Text = "50"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Reports To Create:"
        '
        'lblLoopStats
        '
        Me.lblLoopStats.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblLoopStats.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLoopStats.Location = New System.Drawing.Point(16, 248)
        Me.lblLoopStats.Name = "lblLoopStats"
        Me.lblLoopStats.Size = New System.Drawing.Size(152, 16)
        Me.lblLoopStats.TabIndex = 23
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMessage.Location = New System.Drawing.Point(8, 288)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(160, 200)
        Me.lblMessage.TabIndex = 22
        '
        'cboDatabaseName
        '
        Me.cboDatabaseName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabaseName.Location = New System.Drawing.Point(112, 112)
        Me.cboDatabaseName.Name = "cboDatabaseName"
        Me.cboDatabaseName.Size = New System.Drawing.Size(200, 21)
        Me.cboDatabaseName.TabIndex = 0
        '
        'cmdStart
        '
        Me.cmdStart.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdStart.Location = New System.Drawing.Point(24, 216)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(72, 24)
        Me.cmdStart.TabIndex = 4
        Me.cmdStart.Text = "Start"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(424, 160)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(104, 16)
        Me.Label19.TabIndex = 41
        Me.Label19.Text = "i.e. OrderID=1234"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(464, 513)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(112, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        '
        'frmPerformanceTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 542)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdClose, Me.GroupBox1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPerformanceTest"
        Me.Text = "Performance Test"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
