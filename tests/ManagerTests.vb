Imports System.IO
Imports CallaLor
Imports ReportObjects
Imports Xunit

''' <summary>
''' The manager's windows, driven through their own controls under Xvfb, against the running service.
''' </summary>
<Collection("Service")>
Public Class ManagerTests

    ''' <summary>
    ''' The fixture shared by the whole Service collection; its PostScriptFile and Sales database
    ''' are the values these tests type into the windows.
    ''' </summary>
    Private mFixture As ServiceFixture

    ''' <summary>
    ''' xUnit passes in the one ServiceFixture of the Service collection, so every test here works
    ''' against the service it started and its four databases.
    ''' </summary>
    Public Sub New(ByVal fixture As ServiceFixture)
        mFixture = fixture
    End Sub

    ''' <summary>
    ''' Starts the manager; its start reports the invalid database Gone and shows the Databases window.
    ''' </summary>
    Private Function ShowManager(ByVal startup As Dialogs) As frmServerManager
        ' Set up on the caller's Dialogs before the form exists, because the start shows its
        ' messages and opens its windows during Show and the pumping after it.
        startup.CloseWindows("frmDatabases")
        Dim frm As New frmServerManager()
        frm.Show()
        ' The 1500 ms pump gives the start's checks time to finish, so their messages have reached
        ' Dialogs before the caller asserts on them.
        Pump(1500)
        Return frm
    End Function

    ''' <summary>
    ''' Overload for tests that do not look at the start messages; its Dialogs is disposed on
    ''' return, so later dialogs go to the caller's own Dialogs.
    ''' </summary>
    Private Function ShowManager() As frmServerManager
        Using startup As New Dialogs()
            Return ShowManager(startup)
        End Using
    End Function

    <Fact()> Public Sub StartChecksRegistrationPrinterAndDatabases()
        ' Registration is switched off only to see Loader reject it, then switched back on,
        ' because the manager's start checks registration too.
        CYVETO.Registration2003.Registration.SetRegisteredForTest(False)
        Assert.False(Loader.IsProductRegistrationOK())
        CYVETO.Registration2003.Registration.SetRegisteredForTest(True)
        Dim rs As New ReportSetting()
        ' An uninitialized aht_tagDeviceRec replaces the stored PostScript printer, so the final
        ' assertion shows that starting the manager stored "PostScript Printer" again.
        Dim recNone As PrinterSettings.aht_tagDeviceRec
        rs.PostScriptPrinter = recNone
        Using dialogs As New Dialogs()
            Dim frm As frmServerManager = ShowManager(dialogs)
            Assert.Equal("Version 2.0", frm.lblVersion.Text)
            ' The fixture deleted Gone's database file, so the start names Gone as invalid and
            ' then opens the Databases window.
            Assert.Contains(dialogs.Messages, Function(m) m.EndsWith("These database names are: Gone"))
            Assert.Contains("window frmDatabases", dialogs.Messages)
            Assert.Equal("Access Reporter - Running", frm.lblStatus.Text)
            Assert.True(frm.chkAutoStartService.Enabled)
            Assert.Equal("PostScript Printer", rs.PostScriptPrinter.drDeviceName)
            frm.Close()
        End Using
    End Sub

    <Fact()> Public Sub ServiceIsStoppedAndStartedFromTheManager()
        Dim frm As frmServerManager = ShowManager()
        ' The answers are used in order: No is spent on the stop from the tray menu, so the status
        ' stays Running, and Yes lets cmdStop go ahead.
        Using dialogs As New Dialogs(DialogResult.No, DialogResult.Yes)
            frm.TBMStop.PerformClick()
            Assert.Equal("Access Reporter - Running", frm.lblStatus.Text)
            ' The ID is the Access process of Sales, taken while running so Ended can show that
            ' stopping the service ends that process.
            Dim intAccess As Integer = New ReportClient.ReportClient().GetDatabaseID("Sales")
            frm.cmdStop.PerformClick()
            Assert.Equal("Access Reporter - Stopped", frm.lblStatus.Text)
            Assert.True(Ended(intAccess))
            Assert.Equal(frmServerManager.REPORTERSTATUS.Stoped, frmServerManager.ServerStatus())
            ' After a stop, both start controls are enabled and the tray's Stop item carries the
            ' check mark.
            Assert.True(frm.cmdStart.Enabled AndAlso frm.MenuItemStart.Enabled AndAlso frm.TBMStop.Checked)
            Assert.False(frm.cmdStop.Enabled)
            ' The menu item is a second way to start, after which the buttons and tray checks flip
            ' back.
            frm.MenuItemStart.PerformClick()
            Assert.Equal("Access Reporter - Running", frm.lblStatus.Text)
            Assert.True(frm.cmdStop.Enabled AndAlso frm.TBMStart.Checked)
            Assert.False(frm.cmdStart.Enabled)
            frm.Close()
        End Using
    End Sub

    <Fact()> Public Sub StartWithValidDatabasesAboutUpdateAndTrayOpen()
        Dim rs As New ReportSetting()
        ' Gone is disabled for this start only, so no enabled database is invalid and no message
        ' is shown; it is re-enabled afterwards so the fixture's four-database state holds for
        ' later tests.
        Dim gone As ReportDatabase = rs.GetDatabase("Gone")
        gone.Enabled = False
        rs.SetDatabase(gone)
        Dim frm As frmServerManager
        Using startup As New Dialogs()
            frm = ShowManager(startup)
            Assert.Empty(startup.Messages)
        End Using
        gone.Enabled = True
        rs.SetDatabase(gone)
        Using dialogs As New Dialogs()
            frm.MenuItemAbout.PerformClick()
            frm.MenuItemUpdate.PerformClick()
            ' About and Update report through message boxes; the pump lets both messages reach
            ' Dialogs before they are checked.
            Pump(300)
            Assert.Contains(dialogs.Messages, Function(m) m.Contains("Version 2") AndAlso m.Contains("Report Manager"))
            Assert.Contains(dialogs.Messages, Function(m) m.Contains("Could not find the Wise update file"))
            ' Hiding the form stands for a manager sent to the tray; the tray's Open item must
            ' show it again.
            frm.Visible = False
            frm.TBMOpen.PerformClick()
            Assert.True(frm.Visible)

            ' A shell script named eventvwr.msc under Work/root/system32 sleeps 5 seconds;
            ' systemroot points at Work/root so the manager finds it there, and chmod makes it
            ' runnable.
            Dim strViewer As String = Path.Combine(NewFolder(Path.Combine("root", "system32")), "eventvwr.msc")
            File.WriteAllText(strViewer, "#!/bin/sh" & vbLf & "sleep 5" & vbLf)
            Process.Start("chmod", "+x " & strViewer).WaitForExit()
            Environment.SetEnvironmentVariable("systemroot", Path.Combine(Work, "root"))
            Dim dtStart As DateTime = DateTime.Now
            frm.MenuItemEventViewer.PerformClick()
            ' The click must return within 3 seconds while the script runs for 5, so the manager
            ' launches the viewer without waiting for it.
            Assert.True(DateTime.Now < dtStart.AddSeconds(3), "the event viewer blocked the manager")
            frm.Close()
        End Using
    End Sub

    <Fact()> Public Sub OptionsAreValidatedAndSaved()
        Dim rs As New ReportSetting()
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows NT\CurrentVersion\Devices")
            key.SetValue("Second Printer", "winspool," & Path.Combine(Work, "second.ps"))
        End Using
        Dim frm As New frmOptionsApp()
        Try
            ' OK answers the missing-file message; No declines the restart prompt, so the service
            ' keeps running for the other tests.
            Using dialogs As New Dialogs(DialogResult.OK, DialogResult.No)
                frm.Show()
                Pump(300)
                Assert.Contains("PostScript Printer", frm.ddPSPrinter.Items.Cast(Of String)())
                ' Apply is enabled only after a change; the printer is set back so the saved
                ' printer stays PostScript Printer.
                Assert.False(frm.cmdApply.Enabled)
                frm.ddPSPrinter.SelectedItem = "Second Printer"
                Assert.True(frm.cmdApply.Enabled)
                frm.ddPSPrinter.SelectedItem = "PostScript Printer"
                frm.PDFGeneration.SelectedItem = "GhostScript"
                frm.txtPSOutputFile.Text = ""
                frm.cmdOK.PerformClick()
                Assert.Contains(dialogs.Messages, Function(m) m.Contains("You must select a Postscript file"))
                ' With GhostScript chosen but no output file, OK is refused and nothing is saved,
                ' so the stored method is still None.
                Assert.Equal(ReportSetting.PDFGenerationOptions.None, rs.PDFGenerationMethod)
                frm.txtPSOutputFile.Text = mFixture.PostScriptFile
                frm.cmdApply.PerformClick()
                Assert.Equal(ReportSetting.PDFGenerationOptions.GhostScript, rs.PDFGenerationMethod)
                Assert.Contains(dialogs.Messages, Function(m) m.Contains("Do you want to restart the service now?"))
                Assert.False(frm.cmdApply.Enabled)
            End Using
        Finally
            frm.Close()
            ' The method is set back to None whatever failed, because the service tests expect
            ' None outside their own Try blocks.
            rs.PDFGenerationMethod = ReportSetting.PDFGenerationOptions.None
        End Try
    End Sub

    Private Function GridNames(ByVal frm As frmDatabases) As List(Of String)
        ' Column 0 of the bound table holds the database names in row order, so an index in this
        ' list is the row index that ClickRow takes.
        Return CType(frm.dgDatabases.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToList()
    End Function

    ''' <summary>
    ''' Selects a row as a click on its first cell does.
    ''' </summary>
    Private Sub ClickRow(ByVal grid As DataGrid, ByVal intRow As Integer)
        ' The point lies 5 pixels inside the first cell, so the grid's hit test lands on that row.
        Dim rect As Rectangle = grid.GetCellBounds(intRow, 0)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, rect.X + 5, rect.Y + 5, 0)
        For Each strEvent As String In New String() {"OnMouseDown", "OnMouseUp"}
            ' OnMouseDown and OnMouseUp are protected members of DataGrid, so they are called
            ' through reflection with the same arguments.
            GetType(DataGrid).GetMethod(strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {args})
        Next
    End Sub

    Private Function OptionsWindow() As frmDatabaseOptions
        ' Single throws unless exactly one options window is open, so each use also checks that
        ' the earlier options window has closed.
        Return Application.OpenForms.OfType(Of frmDatabaseOptions)().Single()
    End Function

    <Fact()> Public Sub DatabasesWindowAddsEditsAndDeletes()
        Dim frm As New frmDatabases()
        ' OK answers "Database added"; Yes confirms the delete.
        Using dialogs As New Dialogs(DialogResult.OK, DialogResult.Yes)
            frm.Show()
            Pump(300)
            Dim dt As DataTable = CType(frm.dgDatabases.DataSource, DataTable)
            Dim rowSales As DataRow = dt.Select("[Database Name] = 'Sales'").Single()
            Assert.True(CBool(rowSales("Enabled")))
            ' Sales has a running Access, so Processed holds digits; Gone failed to load, so its
            ' Processed is empty.
            Assert.Matches("^\d+$", CStr(rowSales("Processed")))
            Assert.Equal("", CStr(dt.Select("[Database Name] = 'Gone'").Single()("Processed")))
            ' The grid holds one checkbox control per row, one for each row's Enabled value.
            Assert.Equal(dt.Rows.Count, frm.dgDatabases.Controls.OfType(Of AdvancedColumnStyles.DataGridCheckBox)().Count())

            frm.cmdNewDatabase.PerformClick()
            Dim opts As frmDatabaseOptions = OptionsWindow()
            opts.txtDatabaseName.Text = "Extra"
            opts.txtReportDatabase.Text = mFixture.Sales.ReportDatabaseFile
            opts.txtReportOutput.Text = mFixture.Sales.OutputPath
            opts.txtMaxLimit.Text = "50"
            opts.cmdOK.PerformClick()
            Pump(300)
            Assert.Contains(dialogs.Messages, Function(m) m.Contains("Database added"))
            Assert.Contains("Extra", GridNames(frm))

            frm.cmdNewDatabase.PerformClick()
            ClickRow(frm.dgDatabases, GridNames(frm).IndexOf("Extra"))
            frm.cmdEditDatabase.PerformClick()
            ' Edit opens the stored settings of the clicked row, so the limit typed earlier comes
            ' back and the window is not in new-database mode.
            Assert.Equal("50", OptionsWindow().txtMaxLimit.Text)
            Assert.False(OptionsWindow().bolIsNewDatabase)
            OptionsWindow().cmdCancel.PerformClick()
            Pump(300)

            ClickRow(frm.dgDatabases, GridNames(frm).IndexOf("Extra"))
            frm.cmdDeleteDatabase.PerformClick()
            Assert.DoesNotContain("Extra", GridNames(frm))
            ' A fresh ReportSetting shows the delete reached the stored settings, not only the
            ' grid.
            Assert.DoesNotContain("Extra", New ReportSetting().GetDatabases().Cast(Of String)())
            frm.Close()
        End Using
    End Sub

    <Fact()> Public Sub DatabaseOptionsAreValidatedAndSaved()
        Dim frm As New frmDatabaseOptions()
        ' Set before Show so the window loads Small's stored settings.
        frm.strDatabaseName = "Small"
        ' The six answers meet the prompts in order: OK to "memory limit", OK to "Reports
        ' Database", No to the first "create the folder", OK to "Folder is invalid", Yes to the
        ' second "create the folder", OK to "Test email sent".
        Using dialogs As New Dialogs(DialogResult.OK, DialogResult.OK, DialogResult.No, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            frm.Show()
            Pump(300)
            Assert.Equal("5", frm.txtMaxLimit.Text)
            Assert.Equal(CStr(New ReportClient.ReportClient().GetDatabaseID("Small")), frm.txtCurrentProcess.Text)
            Assert.False(frm.cmdApply.Enabled)
            ' 4 MB is below the 5 MB minimum that IsValid needs, so this apply gives the "memory
            ' limit" message.
            frm.txtMaxLimit.Text = "4"
            Assert.True(frm.cmdApply.Enabled)
            frm.cmdApply.PerformClick()
            ' The limit goes back to 5 so each later apply fails only on the field under test.
            frm.txtMaxLimit.Text = "5"
            Dim strFile As String = frm.txtReportDatabase.Text
            frm.txtReportDatabase.Text = strFile & ".missing"
            frm.cmdApply.PerformClick()
            frm.txtReportDatabase.Text = strFile
            Dim strFolder As String = Path.Combine(Work, "NewOut")
            frm.txtReportOutput.Text = strFolder
            ' The first apply meets the missing folder, No refuses to create it, and "Folder is
            ' invalid" follows; the second apply answers Yes, so the folder is made and saved.
            frm.cmdApply.PerformClick()
            Assert.False(Directory.Exists(strFolder))
            frm.cmdApply.PerformClick()
            Assert.True(Directory.Exists(strFolder))
            Assert.Equal(strFolder, New ReportSetting().GetDatabase("Small").OutputPath)
            Dim strExpected As String() = {"memory limit", "Reports Database", "Would you like to create the folder", "Folder is invalid", "Would you like to create the folder"}
            ' The exact count shows no other dialog appeared during the applies.
            Assert.Equal(strExpected.Length, dialogs.Messages.Count)
            For i As Integer = 0 To strExpected.Length - 1
                Assert.Contains(strExpected(i), dialogs.Messages(i))
            Next

            ' The SMTP settings are on the second tab.
            frm.TabControl.SelectedIndex = 1
            frm.txtSMTPServerIP.Text = "127.0.0.1"
            frm.txtSMTPFrom.Text = "manager@localhost"
            frm.txtSMTPTo.Text = "admin@localhost"
            frm.btnSMTPTest.PerformClick()
            Assert.NotNull(mFixture.Mail.WaitFor("This is a test email"))
            Assert.Contains(dialogs.Messages, Function(m) m.Contains("Test email sent"))
            frm.Close()
        End Using
    End Sub

    <Fact()> Public Sub PerformanceTestRunsTheReportAndKeepsItsSettings()
        Dim frm As New frmPerformanceTest()
        Using dialogs As New Dialogs()
            frm.Show()
            Pump(300)
            frm.cboDatabaseName.SelectedItem = "Sales"
            frm.txtReportName.Text = "Invoices"
            frm.txtTimesToRun.Text = "3"
            frm.cmdStart.PerformClick()
            ' Waits up to 60 seconds for the run's single message, pumping so the window's work
            ' keeps going.
            Dim dtEnd As DateTime = DateTime.Now.AddSeconds(60)
            Do While dialogs.Messages.Count = 0 AndAlso DateTime.Now < dtEnd
                Pump(100)
            Loop
            Assert.Contains("Access Reporter processed 3 reports", dialogs.Messages.Single())
            Assert.Equal("Done", frm.lblLoopStats.Text)
            Assert.EndsWith(" MB", frm.lblMemoryUsedStart.Text)
            frm.cmdClose.PerformClick()
        End Using
        ' A fresh ReportSetting after Close shows the database and run count were stored, the
        ' count as the string "3".
        Dim rs As New ReportSetting()
        Assert.Equal("Sales", rs.PerformanceDatabase)
        Assert.Equal("3", rs.PerformanceReportCount)
    End Sub

End Class
