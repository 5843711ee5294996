' Lists the report databases kept in the settings in a grid, and lets the user add or edit one
' through a single shared options window, delete one, or reload the list. Every reload goes
' through RefreshDatabases. It reads the names and details from ReportSetting and asks the report
' server over TCP remoting for each database's processed count. It then rebuilds the table and its
' column styles. At most one options window is held in m_frmDatabaseOptions, and its Closed
' handler sets that field to Nothing and reloads the grid, so the buttons test the field to decide
' whether to create a window.
Imports System.Data.SqlClient

Imports ReportObjects


Partial Public Class frmDatabases
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Declared WithEvents so the window's Closed event reaches m_frmDatabaseOptions_Closed, which
    ''' keeps this field and the grid in step with the window.
    ''' </summary>
    Private WithEvents m_frmDatabaseOptions As frmDatabaseOptions
    ''' <summary>
    ''' Its four columns are added in Databases_Load, and each refresh swaps it for an empty clone
    ''' with the same columns.
    ''' </summary>
    Private dtDatabases As DataTable = New DataTable

    Private Sub Databases_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The columns must exist before RefreshDatabases first clones the table, since the clone
        ' carries only the schema.
        dtDatabases.Columns.Add(New DataColumn("Database Name", GetType(String)))
        dtDatabases.Columns.Add(New DataColumn("Enabled", GetType(Boolean)))
        dtDatabases.Columns.Add(New DataColumn("Processed", GetType(String)))
        dtDatabases.Columns.Add(New DataColumn("URL to Webpage", GetType(String)))

        RefreshDatabases()
    End Sub
    Private Sub cmdNewDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewDatabase.Click

        ' A window open on an existing database is closed first; its Closed handler clears the field.
        If m_frmDatabaseOptions IsNot Nothing AndAlso Not m_frmDatabaseOptions.bolIsNewDatabase Then m_frmDatabaseOptions.Close()
        ' A window already open for a new database survives the test above and is reused here,
        ' only brought to the front.
        If m_frmDatabaseOptions Is Nothing Then
            m_frmDatabaseOptions = New frmDatabaseOptions
        End If
        ' Errors from showing the window are swallowed, so nothing changes on screen if it fails.
        Try
            m_frmDatabaseOptions.bolIsNewDatabase = True
            m_frmDatabaseOptions.Show()
            m_frmDatabaseOptions.Focus()
        Catch
        End Try

    End Sub

    Private Sub cmdEditDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditDatabase.Click
        Dim strDatabaseSelected As String = ""
        Try
            ' Column 0 of the current row holds the database name; with no rows, or if the read
            ' fails, the name stays empty and the validation message is shown.
            strDatabaseSelected = Convert.ToString(dgDatabases.Item(dgDatabases.CurrentRowIndex, 0))
        Catch
        End Try

        If strDatabaseSelected.Length > 0 Then
            ' Only a window already open on this database is reused; one open for a new or another
            ' database is closed first, and its Closed handler clears the field.
            If m_frmDatabaseOptions IsNot Nothing AndAlso (m_frmDatabaseOptions.bolIsNewDatabase OrElse m_frmDatabaseOptions.strDatabaseName <> strDatabaseSelected) Then m_frmDatabaseOptions.Close()
            If m_frmDatabaseOptions Is Nothing Then
                m_frmDatabaseOptions = New frmDatabaseOptions
            End If
            Try
                ' When the window was reused, it is already on this database, so only Show and
                ' Focus have a visible effect.
                m_frmDatabaseOptions.strDatabaseName = strDatabaseSelected
                m_frmDatabaseOptions.Show()
                m_frmDatabaseOptions.Focus()
            Catch
            End Try
        Else
            MessageBox.Show("Please select a database to edit first", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Clearing the field first lets the next button click create a fresh window, and the reload
    ''' picks up any saved changes.
    ''' </summary>
    Private Sub m_frmDatabaseOptions_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmDatabaseOptions.Closed
        m_frmDatabaseOptions = Nothing
        RefreshDatabases()
    End Sub

    Private Sub cmdDeleteDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteDatabase.Click
        Dim strDatabaseSelected As String = ""
        Try
            strDatabaseSelected = Convert.ToString(dgDatabases.Item(dgDatabases.CurrentRowIndex, 0))
        Catch
        End Try

        If strDatabaseSelected.Length > 0 Then
            Dim iAns As Integer
            ' Button2, which is No, is the default, so pressing Enter does not delete.
            iAns = MessageBox.Show("Do you wish to delete the Database " & strDatabaseSelected & "?", " Delete Database?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            Select Case iAns
                Case DialogResult.Yes
                    Dim reportSetting As New ReportSetting()
                    Try
                        reportSetting.DeleteDatabaseSettings(strDatabaseSelected)
                    Catch ex As Exception
                        MessageBox.Show("There was an error deleting the Database", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    ' The grid is reloaded even after a failed delete, so it shows what the
                    ' settings now hold.
                    RefreshDatabases()
                Case DialogResult.No
            End Select
        Else
            MessageBox.Show("Please select a database to delete first", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        RefreshDatabases()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reloads the grid from the settings. The reports processed come from the running service,
    ''' and stay blank when it can't be reached.
    ''' </summary>
    Private Sub RefreshDatabases()
        Dim rs As New ReportSetting()
        ' GetObject only builds a remoting proxy, so an unreachable server fails later, inside the
        ' per-database Try, and leaves that count blank.
        Dim server As ReportServer = CType(Activator.GetObject(GetType(ReportServer), "tcp://localhost:7985/ReportServer"), ReportServer)

        ' The column styles hold one control per row that they were built with, so each refresh
        ' binds a new table, with new styles, and the last refresh's go first.
        dgDatabases.TableStyles.Clear()
        ' Clone copies the columns and table name but no rows, so each refresh starts from an
        ' empty table.
        dtDatabases = dtDatabases.Clone()
        Try
            ' An error while reading the settings stops the loop, so the grid shows only the rows
            ' added before it.
            For Each strName As String In rs.GetDatabases()
                Dim db As ReportDatabase = rs.GetDatabase(strName)
                Dim strProcessed As String = ""
                Try
                    strProcessed = server.GetReportCount(strName).ToString()
                Catch
                End Try
                ' The values follow the column order set in Databases_Load: name, enabled flag,
                ' processed count as text, URL.
                dtDatabases.Rows.Add(New Object() {db.DatabaseName, db.Enabled, strProcessed, db.URLPath})
            Next
        Catch ex As Exception
            MessageBox.Show("There was an error refreshing the databases", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Dim helper As New AdvancedColumnStyles.AdvancedColumnStylesHelper()
        helper.ClearDatagridControls(dgDatabases)
        Dim ts As New DataGridTableStyle()
        ' The style applies only when its MappingName matches the bound table's name, which the
        ' clone keeps.
        ts.MappingName = dtDatabases.TableName
        Dim colName As New DataGridTextBoxColumn()
        colName.MappingName = "Database Name"
        colName.HeaderText = "Database Name"
        colName.Width = 120
        ' The checkbox and linked-label styles are given the new table, so they have to be built
        ' after the clone on every refresh.
        Dim colEnabled As New AdvancedColumnStyles.DataGridCheckBoxColumnStyle(dtDatabases, "Enabled")
        colEnabled.MappingName = "Enabled"
        colEnabled.HeaderText = "Enabled"
        colEnabled.Width = 60
        Dim colProcessed As New DataGridTextBoxColumn()
        colProcessed.MappingName = "Processed"
        colProcessed.HeaderText = "Processed"
        colProcessed.Width = 70
        Dim colURL As New AdvancedColumnStyles.DataGridLinkedLableColumnStyle(dtDatabases, "URL to Webpage", "URL to Webpage")
        colURL.MappingName = "URL to Webpage"
        colURL.HeaderText = "URL to Webpage"
        colURL.Width = 160
        ts.GridColumnStyles.AddRange(New DataGridColumnStyle() {colName, colEnabled, colProcessed, colURL})
        dgDatabases.TableStyles.Add(ts)
        ' Binding comes last so the grid uses the table style added just above.
        dgDatabases.DataSource = dtDatabases
    End Sub
End Class
