Imports System
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters
Imports System.Configuration
Imports System.Configuration.Install
Imports ReportObjects

''' <summary>
''' Registers this class with the installer tool; the account, start mode and name are applied in
''' the Before handlers below rather than in the constructor.
''' </summary>
<RunInstaller(True)> Public Class Installer
    Inherits System.Configuration.Install.Installer

    Private mServiceInstaller As ServiceInstaller
    Private mProcessInstaller As ServiceProcessInstaller

    Public Sub New()
        MyBase.New()

        ' Only creates the two installers; their settings are filled in later by InitInstaller.
        mServiceInstaller = New ServiceInstaller
        mProcessInstaller = New ServiceProcessInstaller
    End Sub

    ''' <summary>
    ''' Runs the service as LocalSystem and starts it automatically. It uses the same service name
    ''' that ReportService assigns to itself, so the installed entry matches the running service.
    ''' </summary>
    Private Sub InitInstaller()
        mProcessInstaller.Account = ServiceAccount.LocalSystem
        mServiceInstaller.StartType = ServiceStartMode.Automatic
        mServiceInstaller.ServiceName = "CYVETO Access Reporter For IIS"

        Me.Installers.Add(mServiceInstaller)
        Me.Installers.Add(mProcessInstaller)
    End Sub

    ''' <summary>
    ''' Each install phase configures and adds the installers just before the base class acts on
    ''' them.
    ''' </summary>
    Private Sub Installer_BeforeInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.BeforeInstall
        InitInstaller()
    End Sub

    Private Sub Installer_BeforeUninstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.BeforeUninstall
        InitInstaller()
    End Sub

    Private Sub Installer_BeforeRollback(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.BeforeRollback
        InitInstaller()
    End Sub
End Class

Public Class ReportService
    Inherits System.ServiceProcess.ServiceBase

#Region " Component Designer generated code "

    'Required by the Component Designer 
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer. 
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call 

    End Sub

    'UserService overrides dispose to clean up the component list. 
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process 
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one user Service may run within the same process. To 
        ' add another service to this process, change the following line to
        ' create a second service object and pass it to the ServiceBase.Run method. 
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New ReportService}

        ' Run hands the process to the service control manager and blocks until the service stops.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' Required by the Component Designer 
    Friend WithEvents tmrStartup As System.Windows.Forms.Timer 'NOTE: The following procedure is required by the Component Designer 
    'It can be modified using the Component Designer. Do not modify it 
    'using the code editor. 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrStartup = New System.Windows.Forms.Timer(Me.components)
        '
        'tmrStartup
        '
        Me.tmrStartup.Interval = 1000
        '
        'Service1
        '
        Me.ServiceName = "CYVETO Access Reporter For IIS"
    End Sub

#End Region

    ''' <summary>
    ''' Kept so that OnStop can unregister the same channel instance that OnStart registered.
    ''' </summary>
    Private mTcp As TcpChannel

    ''' <summary>
    ''' Startup follows this order: set the default printer, open the local TCP channel, publish
    ''' ReportServer on it, then load the databases through that endpoint. The last step needs the
    ''' two remoting steps before it.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim drDevice As PrinterSettings.aht_tagDeviceRec
        Dim objReportSetting As New ReportSetting

        Try
            ' If reading the setting throws, drDevice keeps its default value, so the name check
            ' below takes the not-set-up branch.
            drDevice = objReportSetting.PostScriptPrinter
        Catch NothingFound As Exception
            Dim strMsg As String = "The Default printer has not been configured."
            LogMessage(strMsg & " - " & NothingFound.Message, EventLogEntryType.Warning)
        End Try

        ' Len gives 0 for an empty or Nothing name, so a missing printer is logged as a warning
        ' and startup continues.
        If Len(drDevice.drDeviceName) > 0 Then
            Dim objPrinterSetup As New PrinterSettings
            Try
                objPrinterSetup.SetDefaultPrinter(drDevice)
            Catch ComEr As Exception
                LogMessage("Could not set the default printer - " & ComEr.Message, EventLogEntryType.Warning)
            End Try
        Else
            LogMessage("Could not set the default printer because it has not been setup", EventLogEntryType.Warning)
        End If

        Try
            'Launch Tcp Channel
            Dim channelProperties As New System.Collections.Hashtable
            channelProperties("port") = 7985
            ' Only connections from this machine are accepted on the channel.
            channelProperties("rejectRemoteRequests") = True
            mTcp = New TcpChannel(channelProperties, Nothing, Nothing)
            'Register the Tcp Channel
            ChannelServices.RegisterChannel(mTcp)
        Catch tcpEx As Exception
            ' End stops the whole process, since without the channel the report server cannot be
            ' reached.
            LogMessage("Failed to register tcp channel - " & Err.Description, EventLogEntryType.Error)
            End
        End Try

        Try
            'Set as Well Known Service
            RemotingConfiguration.RegisterWellKnownServiceType(GetType(ReportServer), "ReportServer", WellKnownObjectMode.Singleton)
        Catch remEx As RemotingException
            LogMessage("Failed to register well known service type - " & Err.Description, EventLogEntryType.Error)
            End
        Catch AllEx As Exception
            ' Any other exception is logged and startup goes on to the database load.
            LogMessage("There was an error loading the databases - " & Err.Description, EventLogEntryType.Error)
        End Try

        ' Called directly, so the databases are loaded during OnStart rather than waiting for a
        ' timer tick.
        tmrStartup_Tick(Nothing, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnStop()
        Try
            'Shutdown access
            Dim objectServer As ReportObjects.ReportServer = Activator.GetObject(GetType(ReportObjects.ReportServer), "tcp://localhost:7985/ReportServer")
            objectServer.ShutDownAllAccessDatabases()
        Catch ShutDownEx As Exception
            LogMessage("Failed to shut down the databases - " & ShutDownEx.Message, EventLogEntryType.Error)
        End Try

        Try
            'Unregister tcp channel
            ChannelServices.UnregisterChannel(mTcp)
        Catch tcpEx As Exception
            LogMessage("Failed to unregister tcp channel - " & Err.Description, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shorthand that logs at Information level.
    ''' </summary>
    Public Shared Sub LogMessage(ByVal strMessage As String)
        LogMessage(strMessage, EventLogEntryType.Information)
    End Sub

    Public Shared Sub LogMessage(ByVal strMessage As String, ByVal EventLogEntryType As EventLogEntryType)
        Using log As New System.Diagnostics.EventLog
            ' The source name matches the service name. Each call opens and disposes its own
            ' EventLog.
            log.Source = "CYVETO Access Reporter For IIS"
            log.WriteEntry(strMessage, EventLogEntryType)
        End Using
    End Sub

    Private Sub tmrStartup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStartup.Tick

        ' Disabled first so the load runs only once, even if the timer was running.
        tmrStartup.Enabled = False
        Dim objRS As New ReportSetting
        Dim colList As ArrayList
        Try
            ' If the list cannot be read, nothing is loaded and the method exits.
            colList = objRS.GetDatabases
        Catch NothingFound As Exception
            LogMessage("There was an error getting a list of the databases - " & Err.Description, EventLogEntryType.Error)
            Exit Sub
        End Try

        Dim objectServer As ReportObjects.ReportServer

        Try
            ' GetObject only builds a proxy and does not contact the server, so a connection
            ' failure shows up on the first call in the loop.
            objectServer = Activator.GetObject(GetType(ReportObjects.ReportServer), "tcp://localhost:7985/ReportServer")
        Catch GetAccessEx As Exception
            LogMessage("There was an error contacting the report server. please Re-Start the service - " & Err.Description, EventLogEntryType.Error)
        End Try

        'Load ALL databases
        Dim index As Integer = 0
        ' Makes one GetReportCount call per database name; for example, three names give three
        ' calls. The returned count is discarded, because the call is made to get the server to
        ' load each database.
        For index = 0 To colList.Count - 1
            ' An error for one database is swallowed so the remaining databases are still loaded.
            Try
                objectServer.GetReportCount(Convert.ToString(colList.Item(index)))
            Catch
            End Try
        Next
    End Sub
End Class
