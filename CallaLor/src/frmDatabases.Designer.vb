Partial Public Class frmDatabases
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents cmdNewDatabase As System.Windows.Forms.Button
    Friend WithEvents cmdEditDatabase As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteDatabase As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents dgDatabases As System.Windows.Forms.DataGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDatabases))
        Me.cmdNewDatabase = New System.Windows.Forms.Button()
        Me.cmdEditDatabase = New System.Windows.Forms.Button()
        Me.cmdDeleteDatabase = New System.Windows.Forms.Button()
        Me.dgDatabases = New System.Windows.Forms.DataGrid()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        CType(Me.dgDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNewDatabase
        '
        Me.cmdNewDatabase.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdNewDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNewDatabase.Location = New System.Drawing.Point(432, 24)
        Me.cmdNewDatabase.Name = "cmdNewDatabase"
        Me.cmdNewDatabase.Size = New System.Drawing.Size(104, 25)
        Me.cmdNewDatabase.TabIndex = 1
        Me.cmdNewDatabase.Text = "New Database"
        '
        'cmdEditDatabase
        '
        Me.cmdEditDatabase.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdEditDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEditDatabase.Location = New System.Drawing.Point(432, 56)
        Me.cmdEditDatabase.Name = "cmdEditDatabase"
        Me.cmdEditDatabase.Size = New System.Drawing.Size(104, 25)
        Me.cmdEditDatabase.TabIndex = 2
        Me.cmdEditDatabase.Text = "Edit Database"
        '
        'cmdDeleteDatabase
        '
        Me.cmdDeleteDatabase.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdDeleteDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDeleteDatabase.Location = New System.Drawing.Point(432, 88)
        Me.cmdDeleteDatabase.Name = "cmdDeleteDatabase"
        Me.cmdDeleteDatabase.Size = New System.Drawing.Size(104, 24)
        Me.cmdDeleteDatabase.TabIndex = 3
        Me.cmdDeleteDatabase.Text = "Delete Database"
        '
        'dgDatabases
        '
        Me.dgDatabases.AlternatingBackColor = System.Drawing.Color.LightGray
        Me.dgDatabases.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.dgDatabases.BackColor = System.Drawing.Color.LightGray
        Me.dgDatabases.CaptionForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.dgDatabases.DataMember = ""
        Me.dgDatabases.HeaderBackColor = System.Drawing.Color.LightGray
        Me.dgDatabases.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDatabases.Location = New System.Drawing.Point(8, 24)
        Me.dgDatabases.Name = "dgDatabases"
        Me.dgDatabases.ParentRowsBackColor = System.Drawing.Color.LightGray
        Me.dgDatabases.ReadOnly = True
        Me.dgDatabases.SelectionForeColor = System.Drawing.Color.LightGray
        Me.dgDatabases.Size = New System.Drawing.Size(416, 224)
        Me.dgDatabases.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(432, 216)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(104, 25)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Click on a Database Name to select that Database."
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRefresh.Location = New System.Drawing.Point(432, 184)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(104, 24)
        Me.cmdRefresh.TabIndex = 8
        Me.cmdRefresh.Text = "Refresh"
        '
        'frmDatabases
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 253)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdRefresh, Me.Label1, Me.cmdOK, Me.dgDatabases, Me.cmdDeleteDatabase, Me.cmdEditDatabase, Me.cmdNewDatabase})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDatabases"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Databases"
        CType(Me.dgDatabases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
