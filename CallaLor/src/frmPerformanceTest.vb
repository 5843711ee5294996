Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports ReportObjects


''' <summary>
''' Form that runs one report many times on a worker thread while a second thread watches memory.
''' The chosen database, report, filter and run count are saved when Close is clicked.
''' </summary>
Public Class frmPerformanceTest

    'This call is required by the Windows Form Designer.
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public mStopLoop As Boolean = False
    ' Set once the saved settings are loaded; until then Close saves nothing over them.
    Private bolSettingsLoaded As Boolean = False
    Private objThreadReports As Thread
    Private objThreadTimer As Thread

    Private Sub PerformanceTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim itemArray As ArrayList
        Dim rs As New ReportSetting()
        Try
            ' If the database list cannot be read, the saved settings are never loaded, and Close
            ' leaves them as they are.
            itemArray = rs.GetDatabases()
        Catch ex As Exception
            MessageBox.Show("There was an error refreshing the databases", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        'Generic test to see if we have set it up or this is first login or after update.
        cboDatabaseName.DataSource = itemArray
        With rs
            cboDatabaseName.Text = .PerformanceDatabase
            txtReportName.Text = .PerformanceReport
            txtReportQueryString.Text = .PerformanceReportQuery
            txtTimesToRun.Text = .PerformanceReportCount
        End With
        bolSettingsLoaded = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dim rs As New ReportSetting()
        If bolSettingsLoaded Then
            With rs
                .PerformanceDatabase = cboDatabaseName.Text
                .PerformanceReport = txtReportName.Text
                .PerformanceReportQuery = txtReportQueryString.Text
                .PerformanceReportCount = txtTimesToRun.Text
            End With
        End If
        Close()
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        lblLoopStats.Text = ""
        lblMessage.Text = ""
        cmdStop.Enabled = True
        cmdStart.Enabled = False
        mStopLoop = False

        'Kill any other loops
        Try
            ' On the first run both thread fields are still Nothing. The empty Catch absorbs the
            ' resulting exception.
            objThreadReports.Interrupt()
            objThreadTimer.Interrupt()
        Catch
        End Try

        'Run new loop in seperate thread.
        Dim objMemoryTimer As New PerformanceTestTimer()
        ' The timer thread starts before the report thread, so memory is sampled from before the
        ' first report.
        With objMemoryTimer
            .Init(Me)
            Dim objThreadStart As New ThreadStart(AddressOf objMemoryTimer.SetSystemResorces)
            objThreadTimer = New Thread(objThreadStart)
            objThreadTimer.Start()
        End With

        Dim objPerformanceTestReports As New PerformanceTestReports()
        With objPerformanceTestReports
            .Init(Me)
            Dim objThreadStart As New ThreadStart(AddressOf objPerformanceTestReports.RunReports)
            objThreadReports = New Thread(objThreadStart)
            objThreadReports.Start()
        End With
    End Sub

    Public Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        Try
            objThreadReports.Interrupt()
            objThreadTimer.Interrupt()
        Catch
        End Try
        ' The threads are interrupted before the flag is set.
        mStopLoop = True
        cmdStop.Enabled = False
        cmdStart.Enabled = True
    End Sub
End Class
