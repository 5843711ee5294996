' Drives a hidden, late-bound Microsoft Access instance to render named reports into files in an
' output folder. Reports are written either by Access's own OutputTo export or, for PDF, by
' printing to a PostScript file that a PDFDistiller then converts. The constructor starts Access
' and opens the .adp or .mdb database. Each CreateReport call runs under a lock on the type: it
' builds a target path, opens the report, writes the file, bumps the report counter and restarts
' Access when its working set exceeds the configured kill size. A CheckerManager runs its checkers
' only during Access start-up and report opening, and its error event fills a message that
' OpenReport rethrows; shutdown closes Access through its object model and then kills the process
' recorded at start-up.
Imports System.Threading

''' <summary>
''' Generates the access report
''' </summary>
Friend Class ReportGenerator

    ''' <summary>
    ''' Checkers added here run only between the StartChecker and StopChecker calls in StartAccess
    ''' and OpenReport; the WithEvents binding routes their actioned and error events to the two
    ''' handlers at the end of the class.
    ''' </summary>
    Private WithEvents Checker As CheckerManager = New CheckerManager

    ''' <summary>
    ''' Access object-model enumeration values, passed as plain numbers because Access is reached
    ''' through late binding on an Object.
    ''' </summary>
    Private Const acQuitSaveNone As Short = 2
    Private Const acOutputReport As Short = 3
    Private Const acViewNormal As Short = 0
    Private Const acViewDesign As Short = 1
    Private Const acViewPreview As Short = 2
    Private Const acReport As Short = 3
    Private Const acSaveNo As Short = 2
    Private Const acWindowNormal As Short = 0

    ''' <summary>
    ''' Late-bound Access.Application created by StartAccess and set to Nothing by KillAccess, so
    ''' every member call made through it is resolved at run time.
    ''' </summary>
    Private Access As Object
    ''' <summary>
    ''' Filled by Checker_CheckerManagerError while a report opens; OpenReport clears it before
    ''' opening and, if it is non-empty when an exception occurs, throws it in place of the original
    ''' message.
    ''' </summary>
    Private mVBError As String = ""

    Private mstrDatabaseName As String
    Private mstrDatabasePath As String
    Private mstrOutputPath As String
    ''' <summary>
    ''' Used in generated file names and incremented after each successful report; wraps back to 1
    ''' on overflow.
    ''' </summary>
    Private mintReportCount As Integer
    Private mintProcessID As Integer = -1

    Property DatabaseName() As String
        Get
            Return mstrDatabaseName
        End Get
        Set(ByVal Value As String)
            mstrDatabaseName = Value
        End Set
    End Property

    Property DatabasePath() As String
        Get
            Return mstrDatabasePath
        End Get
        Set(ByVal Value As String)
            mstrDatabasePath = Value
        End Set
    End Property

    Property OutputPath() As String
        Get
            Return mstrOutputPath
        End Get
        Set(ByVal Value As String)
            mstrOutputPath = Value
        End Set
    End Property

    Property ReportCount() As Integer
        Get
            Return mintReportCount
        End Get
        Set(ByVal Value As Integer)
            mintReportCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 until StartAccess identifies the new MSACCESS process; KillAccess uses it to end
    ''' that process.
    ''' </summary>
    ReadOnly Property ProcessID() As Integer
        Get
            Return mintProcessID
        End Get
    End Property

    '// Constructor for ReportGenerator class
    Sub New(ByVal strDatabaseName As String, ByVal strDatabasePath As String, ByVal strOutputPath As String)
        ' The fields must be set before StartAccess, which reads DatabasePath to choose how to
        ' open the file, while SendErrorEmail reads DatabaseName; any start-up failure propagates
        ' out of the constructor.
        DatabaseName = strDatabaseName
        DatabasePath = strDatabasePath
        OutputPath = strOutputPath

        StartAccess()
    End Sub

    '// This function creates a report and converts the report into a file format
    Public Function CreateReport(ByVal strReportName As String, ByVal strFilter As String, ByVal strReportArgs As String, ByVal enmReportFormat As Report.EnumReportFormat, Optional ByVal strFileName As String = Nothing) As Report
        ' Locking on the type rather than the instance lets only one report be produced at a time
        ' across every generator in the process.
        SyncLock GetType(ReportGenerator)
            Dim myReport As New Report
            ' Any existing file at the target is removed first so that WaitTillFileCompletes
            ' cannot succeed on a stale file.
            Dim strReportPath As String = GetFilePath(strFileName, enmReportFormat)

            DeleteFile(strReportPath)

            If enmReportFormat = Report.EnumReportFormat.cyvetoReportFormatPDF Then
                Dim myReportSett As New ReportSetting
                Dim strTempPostScriptFileName As String = myReportSett.PostScriptOutputFile

                ' PDF output needs both a generation method and a PostScript file name from the
                ' settings.
                If myReportSett.PDFGenerationMethod = ReportSetting.PDFGenerationOptions.None _
                    Or myReportSett.PostScriptOutputFile.ToString = "" Then
                    Throw New Exception("You must set up PDF settings before you can generate PDF reports")
                End If
                ' A file left by a run that failed after printing is removed, so the wait below
                ' only takes this print's file.
                DeleteFile(strTempPostScriptFileName)

                Try
                    Application.DoEvents()
                    ' Passing True opens the report in normal view, which sends it to the printer;
                    ' the PostScript file named in the settings is expected to receive that print.
                    OpenReport(strReportName, strFilter, strReportArgs, True)
                    Application.DoEvents()
                Catch ex As Exception
                    SendErrorEmail(ex.Message, "Error")
                    Throw New Exception("There was an error creating the report" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, ex)
                End Try

                '// Generate the Distiller File
                '// Close the Report in Access
                Try
                    ' Don't save the report
                    Access.DoCmd.Close(acReport, strReportName, acSaveNo)

                Catch ex As Exception
                    Dim strMsg As String = "There was a problem closing the access report"
                    Throw New Exception(strMsg, ex)
                End Try

                ' Polls until the PostScript file exists and can be opened for writing, up to 60
                ' seconds, before converting it, and then waits the same way for the PDF.
                WaitTillFileCompletes(strTempPostScriptFileName, 60)
                Dim objPDFDist As New PDFDistiller
                objPDFDist.FileToPDF(strTempPostScriptFileName, strReportPath, myReportSett.PDFGenerationMethod)
                objPDFDist = Nothing
                WaitTillFileCompletes(strReportPath, 60)
                DeleteFile(strTempPostScriptFileName)
            Else
                '// Generate a text based report
                '// Convert the Access Report into a File Format

                Try
                    OpenReport(strReportName, strFilter, strReportArgs)
                    '// Tell access to save the word being generated
                    Access.DoCmd.OutputTo(acOutputReport, String.Empty, Report.GetReportFormatName(enmReportFormat), strReportPath)
                    Access.DoCmd.Close()
                Catch ex As Exception
                    SendErrorEmail(ex.Message, "Error")
                    Throw New Exception("There was an error creating the report" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, ex)
                End Try
            End If

            ' Reached only after success, since every failure above throws out of the lock.
            IncrementReportCount()
            '// Closes the database if it goes over the maxium allowed memory
            CleanUpAccess()

            ' Callers get the written path together with the format, report name and where clause
            ' used.
            With myReport
                .FileName = strReportPath
                .ReportFormat = enmReportFormat
                .ReportName = strReportName
                .WhereClause = strFilter
            End With

            Return myReport
        End SyncLock
    End Function

    ''' <summary>
    ''' Exposes the live DoCmd object of the current Access instance; reading it after CloseAccess
    ''' fails because Access is then Nothing.
    ''' </summary>
    Public ReadOnly Property DoCmd() As Object
        Get
            Return Access.DoCmd
        End Get
    End Property

    ''' <summary>
    ''' Also sends a Reset notification, with empty detail text, when the database settings enable
    ''' it.
    ''' </summary>
    Public Sub RestartAccess()
        KillAccess()
        StartAccess()
        SendErrorEmail("", "Reset")
    End Sub

    Public Sub CloseAccess()
        KillAccess()
    End Sub

    ''' <summary>
    ''' Converts the Access working set from bytes to megabytes, rounded to an integer; for example
    ''' 314,572,800 bytes gives 300, which restarts Access if the database's KillSize is 250. If the
    ''' process cannot be read, the size stays 0 and no restart happens for any non-negative
    ''' KillSize.
    ''' </summary>
    Public Sub CleanUpAccess()
        Dim intProgramSizeMB As Integer = 0

        Try
            Dim myProcess As Process = Process.GetProcessById(mintProcessID)
            intProgramSizeMB = myProcess.WorkingSet / 1048576
        Catch
            '// Try doing this later.
        End Try

        Dim myReportSetting As New ReportSetting
        Dim myReportDatabase As ReportDatabase = myReportSetting.GetDatabase(mstrDatabaseName)

        '// Closes the database if it goes over the maxium allowed memory
        If intProgramSizeMB > myReportDatabase.KillSize Then
            RestartAccess()
        End If
    End Sub

    '------------------------------------------------------------
    '-- Private Functions
    '------------------------------------------------------------

    Private Function GetFilePath(ByVal strFileName As String, ByVal enmReportFormat As Report.EnumReportFormat) As String
        ' With no file name the path is OutputPath\Report followed by the current ReportCount, 20
        ' random capital letters and the format's extension. With a name, the combined path is
        ' resolved and must still start with the resolved output folder, so a name such as
        ' ..\other is rejected with ArgumentException.
        If strFileName Is Nothing Then
            strFileName = String.Empty
        End If
        '// Work out file path
        If strFileName.ToString = String.Empty Then
            Return OutputPath & "\Report" & ReportCount.ToString & GetRandomString() & GetFileExtension(enmReportFormat)
        Else
            Dim strBasePath As String = System.IO.Path.GetFullPath(OutputPath & "\")
            Dim strFilePath As String = OutputPath & "\" & strFileName & GetFileExtension(enmReportFormat)
            If Not System.IO.Path.GetFullPath(strFilePath).StartsWith(strBasePath, StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("The report file name must refer to a file inside the output folder.", "strFileName")
            End If
            Return strFilePath
        End If
    End Function

    ''' <summary>
    ''' When strFilter starts with @, the whole string, @ included, is assigned to the report's
    ''' InputParameters in design view instead of being used as a where clause. To print, that view
    ''' is closed and the method calls itself with an empty filter, which takes the other branch in
    ''' normal view. Otherwise the report opens in preview for export, or in normal view, which
    ''' prints, when bolNeedToPrint is set.
    ''' </summary>
    Private Sub OpenReport(ByVal strReportName As String, ByVal strFilter As String, ByVal strReportArgs As String, Optional ByVal bolNeedToPrint As Boolean = False)
        Dim enumViewType As Short
        Try
            '// Checkers
            Checker.Add(New CheckerVBError)
            Checker.StartChecker()
            mVBError = ""

            If Mid(strFilter, 1, 1) = "@" Then
                Access.DoCmd.OpenReport(strReportName, acViewDesign)
                Dim objReportDefinition As Object = Access.CurrentProject.AllReports.Application.Reports(strReportName)
                objReportDefinition.InputParameters = strFilter
                objReportDefinition = Nothing
                If bolNeedToPrint Then
                    ' Close the report and the print cannot happen fast enough for the next opening of the report
                    Access.DoCmd.Close()
                    '// Open again so it doubles up as the designer
                    OpenReport(strReportName, "", "", True)
                End If
            Else
                '// Open report in preview view
                enumViewType = acViewPreview
                If bolNeedToPrint Then enumViewType = acViewNormal
                ' If the late-bound call rejects the six-argument form, the call is repeated with
                ' only the name, view and where clause, dropping the window mode and OpenArgs.
                Try
                    Access.DoCmd.OpenReport(strReportName, enumViewType, , strFilter, acWindowNormal, strReportArgs)
                Catch ex As System.Reflection.TargetParameterCountException
                    Access.DoCmd.OpenReport(strReportName, enumViewType, , strFilter)
                End Try
            End If

        Catch ex As Exception
            ' An error captured by a checker during opening takes priority over the Access
            ' exception.
            If mVBError.Length > 0 Then Throw New Exception(Me.mVBError)
            '// Deal with any errors
            If ex.Message = "Microsoft Access can't find the object '|.'" Or ex.Message = "Microsoft Office Access can't find the object '|.'" Then
                Dim strMsg As String = "Could not connect to the backend database." & ControlChars.NewLine
                strMsg &= "This can happen if the connection string is not valid. " & ControlChars.NewLine
                strMsg &= "1) Try opening up the mdb and check it runs as a first check. " & ControlChars.NewLine
                strMsg &= "2) If you are using an ADP check you are not using Integrated Security"
                Throw New Exception(strMsg, ex)
            Else
                Throw ex
            End If
        Finally
            '// Checkers
            Checker.StopChecker()
            Checker.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match on the last four characters, so .ADP or .MDB falls through to
    ''' "Unknown file type." in StartAccess.
    ''' </summary>
    Private Function IsADP(ByVal strFileName As String) As Boolean
        Return Right(strFileName, 4) = ".adp"
    End Function

    Private Function IsMDB(ByVal strFileName As String) As Boolean
        Return Right(strFileName, 4) = ".mdb"
    End Function

    ''' <summary>
    ''' Reseeds from the current tick count on each call, then builds 20 characters; Rnd()*25+65
    ''' lies between 65 and 90 and is rounded into a Short, giving A to Z.
    ''' </summary>
    Private Function GetRandomString() As String
        Dim intChar, intLoop As Short
        Randomize(DateTime.Now.Ticks)
        Dim strRandomString As String = Nothing
        For intLoop = 1 To 20
            intChar = Rnd() * 25 + 65     '// Make the string of any characters from A-Z
            strRandomString &= Chr(intChar)
        Next

        Return strRandomString

    End Function

    ''' <summary>
    ''' Takes the text from the last dot in the format name and leaves off its final character; for
    ''' a name ending in "(*.rtf)" the result is ".rtf", without the closing bracket.
    ''' </summary>
    Private Function GetFileExtension(ByVal enmReportFormat As Report.EnumReportFormat) As String
        Dim strReportName As String = Report.GetReportFormatName(enmReportFormat)
        Dim intExtensionStart As Int16 = InStrRev(strReportName, ".")
        Dim intExtensionLength As Int16 = Len(strReportName) - intExtensionStart
        Return Mid(strReportName, intExtensionStart, intExtensionLength)
    End Function

    ''' <summary>
    ''' An empty path is skipped, and a missing file is not an error.
    ''' </summary>
    Private Sub DeleteFile(ByVal strFile As String)
        If strFile.ToString = String.Empty Then Exit Sub
        If System.IO.File.Exists(strFile) Then
            System.IO.File.Delete(strFile)
        End If
    End Sub

    ''' <summary>
    ''' Ready means the file exists and can be opened for write access, which fails while another
    ''' process still holds it; a missing file returns False through the function's default value.
    ''' </summary>
    Public Function IsFileReady(ByVal strFileName As String) As Boolean
        If System.IO.File.Exists(strFileName) Then
            Try
                '// See if the file is being used or not-yet-released by another writer or by the OS,
                '//    such as after being copied, before the copy is closed.
                Dim f As System.IO.FileStream = System.IO.File.Open(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Write)
                f.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Polls every 100 ms; with the default of 60 seconds, a file that never appears or stays
    ''' locked causes a throw after about a minute.
    ''' </summary>
    Public Sub WaitTillFileCompletes(ByVal strFileName As String, Optional ByVal intTimeOutSeconds As Integer = 60)
        Dim dtStartTime As DateTime = DateTime.Now
        Do While IsFileReady(strFileName) = False
            If dtStartTime.AddSeconds(intTimeOutSeconds) < DateTime.Now Then
                Throw New Exception("The Server timed out waiting for the file to complete")
            End If
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' In Visual Basic an OverflowException sets Err.Number to 6, so ReportCount wraps to 1 after
    ''' Integer.MaxValue instead of failing the report.
    ''' </summary>
    Private Sub IncrementReportCount()
        Try
            ReportCount = ReportCount + 1
        Catch ex As Exception
            Select Case Err.Number
                Case 6 'overflow
                    ReportCount = 1
                Case Else
                    Throw New Exception("Error incrementing IncrementReportCount().", ex)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Takes a list of running MSACCESS processes before CreateObject and another afterwards, and
    ''' records the first process missing from the earlier list as this instance's ID. The three
    ''' checkers run through the whole start-up, including opening the database, and are stopped and
    ''' cleared in Finally whether start-up succeeds or fails; parentHwnd gives them the main Access
    ''' window handle.
    ''' </summary>
    Private Sub StartAccess()
        Try
            Try
                Dim SystemProcs As Process() = Process.GetProcessesByName("MSACCESS")

                Checker.Add(New CheckerRunFirstTime)
                Checker.Add(New CheckerSafeShutdown)
                Checker.Add(New CheckerSecurity)

                Checker.StartChecker()

                Access = CreateObject("Access.Application")

                Checker.parentHwnd = New IntPtr(Convert.ToInt32(Access.hWndAccessApp))

                ' Sleep for a second and a half, give Access a chance to load
                System.Threading.Thread.Sleep(1500)

                ' Access is hidden only after the 1.5 second wait.
                Access.Visible = False

                'Get the process id of the new instance of Access
                Dim newSystemProcs As Process() = Process.GetProcessesByName("MSACCESS")
                For Each Process As Process In newSystemProcs
                    Dim FoundProcess As Boolean = False
                    For Each CheckProcess As Process In SystemProcs
                        If CheckProcess.Id = Process.Id Then
                            FoundProcess = True
                            Exit For
                        End If
                    Next
                    If Not FoundProcess Then
                        mintProcessID = Process.Id
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Dim strError = "Error loading an instance of Microsoft Access" & ControlChars.NewLine & _
                               "Please make sure Microsoft Access is installed and working." & ControlChars.NewLine & _
                               ControlChars.NewLine & ex.Message
                SendErrorEmail(strError, "Error")
                Throw New Exception(strError, ex)
            End Try

            Try
                ' ADP files are opened as Access projects and MDB files as databases; the False
                ' argument opens them non-exclusively.
                If IsADP(DatabasePath) Then
                    Access.OpenAccessProject(DatabasePath, False)
                ElseIf IsMDB(DatabasePath) Then
                    Access.OpenCurrentDatabase(DatabasePath, False)
                Else
                    Throw New Exception("Unknown file type.")
                End If
            Catch ex As Exception
                Dim strError As String = "Error loading database in Microsoft Access"
                SendErrorEmail(strError, "Error")
                ' No generator is made to close this Access later, so it is closed now.
                KillAccess()
                Throw New Exception(strError, ex)
            End Try
        Finally
            '// Checkers
            Checker.StopChecker()
            Checker.Clear()
        End Try

        Try
            ' A logging failure is ignored so it cannot undo a successful start.
            ReportServer.LogMessage("Loaded " & DatabasePath & " using Access version " & Access.Version.ToString)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each shutdown step has its own empty Catch, so one failure does not skip the steps after it;
    ''' the final Kill by ProcessID ends the process even when Quit left it running. If ProcessID is
    ''' -1 or the process is already gone, GetProcessById throws and this is ignored.
    ''' </summary>
    Private Sub KillAccess()
        '// If adp, close project and connection
        If IsADP(DatabasePath) Then
            Try
                If Convert.ToBoolean(Access.CurrentProject.IsConnected) Then
                    Access.CurrentProject.CloseConnection()
                End If
            Catch
            End Try
            '// If mdb then just close database
        ElseIf IsMDB(DatabasePath) Then
            Try
                Access.CurrentDb.Close()
            Catch
            End Try
        End If

        '// In both cases closes current database
        Try
            Access.CloseCurrentDatabase()
        Catch
        End Try

        Try
            '// Close Access
            Access.Quit(acQuitSaveNone)
        Catch
        End Try

        Access = Nothing
        '// Kill Access from windows
        Dim myProcess As Process
        Try
            myProcess = Process.GetProcessById(ProcessID)
            myProcess.Kill()
            myProcess = Nothing
        Catch ex As Exception
            '// We are trying to kill it and it has already been killed before we killed it.
        End Try
    End Sub

    ''' <summary>
    ''' Only the reasons "Error" and "Reset" produce a body, and each only when its notification
    ''' flag is set in the database settings; otherwise nothing is sent. Send failures are logged
    ''' rather than thrown, so a notification never replaces the error being reported.
    ''' </summary>
    Private Sub SendErrorEmail(ByVal strError As String, ByVal strEmailReason As String)
        Dim myReportSetting As New ReportSetting
        Dim myReportDatabase As ReportDatabase = myReportSetting.GetDatabase(DatabaseName)
        Dim strBody As String = ""

        Select Case strEmailReason
            Case "Error"
                If myReportDatabase.SMTPErrorNotification Then _
                strBody = "There was an error at " & Date.Now & " on the database '" & DatabaseName & "'"
            Case "Reset"
                If myReportDatabase.SMTPResetNotification Then _
                strBody = "The database '" & DatabaseName & "' Reset at " & Date.Now
        End Select

        If strBody.Length > 0 Then
            '// Build title
            strBody &= ControlChars.CrLf & ControlChars.CrLf & ControlChars.CrLf & strError
            strBody &= ControlChars.CrLf & ControlChars.CrLf & "----- Generated By CYVETO Access Reporter For IIS Version " & ReportObjects.ReportSetting.ReportVersion
            strBody &= ControlChars.CrLf & "----- http://www.reporter.example/AccessReporterForIIS/"

            Try
                '// Configure email
                Dim myMailMessage As New Web.Mail.MailMessage()
                myMailMessage.From = myReportDatabase.SMTPEmailFrom
                myMailMessage.To = myReportDatabase.SMTPEmailTo
                myMailMessage.Subject = "CYVETO Access Reporter Email Notification"
                myMailMessage.Body = strBody
                myMailMessage.BodyFormat = Web.Mail.MailFormat.Text
                ' An empty server setting leaves SmtpMail's current SmtpServer value in place.
                If myReportDatabase.SMTPServerIP.Length > 0 Then
                    Web.Mail.SmtpMail.SmtpServer = myReportDatabase.SMTPServerIP
                End If
                Web.Mail.SmtpMail.Send(myMailMessage)
            Catch ex As Exception
                ReportServer.LogMessage("There was an error sending the notification email: " & ex.Message, System.Diagnostics.EventLogEntryType.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' sender.ToString yields the checker's type name, which is matched to add advice for the
    ''' first-run checker.
    ''' </summary>
    Private Sub Checker_CheckerManagerActioned(ByVal sender As Object, ByVal e As Object) Handles Checker.CheckerManagerActioned
        Dim strError As String = "The '" & sender.ToString & "' checker found a Access window and resolved the situation"
        Select Case sender.ToString
            Case "ReportObjects.CheckerRunFirstTime"
                strError &= ControlChars.CrLf & ControlChars.CrLf & "This event will occur the first time you start the report server in a new user’s profile. Just restart the service to fix this problem."
        End Select

        ReportServer.LogMessage(strError, EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Runs while a checker is active; OpenReport reads the stored message in its Catch.
    ''' </summary>
    Private Sub Checker_CheckerManagerError(ByVal sender As Object, ByVal e As CheckerErrorErrorArgs) Handles Checker.CheckerManagerError
        Me.mVBError = e.ErrorMessage
    End Sub
End Class
