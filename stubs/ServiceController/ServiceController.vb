' Stand-in for the Windows Service Control Manager's System.ServiceProcess.ServiceController, which
' Mono leaves unimplemented on Linux. Services are kept where Windows keeps them, under
' HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\<name> (DisplayName, ImagePath, Start).
' Start runs ImagePath under mono-service, whose lock file (/tmp/<program>.lock) holds the process
' id; the service is running once that process catches SIGTERM, which mono-service sets up after
' OnStart. Stop sends SIGTERM, so that OnStop runs, and waits for the process to end.
' Run as a program, "create <name> <program>" registers a service, as Windows' sc create does.
Imports System.IO
Imports Microsoft.Win32

Public Enum ServiceControllerStatus
    Stopped = 1
    StartPending = 2
    StopPending = 3
    Running = 4
    ContinuePending = 5
    PausePending = 6
    Paused = 7
End Enum

Public Class ServiceController

    Private Const ServicesKey As String = "SYSTEM\CurrentControlSet\Services"
    Private Const SIGTERM As Integer = 15
    Private Const SIGUSR1 As Integer = 10
    Private Const SIGUSR2 As Integer = 12

    Private Declare Function kill Lib "libc" (ByVal pid As Integer, ByVal sig As Integer) As Integer

    Private mstrMachineName As String = "."
    Private mstrDisplayName As String = ""
    Private mStatus As Nullable(Of ServiceControllerStatus)

    Shared Function Main(ByVal args() As String) As Integer
        If args.Length <> 3 OrElse args(0) <> "create" Then
            Console.Error.WriteLine("usage: ServiceController.exe create <service name> <service program>")
            Return 1
        End If
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ServicesKey & "\" & args(1))
            key.SetValue("DisplayName", args(1))
            key.SetValue("ImagePath", Path.GetFullPath(args(2)))
            If key.GetValue("Start") Is Nothing Then key.SetValue("Start", 3)
            key.Flush()
        End Using
        Return 0
    End Function

    Public Property MachineName() As String
        Get
            Return mstrMachineName
        End Get
        Set(ByVal Value As String)
            mstrMachineName = Value
            Refresh()
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return mstrDisplayName
        End Get
        Set(ByVal Value As String)
            mstrDisplayName = Value
            Refresh()
        End Set
    End Property

    Public ReadOnly Property Status() As ServiceControllerStatus
        Get
            If Not mStatus.HasValue Then mStatus = ReadStatus()
            Return mStatus.Value
        End Get
    End Property

    Public ReadOnly Property CanStop() As Boolean
        Get
            ' CanStop is true exactly when Status is Running; in .NET it comes from the controls
            ' the service says it accepts.
            Return Status = ServiceControllerStatus.Running
        End Get
    End Property

    Public Sub Refresh()
        mStatus = Nothing
    End Sub

    ''' <summary>
    ''' Unlike .NET's Start, which returns once the start request is sent, this waits up to ten
    ''' seconds for the mono-service process to appear.
    ''' </summary>
    Public Sub Start()
        If ProcessId() <> 0 Then Throw New InvalidOperationException("An instance of the service is already running.")
        Dim strProgram As String = ImagePath()
        File.Delete(LockFile(strProgram))
        Dim info As New ProcessStartInfo("mono-service", "-l:""" & LockFile(strProgram) & """ -d:""" & Path.GetDirectoryName(strProgram) & """ """ & strProgram & """")
        info.UseShellExecute = False
        Process.Start(info)
        Dim dtStart As DateTime = DateTime.Now
        Do While ProcessId() = 0 AndAlso dtStart.AddSeconds(10) > DateTime.Now
            Threading.Thread.Sleep(100)
        Loop
        Refresh()
    End Sub

    ''' <summary>
    ''' Unlike .NET's Stop, which returns once the stop request is sent, this waits up to a minute
    ''' for the process to end.
    ''' </summary>
    Public Sub [Stop]()
        Dim intPid As Integer = ProcessId()
        If intPid = 0 Then Throw New InvalidOperationException("The service has not been started.")
        kill(intPid, SIGTERM)
        Dim dtStart As DateTime = DateTime.Now
        Do While ProcessId() <> 0 AndAlso dtStart.AddSeconds(60) > DateTime.Now
            Threading.Thread.Sleep(100)
        Loop
        Refresh()
    End Sub

    ''' <summary>
    ''' Pause and Continue send their signal without checking Status, where .NET throws
    ''' InvalidOperationException for a service that cannot take the control.
    ''' </summary>
    Public Sub Pause()
        kill(ProcessId(), SIGUSR1)
    End Sub

    Public Sub [Continue]()
        kill(ProcessId(), SIGUSR2)
    End Sub

    Private Function ReadStatus() As ServiceControllerStatus
        Dim intPid As Integer = ProcessId()
        If intPid = 0 Then Return ServiceControllerStatus.Stopped
        ' SigCgt in /proc/<pid>/status is the mask of signals the process catches, in hex.
        For Each strLine As String In File.ReadAllLines("/proc/" & intPid & "/status")
            If strLine.StartsWith("SigCgt:") AndAlso (Convert.ToUInt64(strLine.Substring(7).Trim(), 16) And (1UL << (SIGTERM - 1))) <> 0 Then
                Return ServiceControllerStatus.Running
            End If
        Next
        Return ServiceControllerStatus.StartPending
    End Function

    ' The id of the service's live mono-service process, or 0.
    Private Function ProcessId() As Integer
        Dim strLock As String = LockFile(ImagePath())
        Try
            Dim intPid As Integer = Convert.ToInt32(File.ReadAllText(strLock).Trim())
            If Not Process.GetProcessById(intPid).HasExited Then Return intPid
        Catch
        End Try
        Return 0
    End Function

    Private Shared Function LockFile(ByVal strProgram As String) As String
        Return "/tmp/" & Path.GetFileName(strProgram) & ".lock"
    End Function

    ' The service whose name or display name is DisplayName on this machine.
    Private Function ImagePath() As String
        If mstrMachineName <> "." AndAlso String.Compare(mstrMachineName, Environment.MachineName, True) <> 0 Then
            Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & mstrMachineName & "'.")
        End If
        Using services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServicesKey)
            If services IsNot Nothing Then
                For Each strName As String In services.GetSubKeyNames()
                    Using key As RegistryKey = services.OpenSubKey(strName)
                        If String.Compare(strName, mstrDisplayName, True) = 0 OrElse String.Compare(Convert.ToString(key.GetValue("DisplayName", "")), mstrDisplayName, True) = 0 Then
                            Return Convert.ToString(key.GetValue("ImagePath", ""))
                        End If
                    End Using
                Next
            End If
        End Using
        Throw New InvalidOperationException("Service " & mstrDisplayName & " was not found on computer '" & mstrMachineName & "'.")
    End Function

End Class
