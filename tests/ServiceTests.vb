Imports System.IO
Imports ReportObjects
Imports CallaLor
Imports ReportClient
Imports Xunit

''' <summary>
''' Binds the name "Service" to one ServiceFixture shared by the three test classes; xUnit does not
''' run a collection's tests in parallel and disposes the fixture after the last one.
''' </summary>
<CollectionDefinition("Service")>
Public Class ServiceCollection
    Implements ICollectionFixture(Of ServiceFixture)
End Class

''' <summary>
''' The service, started as the manager starts it, with a PostScript printer and four databases:
''' Sales and Small (memory limit 5 MB) valid, Off disabled, Gone without its database file.
''' </summary>
Public Class ServiceFixture
    Implements IDisposable

    Public ReadOnly Mail As New MailServer()
    Public ReadOnly Sales As ReportDatabase
    Public ReadOnly PostScriptFile As String
    Public ReadOnly StartStatus As String
    Public ReadOnly StartMessages As List(Of String)

    Public Sub New()
        ' Registration and the service's registration must be in place before StartServer runs.
        CYVETO.Registration2003.Registration.SetRegisteredForTest(True)
        RegisterService()
        PostScriptFile = Path.Combine(NewFolder("print"), "out.ps")
        Assert.Equal(0, RunTool("AddPrinter.exe", "PostScript Printer", PostScriptFile))
        ' The default printer is set to "Other" so the start test can show that starting made
        ' "PostScript Printer" the default.
        Dim recOther As New PrinterSettings.aht_tagDeviceRec()
        recOther.drDeviceName = "Other"
        Call New PrinterSettings().SetDefaultPrinter(recOther)
        Dim rs As New ReportSetting()
        ' The output file and printer are what PDF generation needs; the PDF test clears and
        ' restores the file.
        rs.PostScriptOutputFile = PostScriptFile
        rs.PostScriptPrinter = New PrinterSettings().GetPrinter("PostScript Printer")
        Sales = AddDatabase("Sales")
        Sales.SMTPServerIP = "127.0.0.1"
        Sales.SMTPEmailFrom = "server@localhost"
        Sales.SMTPEmailTo = "admin@localhost"
        Sales.SMTPErrorNotification = True
        ' Sales sends both error and reset notifications; the restart test waits for its reset
        ' mail.
        Sales.SMTPResetNotification = True
        rs.SetDatabase(Sales)
        Dim small As ReportDatabase = AddDatabase("Small")
        ' 5 MB is the smallest limit IsValid accepts, and the memory test shows Small's Access
        ' restarted after a report.
        small.KillSize = 5
        rs.SetDatabase(small)
        AddDatabase("Off", False)
        Dim gone As ReportDatabase = AddDatabase("Gone")
        gone.SMTPServerIP = "127.0.0.1"
        gone.SMTPEmailFrom = "server@localhost"
        gone.SMTPEmailTo = "admin@localhost"
        gone.SMTPErrorNotification = True
        rs.SetDatabase(gone)
        ' The file is deleted after the settings are saved, so the start fails to load Gone, logs
        ' it and sends an error mail.
        File.Delete(gone.ReportDatabaseFile)
        Using dialogs As New Dialogs()
            ' The status text and messages of the start are kept for the start test to check
            ' later.
            StartStatus = frmServerManager.StartServer()
            Pump(300)
            StartMessages = dialogs.Messages
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The service is stopped before the mail server goes, while notifications can still be
        ' delivered.
        frmServerManager.StopServer()
        Mail.Dispose()
    End Sub

End Class

<Collection("Service")>
Public Class ServiceTests

    Private mFixture As ServiceFixture
    Private rc As New ReportClient.ReportClient()

    Public Sub New(ByVal fixture As ServiceFixture)
        mFixture = fixture
    End Sub

    Private Function ErrorOf(ByVal action As Action) As String
        ' Returns the message of whatever exception the action throws and fails the test if none
        ' is thrown.
        Return Assert.ThrowsAny(Of Exception)(action).Message
    End Function

    <Fact()> Public Sub StartLoadsDatabasesAndReportsTheOneThatFailed()
        Assert.Equal("Access Reporter - Running", mFixture.StartStatus)
        Assert.Equal("PostScript Printer", New PrinterSettings().GetDefaultPrinter().drDeviceName)
        Assert.Contains(mFixture.StartMessages, Function(m) m.Contains("Please check your event viewer"))
        ' GetDatabaseID returns the process ID of the database's Access process.
        Assert.Equal("MSACCESS", Process.GetProcessById(rc.GetDatabaseID("Sales")).ProcessName)
        ' MONO_EVENTLOG_TYPE has the form "local:<folder>", so Substring(6) leaves the folder
        ' holding the event log files, which are read and joined into one string.
        Dim strLog As String = String.Join("", Directory.GetFiles(Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE").Substring(6), "*.log", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("Loaded " & mFixture.Sales.ReportDatabaseFile & " using Access version", strLog)
        Assert.Contains("The database 'Gone' could not be loaded", strLog)
        Assert.NotNull(mFixture.Mail.WaitFor("There was an error at"))
    End Sub

    <Theory()>
    <InlineData(ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatHTML, ".html", "<p>Where: Id=7</p>")>
    <InlineData(ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatRTF, ".rtf", "Where: Id=7\par")>
    <InlineData(ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatSNP, ".snp", "Where: Id=7")>
    <InlineData(ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatTXT, ".txt", "Open arguments: east")>
    <InlineData(ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatXLS, ".xls", "<Data ss:Type=""String"">Report: Invoices</Data>")>
    Public Sub ReportIsWrittenToTheOutputFolder(ByVal format As ReportClient.ReportClient.EnumReportFormat, ByVal strExtension As String, ByVal strContent As String)
        ' Every format uses the where clause "Id=7" and the open arguments "east"; each data row
        ' names the text the file must contain.
        Dim strFile As String = rc.GetReport("Sales", "Invoices", "Id=7", "east", format)
        ' Reports are named Report… in the database's output folder, with a backslash separator.
        Assert.StartsWith(mFixture.Sales.OutputPath & "\Report", strFile)
        Assert.EndsWith(strExtension, strFile)
        Assert.Contains(strContent, File.ReadAllText(strFile))
    End Sub

    <Fact()> Public Sub PdfIsMadeByGhostscriptAndByTheDistiller()
        Dim rs As New ReportSetting()
        Try
            For Each method As ReportSetting.PDFGenerationOptions In New ReportSetting.PDFGenerationOptions() {ReportSetting.PDFGenerationOptions.GhostScript, ReportSetting.PDFGenerationOptions.AdobeDistiller}
                rs.PDFGenerationMethod = method
                Dim strFile As String = rc.GetReport("Sales", "Invoices", "@Region='east'", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatPDF)
                Assert.EndsWith(".pdf", strFile)
                Assert.StartsWith("%PDF", File.ReadAllText(strFile))
                ' After each PDF is made, the intermediate PostScript file must be gone.
                Assert.False(File.Exists(mFixture.PostScriptFile))
            Next
            rs.PDFGenerationMethod = ReportSetting.PDFGenerationOptions.None
            ' Without a method, or with no PostScript output file, a PDF request fails with the
            ' same message.
            Assert.Contains("You must set up PDF settings", ErrorOf(Sub() rc.GetReport("Sales", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatPDF)))
            rs.PDFGenerationMethod = ReportSetting.PDFGenerationOptions.GhostScript
            rs.PostScriptOutputFile = ""
            Assert.Contains("You must set up PDF settings", ErrorOf(Sub() rc.GetReport("Sales", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatPDF)))
        Finally
            ' The fixture's settings come back even if an assertion failed.
            rs.PDFGenerationMethod = ReportSetting.PDFGenerationOptions.None
            rs.PostScriptOutputFile = mFixture.PostScriptFile
        End Try
    End Sub

    <Fact()> Public Sub DatabasesThatCannotServeGiveErrors()
        Assert.Contains("'Nowhere' does not exist", ErrorOf(Sub() rc.GetReport("Nowhere", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatTXT)))
        Assert.Contains("'Off' is not enabled", ErrorOf(Sub() rc.GetDatabaseID("Off")))
        ' The count of Access processes before the failed load must match the count a second
        ' later, so an Access that failed to load is not left running.
        Dim intAccess As Integer = Process.GetProcessesByName("MSACCESS").Length
        Assert.Contains("Error loading database in Microsoft Access", ErrorOf(Sub() rc.GetReport("Gone", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatTXT)))
        Pump(1000)
        Assert.Equal(intAccess, Process.GetProcessesByName("MSACCESS").Length)
    End Sub

    <Fact()> Public Sub AccessCanBeRestartedClosedAndDriven()
        Dim intFirst As Integer = rc.GetDatabaseID("Sales")
        rc.RestartAccess("Sales")
        Dim intSecond As Integer = rc.GetDatabaseID("Sales")
        Assert.NotEqual(intFirst, intSecond)
        ' A restart ends the old Access, starts one with a new ID, and sends Sales' reset mail.
        Assert.True(Ended(intFirst))
        Assert.NotNull(mFixture.Mail.WaitFor("The database 'Sales' Reset at"))

        ' The DoCmd object is used late-bound, so its calls are resolved at run time.
        Dim objDoCmd As Object = rc.GetAccessDoCmd("Sales")
        Dim strFile As String = Path.Combine(mFixture.Sales.OutputPath, "docmd.txt")
        objDoCmd.OpenReport("Orders", 2)
        objDoCmd.OutputTo(3, "", "MS-DOS Text (*.txt)", strFile)
        Assert.Contains("Report: Orders", File.ReadAllText(strFile))

        rc.CloseAccess("Sales")
        Assert.True(Ended(intSecond))
        ' A closed Access is started again on the next request, under a new ID.
        Assert.NotEqual(intSecond, rc.GetDatabaseID("Sales"))
    End Sub

    <Fact()> Public Sub AccessOverItsMemoryLimitIsRestartedAfterAReport()
        Dim intBefore As Integer = rc.GetDatabaseID("Small")
        rc.GetReport("Small", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatTXT)
        ' Small's Access goes over its 5 MB limit during the report, so it is replaced; Sales,
        ' without that limit, keeps the same process.
        Assert.NotEqual(intBefore, rc.GetDatabaseID("Small"))
        intBefore = rc.GetDatabaseID("Sales")
        rc.GetReport("Sales", "Invoices", "", "", ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatTXT)
        Assert.Equal(intBefore, rc.GetDatabaseID("Sales"))
    End Sub

End Class
