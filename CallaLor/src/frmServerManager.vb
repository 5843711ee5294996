' Runs a tray-resident Windows Forms manager for the reporting Windows service. It starts, pauses
' and stops that service through ServiceController, polls its state on a timer, and shows that
' state on the buttons, tray menu items, status label and tray icon. Startup runs in a fixed
' order: a registration check that ends the process on failure, then printer and database
' validation, then the first status refresh, then a one-shot timer that can hide the window. The
' service-control functions are Shared and return status text, which the instance wrappers put in
' the label before reading the real state again. The options, databases and performance-test
' windows are each kept as one reusable instance and dropped when closed.
Option Strict Off
Option Explicit On


Imports ReportObjects

Partial Friend Class frmServerManager
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' UI-side view of the service state, numbered from 1. Blank stands for any state that has no
	''' button layout of its own (the pause, continue and stop pending states, or a failed lookup),
	''' and it leaves every start and stop control disabled.
	''' </summary>
	Enum REPORTERSTATUS
		Blank = 1
		Started = 2
		Paused = 3
		Stoped = 4
        Starting = 5
	End Enum

    ''' <summary>
    ''' Entry point on an STA thread, which Windows Forms needs. The message loop lives as long as
    ''' this form.
    ''' </summary>
    <STAThread()> Public Shared Sub Main() 'process starts here
        Application.Run(New frmServerManager)
    End Sub

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    ''' <summary>
    ''' Child windows are created on first use and reused while open. Their Closed handlers set the
    ''' field back to Nothing, so the next request builds a new instance instead of showing a
    ''' disposed one.
    ''' </summary>
    Private WithEvents m_frmPerformanceTest As frmPerformanceTest
    Private WithEvents m_frmOptions As frmOptionsApp
    Private WithEvents m_frmDatabases As frmDatabases

	''' <summary>
	''' Order matters here. A failed registration check stops the service before the process ends
	''' with End, so no Closing handlers or later steps run. An exception from the check also ends
	''' the process. Validation and the first status refresh happen before the auto-start checkbox
	''' is read.
	''' </summary>
	Private Sub frmServerManager_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            If Not Loader.IsProductRegistrationOK() Then
                StopServer()
                Me.Close()
                End
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Close()
            End
        End Try

        ' Can block on a modal databases dialog and can end the process if the user refuses to
        ' install a printer.
        ValidateAndLoad()

        Dim rs As New ReportSetting()

        Try
            ' Setting Checked raises CheckedChanged when the value differs from the designer
            ' default, which writes the same value back to the settings. If reading the setting
            ' throws, the checkbox is disabled instead.
            Me.chkAutoStartService.Checked = rs.AutoStartupService
        Catch
            Me.chkAutoStartService.Enabled = False
        End Try

        'Timer to 'minimise' the form to system tray.
        Me.tmrMinimiseForm.Enabled = True

    End Sub

    ''' <summary>
    ''' Minimising hides the window completely, so the only way back is through the tray icon or its
    ''' Open item, which restore Visible and then the Normal state.
    ''' </summary>
    Private Sub frmServerManager_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Hide the form in system tray when minimised.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Each Dispose sits in its own Try because the field is Nothing whenever that window was never
    ''' opened or was already closed, and calling Dispose on Nothing raises an exception. The
    ''' performance-test window is not handled here.
    ''' </summary>
    Private Sub frmServerManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Me.m_frmOptions.Dispose()
        Catch
        End Try
        Me.m_frmOptions = Nothing
        Try
            Me.m_frmDatabases.Dispose()
        Catch
        End Try
        Me.m_frmDatabases = Nothing
    End Sub

    ''' <summary>
    ''' One-shot: it disables itself on the first tick. Because the check waits for this tick, it
    ''' runs after Load has finished, so the "/m" switch hides a form that has already been shown.
    ''' Any number of "/m" arguments has the same effect as one.
    ''' </summary>
    Private Sub tmrMinimiseForm_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMinimiseForm.Tick
        'Disable the timer.
        Me.tmrMinimiseForm.Enabled = False

        Dim strArg As String
        'Check to see if there are any arguments.
        For Each strArg In Environment.GetCommandLineArgs()
            'Is there any command line arguments?
            If strArg = "/m" Then
                'If so, minimise app to the system tray.
                Me.Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Application.Exit lets open forms go through their normal closing, unlike MenuItemExit, which
    ''' ends the process with End.
    ''' </summary>
    Private Sub TBMExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBMExit.Click
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub TBMOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBMOpen.Click
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub ntfyIc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntfyIc.DoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Status polling is skipped while minimised. Because of that, the tray icon is not refreshed
    ''' while the window is hidden by minimising.
    ''' </summary>
    Private Sub tmrRefreshServiceStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefreshServiceStatus.Tick
        If Me.WindowState <> FormWindowState.Minimized Then
            UpdateStatus()
        End If
    End Sub

    Private Sub llCheckForUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCheckForUpdate.LinkClicked
        CheckForUpdate()
    End Sub

    ''' <summary>
    ''' Also called directly by MenuItemOptions_Click with Nothing arguments, which this handler
    ''' never reads.
    ''' </summary>
    Private Sub cmdOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptions.Click
        If Me.m_frmOptions Is Nothing Then
            Me.m_frmOptions = New frmOptionsApp
        End If
        Me.m_frmOptions.Show()
        Me.m_frmOptions.Focus()
    End Sub

    Private Sub m_frmOptions_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmOptions.Closed
        Me.m_frmOptions = Nothing
    End Sub

    Private Sub cmdDatabases_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDatabases.Click
        If Me.m_frmDatabases Is Nothing Then
            Me.m_frmDatabases = New frmDatabases
        End If
        Me.m_frmDatabases.Show()
        Me.m_frmDatabases.Focus()
    End Sub

    Private Sub m_frmDatabases_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmDatabases.Closed
        Me.m_frmDatabases = Nothing
    End Sub

    ''' <summary>
    ''' Writes the checkbox state straight to the settings on every change. If the write fails, the
    ''' box is disabled so it cannot be toggled again.
    ''' </summary>
    Private Sub chkAutoStartService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoStartService.CheckedChanged
        Dim rs As New ReportObjects.ReportSetting
        Try
            rs.AutoStartupService = Me.chkAutoStartService.Checked
        Catch
            Me.chkAutoStartService.Enabled = False
        End Try
    End Sub

    Private Sub MenuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAbout.Click
        ShowAboutDialog()
    End Sub

    Private Sub MenuItemPerformanceTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPerformanceTest.Click
        If Me.m_frmPerformanceTest Is Nothing Then
            Me.m_frmPerformanceTest = New frmPerformanceTest
        End If
        Me.m_frmPerformanceTest.Show()
        Me.m_frmPerformanceTest.Focus()
    End Sub

    Private Sub m_frmPerformanceTest_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmPerformanceTest.Closed
        Me.m_frmPerformanceTest = Nothing
    End Sub

    ''' <summary>
    ''' Starts the Windows Event Viewer snap-in from the system folder, located through the
    ''' systemroot environment variable.
    ''' </summary>
    Private Sub MenuItemEventViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEventViewer.Click
        Dim MyProcess As Process = Process.Start(System.Environment.GetEnvironmentVariable("systemroot") & "\system32\eventvwr.msc", "/s")

        ' The viewer runs on its own, so the form keeps repainting and its timers keep ticking; only
        ' the handle is released.
        MyProcess.Dispose()
    End Sub

    ''' <summary>
    ''' End stops the process at once. The Closing handler and any cleanup in child windows are
    ''' skipped.
    ''' </summary>
    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        End
    End Sub

    Private Sub MenuItemUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUpdate.Click
        CheckForUpdate()
    End Sub

    Private Sub MenuItemKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemKB.Click
        Dim kbUrl As String = "http://www.vendor.example/kb/"
        System.Diagnostics.Process.Start(kbUrl)
    End Sub

    Private Sub MenuItemStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStart.Click
        StartReportServer()
    End Sub

    ''' <summary>
    ''' All three stop entry points (menu, tray and button) ask for the same confirmation. Only Yes
    ''' stops the service, and No or closing the box does nothing.
    ''' </summary>
    Private Sub MenuItemStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStop.Click
        Select Case MessageBox.Show("Are you sure you want to stop the Access Report Server?" & vbCrLf, " Stop Server?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Case DialogResult.Yes
                StopReportServer()
            Case DialogResult.No

        End Select
    End Sub

    Private Sub MenuItemOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOptions.Click
        cmdOptions_Click(Nothing, Nothing)
    End Sub

    Private Sub MenuItemDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDatabases.Click
        cmdDatabases_Click(Nothing, Nothing)
    End Sub

    Private Sub TBMStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBMStart.Click
        StartReportServer()
    End Sub

    Private Sub TBMStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBMStop.Click
        Select Case MessageBox.Show("Are you sure you want to stop the Access Report Server?" & vbCrLf, " Stop Server?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Case DialogResult.Yes
                StopReportServer()
            Case DialogResult.No

        End Select
    End Sub

    Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
        StartReportServer()
    End Sub

    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        Select Case MessageBox.Show("Are you sure you want to stop the Access Report Server?" & vbCrLf, " Stop Server?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Case DialogResult.Yes
                StopReportServer()
            Case DialogResult.No

        End Select
    End Sub

    ''' <summary>
    ''' Sets the version label, shows the advanced menu only when a marker file exists at a fixed
    ''' path, checks the printer, and collects the names of enabled databases whose settings fail
    ''' validation. Any exception in these steps is shown to the user and also counts as invalid.
    ''' </summary>
    Private Sub ValidateAndLoad()


        Me.lblVersion.Text = "Version " & ReportSetting.ReportVersion
        If System.IO.File.Exists("c:\CYVETODeveloper.txt") Then
            Me.MenuItemAdvanced.Visible = True
        End If
        ' The message keeps a trailing ", " after each name. For example, bad databases A and B
        ' give "...names are: A, B, " and the Substring below cuts the last two characters to give
        ' "...names are: A, B". When only an exception occurred, the same cut removes the ": "
        ' after "are".
        Dim isValid As Boolean = True
        Dim message As String = "There are some invalid database settings for databases that are enabled." & vbCrLf & vbCrLf & "These database names are: "
        Try
            Dim rs As New ReportSetting()
            ' 1) check printer

            CheckPrinter()

            ' 2) check databases
            Dim cols As Collections.ArrayList
            Try
                cols = rs.GetDatabases()
            Catch ex As Exception
                ' Wraps the failure in a new exception whose message replaces the original in the
                ' box shown by the outer Catch.
                Throw New Exception("There was an error retrieving a list of the databases", ex)
            End Try

            Dim i As Integer = 0
            Dim db As ReportObjects.ReportDatabase
            For i = 0 To cols.Count - 1
                ' Each name from the list is looked up again to get the full database object.
                db = rs.GetDatabase(Convert.ToString(cols(i)))

                ' VB And does not short-circuit, so IsValid is called even for disabled databases,
                ' but only enabled ones are reported.
                If db.Enabled And Not db.IsValid() Then
                    message &= db.DatabaseName & ", "
                    isValid = False
                End If
            Next

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK)
            isValid = False
        End Try

        If Not isValid Then
            MessageBox.Show(message.Substring(0, message.Length - 2), "Invalid Database setups", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If Me.m_frmDatabases Is Nothing Then
                Me.m_frmDatabases = New frmDatabases
            End If
            ' Modal, so startup waits here until the user closes the databases window. The
            ' instance is then kept for later use through cmdDatabases.
            Me.m_frmDatabases.ShowDialog()
        End If

        UpdateStatus()

    End Sub

    ''' <summary>
    ''' Keeps the stored printer if it has a device name. Otherwise it tries the system default
    ''' printer and saves it as the stored printer when found. If there is no usable printer, Retry
    ''' runs the whole check again by recursion and Cancel ends the process.
    ''' </summary>
    Private Sub CheckPrinter()

        Dim retdrv As PrinterSettings.aht_tagDeviceRec
        Dim rs As New ReportSetting
        retdrv = rs.PostScriptPrinter

        ' Nothing is looked up when a printer is already stored, so a stored printer that was
        ' later removed is not detected here.
        If retdrv.drDeviceName = ("") Then

            Dim objPrinterSettings As New PrinterSettings
            Dim ret As Boolean = True

            'Attempt to retrieve valid printer set, settting to default one.
            Try
                ' An exception here leaves retdrv holding the empty record read from the settings,
                ' so the no-printer prompt below still applies.
                retdrv = objPrinterSettings.GetDefaultPrinter()
                If retdrv.drDeviceName = "" Then
                    ret = False
                End If
            Catch
                ret = False
            End Try

            If ret = False Then

                'Found no valid printer
                If retdrv.drDeviceName = "" Then
                    Select Case MessageBox.Show("You need to install a Printer before CYVETO Access Reporter will work." & vbCrLf & "We suggest you do it now.", "Windows printer not found", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation)
                        Case DialogResult.Retry
                            CheckPrinter()
                            ' Return makes sure that, after the recursive retry succeeds, this
                            ' outer call does not continue with the empty record it holds.
                            Return
                        Case DialogResult.Cancel
                            End
                    End Select
                End If
            Else
                'Found the default printer
                rs.PostScriptPrinter = retdrv
            End If
        End If
    End Sub

    Private Sub ShowAboutDialog()
        Dim version As Double = Convert.ToDouble(ReportSetting.ReportVersion())
        Dim r As New CYVETO.Registration2003.Registration(CYVETO.Registration2003.enumRegisterType.NotSet, 365, "CYVETO Access Reporter For IIS NET", version, "Report Manager", "http://www.vendor.example/AccessReporterForIIS/readme.htm", "http://www.vendor.example/AccessReporterForIIS/")
        r.ShowAbout()
    End Sub

    ''' <summary>
    ''' Disables every start and stop control and shows the clear icon before the start call, which
    ''' can block, so it cannot be triggered twice. Passing False keeps the result text from
    ''' StartServer in the label while the buttons and icon follow the real service state.
    ''' </summary>
    Private Sub StartReportServer()
        UpdateStatusOnButtonsIcons(REPORTERSTATUS.Blank)
        Me.lblStatus.Text = "Access Reporter - Starting"
        ' StartServer pumps messages before it begins, which lets the "Starting" text paint before
        ' the call blocks.
        Me.lblStatus.Text = StartServer()
        UpdateStatus(False)
    End Sub

    Private Sub PauseReportServer()
        Me.lblStatus.Text = PauseServer()
        UpdateStatus(False)
    End Sub

    ''' <summary>
    ''' Same sequence as start, but DoEvents is called explicitly here so "Stopping" is painted
    ''' before StopServer blocks.
    ''' </summary>
    Private Sub StopReportServer()
        UpdateStatusOnButtonsIcons(REPORTERSTATUS.Blank)
        Me.lblStatus.Text = "Access Reporter - Stopping"
        Application.DoEvents()
        Me.lblStatus.Text = StopServer()
        UpdateStatus(False)
    End Sub

#Region "Service Controlling"

    ''' <summary>
    ''' Continues the service if it is paused and starts it otherwise. It waits 500 ms, then polls
    ''' until it leaves ContinuePending and StartPending, pumping messages on each pass so the
    ''' window keeps repainting. If the service ends up Running, it opens a .NET remoting proxy to
    ''' the ReportServer object on local TCP port 7985 and reads its startup-error flag.
    ''' </summary>
    Public Shared Function StartServer() As String


        Dim returnStatus As String = ""
        Try


            System.Windows.Forms.Application.DoEvents()

            ' The controller finds the service on this machine by display name. Every service call
            ' below can throw if no service with that name exists.
            Dim service As New System.ServiceProcess.ServiceController
            service.MachineName = GetLocalMachine()


            service.DisplayName = Loader.cyvetoReporterWindowsServiceName

            Try

                If service.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                    service.Continue()
                Else
                    service.Start()
                End If

                System.Threading.Thread.Sleep(500) 'wait a bit and give the service to start
                service.Refresh()

                Do While service.Status = ServiceProcess.ServiceControllerStatus.ContinuePending
                    Application.DoEvents()
                    service.Refresh()
                Loop

                'Wait while the service is starting
                Do While service.Status = ServiceProcess.ServiceControllerStatus.StartPending
                    Application.DoEvents()
                    service.Refresh()
                Loop

                ' Refresh is needed because ServiceController caches Status until it is told to
                ' re-read it.
                service.Refresh()
                If service.Status = ServiceProcess.ServiceControllerStatus.Running Then

                    'check if connection is ok
                    Dim reportEng As ReportObjects.ReportServer
                    Try
                        ' Activator.GetObject only builds a transparent proxy. The endpoint is
                        ' first contacted when bolErrorsInStartup is read, so a connection failure
                        ' shows up at that read, not here.
                        reportEng = CType(Activator.GetObject(GetType(ReportObjects.ReportServer), _
                            "tcp://localhost:7985/ReportServer"), ReportObjects.ReportServer)

                    Catch ex As Exception
                        MessageBox.Show("There was an error contacting the report server. Re-Start the service and try again", "Error!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    If reportEng.bolErrorsInStartup Then
                        MessageBox.Show("Please check your event viewer. There were problems starting Access Reporter" & vbCrLf & _
                            "Please see http://www.vendor.example/kb/KB.aspx?KBID=Q960240 for a possible solution", "Error!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    ' The status is reported as running even when startup errors were flagged,
                    ' because the service itself is up.
                    returnStatus = "Access Reporter - Running"

                Else
                    returnStatus = "Access Reporter - Could not be started!"
                End If
            Catch
                returnStatus = "Access Reporter - Could not be started!"

            End Try


        Catch

            ' Any error caught at this level stops the service again and reports the start as
            ' failed, because Case Else is the only branch.
            Select Case Err.Number

                Case Else 'Make sure the service is stopped

                    StopServer()
                    returnStatus = "Access Reporter - Start Failed"

            End Select

        End Try

        Return returnStatus
    End Function

    ''' <summary>
    ''' Sends a single pause request and does not wait for the service to reach Paused. The text
    ''' returned only says whether the request was accepted.
    ''' </summary>
    Public Shared Function PauseServer() As String

        Dim returnStatus As String = ""

        Dim service As New System.ServiceProcess.ServiceController
        service.MachineName = GetLocalMachine()
        service.DisplayName = Loader.cyvetoReporterWindowsServiceName

        Try

            service.Pause()
            returnStatus = "Access Reporter - Paused"

        Catch
            returnStatus = "Access Reporter - Could not be paused!"
        End Try

        Return returnStatus
    End Function

    ''' <summary>
    ''' Stops the service only when CanStop allows it. It waits 500 ms and then polls while
    ''' StopPending. An error in the outer Try, such as failing to read CanStop, returns an empty
    ''' string, which then blanks the status label.
    ''' </summary>
    Public Shared Function StopServer() As String

        Dim returnStatus As String = ""

        Dim service As New System.ServiceProcess.ServiceController
        service.MachineName = GetLocalMachine()
        service.DisplayName = Loader.cyvetoReporterWindowsServiceName

        Try

            If service.CanStop Then
                Try

                    service.Stop()
                    System.Threading.Thread.Sleep(500) 'wait a bit and give the service to stop
                    service.Refresh()
                    Do While service.Status = ServiceProcess.ServiceControllerStatus.StopPending
                        Application.DoEvents()
                        service.Refresh()
                    Loop

                    ' Reaching this point means the pending state ended, not that the service is
                    ' confirmed Stopped.
                    returnStatus = "Access Reporter - Stopped"
                Catch
                    returnStatus = "Access Reporter - is not allowed to be stopped!"

                End Try

            Else
                returnStatus = "Access Reporter - is not allowed to be stopped!"

            End If
        Catch
            'Do nothing
        End Try

        Return returnStatus
    End Function

    ''' <summary>
    ''' Reads Status once for each comparison. Running, Paused, Stopped and StartPending each have a
    ''' value of their own, while every other state and any exception map to Blank.
    ''' </summary>
    Public Shared Function ServerStatus() As REPORTERSTATUS

        Try
            Dim service As New System.ServiceProcess.ServiceController
            service.MachineName = GetLocalMachine()
            service.DisplayName = Loader.cyvetoReporterWindowsServiceName

            If service.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Return REPORTERSTATUS.Started
            ElseIf service.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                Return REPORTERSTATUS.Paused
            ElseIf service.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Return REPORTERSTATUS.Stoped
            ElseIf service.Status = ServiceProcess.ServiceControllerStatus.StartPending Then
                Return REPORTERSTATUS.Starting
            Else
                Return REPORTERSTATUS.Blank
            End If

        Catch

            Return REPORTERSTATUS.Blank

        End Try

    End Function

    ''' <summary>
    ''' Refreshes the controls from the live service state. The flag only affects the Running,
    ''' Paused and Stopped texts, while Starting and the fallback always overwrite the label. In the
    ''' fallback, the buttons take the stopped layout so Start stays available, but the label reads
    ''' "N/A".
    ''' </summary>
    Private Sub UpdateStatus(ByVal bolUpdateStatusLabel As Boolean)

        Select Case ServerStatus()

            Case REPORTERSTATUS.Started

                UpdateStatusOnButtonsIcons(REPORTERSTATUS.Started)

                If bolUpdateStatusLabel Then
                    Me.lblStatus.Text = "Access Reporter - Running"

                End If

            Case REPORTERSTATUS.Paused

                UpdateStatusOnButtonsIcons(REPORTERSTATUS.Paused)
                If bolUpdateStatusLabel Then
                    Me.lblStatus.Text = "Access Reporter - Paused"

                End If

            Case REPORTERSTATUS.Stoped

                UpdateStatusOnButtonsIcons(REPORTERSTATUS.Stoped)
                If bolUpdateStatusLabel Then
                    Me.lblStatus.Text = "Access Reporter - Stopped"

                End If
            Case REPORTERSTATUS.Starting
                UpdateStatusOnButtonsIcons(REPORTERSTATUS.Blank)
                Me.lblStatus.Text = "Access Reporter - Starting"
            Case Else
                UpdateStatusOnButtonsIcons(REPORTERSTATUS.Stoped)
                Me.lblStatus.Text = "Access Reporter - N/A"

        End Select

    End Sub

    Private Sub UpdateStatus()
        UpdateStatus(True)
    End Sub

    ''' <summary>
    ''' Resets every start and stop control to disabled and unchecked, then enables only those that
    ''' make sense for the state. Stopped enables start, Started enables stop, Paused enables both,
    ''' and Blank leaves all disabled. Each icon is loaded from an embedded resource named after the
    ''' assembly followed by the icon file name.
    ''' </summary>
    Private Sub UpdateStatusOnButtonsIcons(ByVal Status As REPORTERSTATUS)
        Dim oldIcon As Icon = ntfyIc.Icon
        Me.cmdStart.Enabled = False
        Me.cmdStop.Enabled = False
        Me.lblStart.Enabled = False
        Me.lblStop.Enabled = False
        Me.TBMStart.Enabled = False
        Me.TBMStop.Enabled = False
        Me.TBMStart.Checked = False
        Me.TBMStop.Checked = False
        Me.MenuItemStart.Enabled = False
        Me.MenuItemStop.Enabled = False
        Me.MenuItemStart.Checked = False
        Me.MenuItemStop.Checked = False

        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        Select Case Status
            Case REPORTERSTATUS.Blank
                Dim myIcon As New Icon(myAssembly.GetManifestResourceStream(myAssembly.GetName().Name + ".CYVETOClear.ico"))
                ntfyIc.Icon = myIcon

            Case REPORTERSTATUS.Started
                Dim myIcon As New Icon(myAssembly.GetManifestResourceStream(myAssembly.GetName().Name + ".CYVETOPlay.ico"))
                ntfyIc.Icon = myIcon
                Me.TBMStart.Checked = True
                Me.MenuItemStart.Checked = True
                Me.cmdStop.Enabled = True
                Me.TBMStop.Enabled = True
                Me.MenuItemStop.Enabled = True
                Me.lblStop.Enabled = True

            Case REPORTERSTATUS.Paused
                Dim myIcon As New Icon(myAssembly.GetManifestResourceStream(myAssembly.GetName().Name + ".CYVETOPause.ico"))
                ntfyIc.Icon = myIcon

                Me.cmdStart.Enabled = True
                Me.TBMStart.Enabled = True
                Me.MenuItemStart.Enabled = True
                Me.lblStart.Enabled = True


                Me.cmdStop.Enabled = True
                Me.TBMStop.Enabled = True
                Me.MenuItemStop.Enabled = True
                Me.lblStop.Enabled = True

            Case REPORTERSTATUS.Stoped
                Dim myIcon As New Icon(myAssembly.GetManifestResourceStream(myAssembly.GetName().Name + ".CYVETOStop.ico"))
                ntfyIc.Icon = myIcon
                Me.TBMStop.Checked = True
                Me.MenuItemStop.Checked = True
                Me.cmdStart.Enabled = True
                Me.TBMStart.Enabled = True
                Me.MenuItemStart.Enabled = True
                Me.lblStart.Enabled = True

        End Select
        ' The icon shown before is released.
        If oldIcon IsNot Nothing Then oldIcon.Dispose()
    End Sub

    ''' <summary>
    ''' Every ServiceController here targets this machine by name, so the manager only controls the
    ''' local service.
    ''' </summary>
    Public Shared Function GetLocalMachine() As String
        Return System.Environment.MachineName
    End Function

    ''' <summary>
    ''' Runs an updater at a fixed install path when it exists. Otherwise it tells the user to use
    ''' the Start menu shortcut. The path is not taken from the actual install location.
    ''' </summary>
    Private Sub CheckForUpdate()
        Dim updateFileLoc As String = "C:\Program Files\CYVETO Access Reporter .Net For IIS\WiseUpdt.exe"

        If System.IO.File.Exists(updateFileLoc) Then
            System.Diagnostics.Process.Start(updateFileLoc)
        Else
            MessageBox.Show("Could not find the Wise update file. Please try to start from the link on your start menu.", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region


End Class
