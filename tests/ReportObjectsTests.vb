Imports System.IO
Imports Microsoft.Win32
Imports ReportObjects
Imports Xunit

''' <summary>
''' The rules under the settings, and the service installer, which Mono's installutil does not run.
''' </summary>
<Collection("Service")>
Public Class ReportObjectsTests

    ''' <summary>
    ''' Taking the fixture makes xUnit build it first, so the service is registered and the
    ''' fixture's databases exist before these tests.
    ''' </summary>
    Public Sub New(ByVal fixture As ServiceFixture)
    End Sub

    <Fact()> Public Sub DatabaseSettingsRoundTripAndDelete()
        Dim db As ReportDatabase = AddDatabase("RoundTrip")
        db.URLPath = "http://localhost/reports"
        db.KillSize = 123
        db.SMTPResetNotification = True
        db.SMTPEmailTo = "admin@localhost"
        Dim rs As New ReportSetting()
        rs.SetDatabase(db)
        Assert.Contains("RoundTrip", rs.GetDatabases().Cast(Of String)())
        Dim stored As ReportDatabase = rs.GetDatabase("RoundTrip")
        ' Enabled and SMTPErrorNotification are not set here, so the comparison also checks what a
        ' stored database holds for unset properties.
        Assert.Equal(New Object() {db.ReportDatabaseFile, db.OutputPath, "http://localhost/reports", True, 123, False, True, "admin@localhost"},
            New Object() {stored.ReportDatabaseFile, stored.OutputPath, stored.URLPath, stored.Enabled, stored.KillSize, stored.SMTPErrorNotification, stored.SMTPResetNotification, stored.SMTPEmailTo})
        rs.DeleteDatabaseSettings("RoundTrip")
        Assert.DoesNotContain("RoundTrip", rs.GetDatabases().Cast(Of String)())
        ' After the delete, reading the database throws, and the message says it does not exist.
        Assert.Contains("does not exist", Assert.ThrowsAny(Of Exception)(Function() rs.GetDatabase("RoundTrip")).Message)
    End Sub

    <Fact()> Public Sub IsValidNeedsTheFileTheFolderAndFiveMegabytes()
        Dim db As ReportDatabase = AddDatabase("Rules")
        db.KillSize = 5
        Assert.True(db.IsValid())
        db.KillSize = 4
        Assert.False(db.IsValid())
        db.KillSize = 5
        db.OutputPath = Path.Combine(db.OutputPath, "missing")
        Assert.False(db.IsValid())
        ' A fresh "Rules" replaces the one with the bad folder, so the last check fails only on
        ' the deleted database file.
        db = AddDatabase("Rules")
        File.Delete(db.ReportDatabaseFile)
        Assert.False(db.IsValid())
        Call New ReportSetting().DeleteDatabaseSettings("Rules")
    End Sub

    <Fact()> Public Sub AutoStartupServiceIsTheServiceStartModeAndNeedsTheService()
        Dim rs As New ReportSetting()
        rs.AutoStartupService = True
        Assert.True(rs.AutoStartupService)
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & ServiceName)
            ' 2 is the automatic start mode in a service's registry Start value.
            Assert.Equal(2, key.GetValue("Start"))
        End Using
        rs.AutoStartupService = False
        Assert.False(rs.AutoStartupService)
        ' Without the service key both reading and setting fail; Finally registers the service
        ' again for the tests that follow.
        Registry.LocalMachine.DeleteSubKeyTree("SYSTEM\CurrentControlSet\Services\" & ServiceName)
        Try
            Assert.ThrowsAny(Of Exception)(Function() rs.AutoStartupService)
            Assert.ThrowsAny(Of Exception)(Sub() rs.AutoStartupService = True)
        Finally
            RegisterService()
        End Try
    End Sub

    <Fact()> Public Sub InstallerSetsUpTheServiceBeforeInstalling()
        Dim objInstaller As New ReportHost.Installer()
        ' Windows' Install raises BeforeInstall first; Mono's Install does nothing, so it is raised here.
        GetType(Configuration.Install.Installer).GetMethod("OnBeforeInstall", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objInstaller, New Object() {New Hashtable()})
        ' The installer must hold exactly one ServiceInstaller and one ServiceProcessInstaller,
        ' set up by BeforeInstall.
        Dim objService As ServiceProcess.ServiceInstaller = objInstaller.Installers.OfType(Of ServiceProcess.ServiceInstaller)().Single()
        Assert.Equal(ServiceName, objService.ServiceName)
        Assert.Equal(ServiceProcess.ServiceStartMode.Automatic, objService.StartType)
        Assert.Equal(ServiceProcess.ServiceAccount.LocalSystem, objInstaller.Installers.OfType(Of ServiceProcess.ServiceProcessInstaller)().Single().Account)
    End Sub

End Class
