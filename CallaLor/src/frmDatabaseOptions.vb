' Edits and saves the stored settings of one report database: its report file, output folder, web
' path, memory limit, enabled flag and email notification options. Load fills the controls through
' LoadSettings, or, when bolIsNewDatabase is set, leaves the name editable and loads nothing.
' Every edit handler calls SetDirty, which turns on Apply. Apply and OK run IsValidConfig before
' SaveSettings copies the controls into a ReportDatabase object and hands it to
' ReportSetting.SetDatabase. After a save, LoadSettings reads the stored values back into the
' form.
Imports ReportObjects
Imports System.IO
Imports System.Web.Mail


Partial Friend Class frmDatabaseOptions
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Held WithEvents so its Closed handler can clear this field, which keeps at most one
    ''' performance window open from this form.
    ''' </summary>
    Private WithEvents m_frmPerformanceTest As frmPerformanceTest
    ''' <summary>
    ''' Key used to read and write this database's settings. The caller sets it before the form
    ''' loads, except when adding a new database, where OK fills it from the name box.
    ''' </summary>
    Public strDatabaseName As String
    ''' <summary>
    ''' Must be set before Load runs. While True, the name box is editable, Apply stays disabled,
    ''' and OK registers the name before saving.
    ''' </summary>
    Public bolIsNewDatabase As Boolean = False

    ''' <summary>
    ''' Pairs of description and pattern separated by bars, giving three dialog filters: .mdb, .adp
    ''' and all files.
    ''' </summary>
    Const cyvetoOptionsReportDatabaseFileFilter = "Microsoft Access Database Files (*.mdb)|*.mdb|Microsoft Access Data Project Files (*.adp)|*.adp|All Files (*.*)|*.*"

    'API to browse for a folder
    Private Const BIF_RETURNONLYFSDIRS As Short = 1
    ''' <summary>
    ''' Passed to the shell folder browser. BrowseFolder fills only the title and the flags, so
    ''' every other field stays zero or Nothing.
    ''' </summary>
    Private Structure BROWSEINFO
        Dim hOwner As Integer
        Dim pidlRoot As Integer
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfn As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' Both shell calls use the ANSI entry points, so the path comes back as ANSI text in a
    ''' caller-supplied buffer.
    ''' </summary>
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pidl As Integer, ByVal pszPath As String) As Integer
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderA" (ByRef lpBrowseInfo As BROWSEINFO) As Integer

    ''' <summary>
    ''' For an existing database the name is shown and the stored values are loaded. For a new one
    ''' only the name box is unlocked.
    ''' </summary>
    Private Sub frmDatabaseOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If bolIsNewDatabase Then
            txtDatabaseName.ReadOnly = False
        Else
            txtDatabaseName.Text = strDatabaseName
            LoadSettings()
        End If

        ' LoadSettings sets text boxes and check boxes, which raises their change events and turns
        ' Apply on through SetDirty, so Apply is switched off again after loading.
        cmdApply.Enabled = False

    End Sub
    '**********************************************************
    '         Event Causing Dirty Condition
    '**********************************************************
    Private Sub txtReportDatabase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReportDatabase.TextChanged
        ' This and the other change handlers below only mark the form dirty. Any edit, even one
        ' that restores the original value, enables Apply.
        SetDirty()
    End Sub

    Private Sub txtReportOutput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReportOutput.TextChanged
        SetDirty()
    End Sub


    Private Sub txtMaxLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxLimit.TextChanged
        SetDirty()
    End Sub

    Private Sub txtURLPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURLPath.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Turns the database's editing controls on or off together with the Enabled box. The box
    ''' itself and the controls not listed here stay usable.
    ''' </summary>
    Private Sub chkEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        If chkEnabled.Checked Then
            txtDatabaseName.Enabled = True
            txtURLPath.Enabled = True
            txtMaxLimit.Enabled = True
            txtReportDatabase.Enabled = True
            txtReportOutput.Enabled = True
            cmdReportOutputDirectory.Enabled = True
            cmdReportDatabaseLocation.Enabled = True
            btnShowPerformance.Enabled = True

            ' Tab indexes start at zero, so the second and third pages follow the box and the
            ' first page stays enabled.
            TabControl.TabPages(1).Enabled = True
            TabControl.TabPages(2).Enabled = True

            lblDatabaseName.Enabled = True
            lblWebPage.Enabled = True
            lblMemLimit.Enabled = True
            lblMemLimitMB.Enabled = True
            lblReportDatabaseLocation.Enabled = True
            lblReportOutputDirectory.Enabled = True
        Else
            txtDatabaseName.Enabled = False
            txtURLPath.Enabled = False
            txtMaxLimit.Enabled = False
            txtReportDatabase.Enabled = False
            txtReportOutput.Enabled = False
            cmdReportOutputDirectory.Enabled = False
            cmdReportDatabaseLocation.Enabled = False
            btnShowPerformance.Enabled = False

            TabControl.TabPages(1).Enabled = False
            TabControl.TabPages(2).Enabled = False

            lblDatabaseName.Enabled = False
            lblWebPage.Enabled = False
            lblMemLimit.Enabled = False
            lblMemLimitMB.Enabled = False
            lblReportDatabaseLocation.Enabled = False
            lblReportOutputDirectory.Enabled = False
        End If
        ' The first dirty check happens even when LoadSettings sets the box, but Load disables
        ' Apply again afterwards.
        SetDirty()

    End Sub
    Private Sub chkSMTPReset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSMTPReset.CheckedChanged
        SetDirty()
    End Sub

    Private Sub chkSMTPError_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSMTPError.CheckedChanged
        SetDirty()
    End Sub

    Private Sub txtSMTPServerIP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPServerIP.TextChanged
        SetDirty()
    End Sub
    Private Sub txtSMTPFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPFrom.TextChanged
        SetDirty()
    End Sub

    Private Sub txtSMTPTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPTo.TextChanged
        SetDirty()
    End Sub
    '**********************************************************
    '       Button CLicks
    '**********************************************************
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click

        SaveSettings()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' In add mode the name is checked and the database is created first. Then both modes validate,
    ''' save and close, and the form stays open if validation fails.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If bolIsNewDatabase Then
            ' An empty name stops the click before anything is created.
            If txtDatabaseName.Text.Length = 0 Then
                MessageBox.Show("You must specify a Database Name", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDatabaseName.Select()
                Exit Sub
            End If

            Dim objSetting As New ReportObjects.ReportSetting
            Dim arrDatabases As ArrayList
            Try
                ' If the list of existing databases can't be read, the click ends without adding
                ' anything.
                arrDatabases = objSetting.GetDatabases()
            Catch ex As Exception
                ' Without the list no name can be checked, so nothing is added.
                MessageBox.Show("There was an error reading the databases", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Dim i As Integer = 0
            For i = 0 To arrDatabases.Count - 1
                ' The comparison is case-insensitive, so "Sales" is rejected when "sales" already
                ' exists.
                If (arrDatabases.Item(i).ToString.ToLower = txtDatabaseName.Text.ToLower) Then
                    MessageBox.Show("There already is a database with that name. Please select another Database name.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            strDatabaseName = txtDatabaseName.Text

            ' Add mode ends here, before validation. If validation below then fails, the form
            ' stays open as an ordinary edit form for the new name, and Apply can be used.
            bolIsNewDatabase = False
            txtDatabaseName.ReadOnly = True

            ' The database is set up as soon as the name passes its checks, before its other
            ' settings have been validated or saved.
            objSetting.SetUpDatabaseSettings(strDatabaseName)
            MessageBox.Show("Database added. Please restart Access Reporter to start this new database.", "Database Added", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' SaveSettings runs IsValidConfig again, so on this path the checks run twice.
        If Me.IsValidConfig = True Then
            SaveSettings()
            Me.Close()
        End If
    End Sub
    Private Sub cmdReportDatabaseLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportDatabaseLocation.Click
        GetReportDatabase()
    End Sub
    Private Sub cmdReportOutputDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportOutputDirectory.Click
        GetReportOutputDirectory()
    End Sub


    '**********************************************************
    '    Private Validaton Subs and Functions Subs and Functions
    '**********************************************************
    Public Function IsValidConfig(Optional ByRef blnRunSilent As Boolean = False) As Boolean
        ' The report file, output folder and memory limit are checked in that order, and each
        ' check runs only if the earlier ones passed, so at most one warning is shown. With
        ' blnRunSilent set, no messages or focus changes appear and only the result is returned.
        Dim bolValidConfig As Boolean = True

        If bolValidConfig = True Then
            If IsValidReportDatabase() = False Then
                bolValidConfig = False
                If Not blnRunSilent Then
                    MessageBox.Show("The value you have selected for the Reports Database" & vbCrLf & _
                                    "Location is invalid." & vbCrLf & _
                                    vbCrLf & _
                                    "Your settings have not been saved." & _
                                    vbCrLf, " Invalid Settings", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning, _
                                    MessageBoxDefaultButton.Button1)
                    txtReportDatabase.Select()
                End If
            End If
        End If

        If bolValidConfig = True Then
            If IsValidOutputFolder() = False Then
                bolValidConfig = False
                If Not blnRunSilent Then
                    ' A missing folder with a typed path offers to create it. An empty path gets
                    ' the plain invalid-folder warning.
                    If txtReportOutput.Text.Length > 0 Then
                        Dim resMessage As MsgBoxResult
                        resMessage = MessageBox.Show("The Report Output Folder that you have selected does n" & _
                                        "ot exist." & vbCrLf & _
                                        vbCrLf & _
                                        "Would you like to create the folder " & txtReportOutput.Text & "?", " Invalid Report Output Folder", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        Select Case resMessage
                            Case MsgBoxResult.Yes
                                ' Choosing Yes creates the folder and counts the setting as valid
                                ' without checking the folder again.
                                CreateReportOutputFolder()
                                bolValidConfig = True
                            Case MsgBoxResult.No
                                If Not blnRunSilent Then
                                    MessageBox.Show("The value you have selected for the Report Output" & vbCrLf & _
                                                        "Folder is invalid." & vbCrLf & _
                                                        vbCrLf & _
                                                        "Your settings have not been saved." & _
                                                        vbCrLf, " Invalid Settings", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Warning, _
                                                        MessageBoxDefaultButton.Button1)
                                    txtReportOutput.Select()
                                End If
                        End Select

                    Else

                        MessageBox.Show("The value you have selected for the Report Output" & vbCrLf & _
                                            "Folder is invalid." & vbCrLf & _
                                            vbCrLf & _
                                            "Your settings have not been saved." & _
                                            vbCrLf, " Invalid Settings", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Warning, _
                                            MessageBoxDefaultButton.Button1)


                    End If

                End If
            End If
        End If

        If bolValidConfig = True Then
            Dim lngChecklimit As Integer = 0
            Try
                ' Text that does not convert to an integer, such as "abc" or "12.5", throws, so
                ' the limit stays 0 and is rejected.
                lngChecklimit = Convert.ToInt32(txtMaxLimit.Text)
            Catch
            End Try
            ' The lowest accepted value is 5. For example, "4" fails and "5" passes.
            If lngChecklimit < 5 Then
                bolValidConfig = False
                If Not blnRunSilent Then

                    MessageBox.Show("The value you have selected for the Reports Maximum memory limit is " & _
                                    "Invalid." & vbCrLf & _
                                    "You must have a limit over 5 meg. Recommended value is 200" & vbCrLf & _
                                    vbCrLf & _
                                    "Your settings have not been saved." & _
                                    vbCrLf, " Invalid Settings", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning, _
                                    MessageBoxDefaultButton.Button1)
                    txtMaxLimit.Select()


                End If
            End If
        End If

        IsValidConfig = bolValidConfig

    End Function

    ''' <summary>
    ''' Creates the typed output folder and any missing parent folders. Nothing is done for an empty
    ''' path or a folder that already exists.
    ''' </summary>
    Private Sub CreateReportOutputFolder()
        Dim strPath As String

        strPath = txtReportOutput.Text

        If strPath <> "" Then
            If Not (Directory.Exists(strPath)) Then
                Directory.CreateDirectory(strPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the shell folder picker and returns the chosen file-system path, or Nothing when no
    ''' path can be read from the selection.
    ''' </summary>
    Private Function BrowseFolder(ByRef strTitle As String) As String


        Dim lpIDList As Integer
        Dim result As Integer
        Dim sPath As String
        Dim tBI As BROWSEINFO
        Dim iNull As Short

        ' The title and flags are the only options set. The flag limits the picker to file-system
        ' folders.
        tBI.lpszTitle = strTitle
        tBI.ulFlags = BIF_RETURNONLYFSDIRS

        'Display dialog
        lpIDList = SHBrowseForFolder(tBI)

        'Save path selected
        sPath = Space(1024)
        ' The shell writes a null-terminated path into this 1024-character buffer of spaces.
        result = SHGetPathFromIDList(lpIDList, sPath)

        If Convert.ToBoolean(result) Then
            ' InStr counts from 1, so the terminator's position minus one is the path length. For
            ' "C:\Out", the null is at position 7 and Substring(0, 6) returns the path.
            iNull = Convert.ToInt16(InStr(sPath, Chr(0)))
            Return sPath.Substring(0, iNull - 1)
        Else
            Return Nothing
        End If

    End Function

    '**********************************************************
    '                     Settings 
    '**********************************************************
    Private Sub SaveSettings()

        ' Nothing is stored unless the settings pass validation, so a failed check leaves Apply
        ' enabled.
        If Me.IsValidConfig = True Then
            Dim objSetting As New ReportObjects.ReportSetting
            Dim objReportDatabase As New ReportObjects.ReportDatabase
            Dim lngkillsize As Integer

            '**********************************************************
            '   GATHERING DATA AND FILE FOR CLASS OBJECT
            '**********************************************************

            With objReportDatabase

                '*************************************
                '   BASIC DATA STORED IN A FILE
                '*************************************

                .DatabaseName = strDatabaseName
                ' The text values are copied exactly as typed.
                .ReportDatabaseFile = txtReportDatabase.Text
                .OutputPath = txtReportOutput.Text
                .URLPath = txtURLPath.Text
                If chkEnabled.Checked = True Then
                    .Enabled = True
                Else
                    .Enabled = False
                End If

                '**************************************
                '  DATA USED WITH A TRY STATEMENT
                '**************************************

                lngkillsize = 200 ' 200meg is about the most that a user should use

                ' If the limit text doesn't convert, KillSize keeps the default of 200.
                Try
                    lngkillsize = Convert.ToInt32(txtMaxLimit.Text)
                Catch
                End Try

                '  1 Maximum Kill Size property Value - lngkillsize
                .KillSize = lngkillsize

                '**************************************
                '  SMTP DETAILS
                '**************************************
                If chkSMTPError.Checked Then

                    .SMTPErrorNotification = True
                Else
                    .SMTPErrorNotification = False
                End If

                If chkSMTPReset.Checked Then

                    .SMTPResetNotification = True
                Else
                    .SMTPResetNotification = False
                End If

                .SMTPServerIP = txtSMTPServerIP.Text
                .SMTPEmailFrom = txtSMTPFrom.Text
                .SMTPEmailTo = txtSMTPTo.Text

            End With


            '**********************************************************
            '   SAVING METHOD WAS PASSED AN INSTANCE OF THE ReportDatabase CLASS
            '**********************************************************

            Try
                ' A save error is shown, but the code below still reloads the form and disables
                ' Apply.
                objSetting.SetDatabase(objReportDatabase)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error saving settings!", _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            ' Reloading shows the values as they were stored and refreshes the process ID. Its
            ' change events re-enable Apply, which the next line undoes.
            LoadSettings()

            cmdApply.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' The path must name an existing file. A folder path or an empty path fails. On failure the
    ''' box gets focus.
    ''' </summary>
    Private Function IsValidReportDatabase() As Boolean

        If Not (File.Exists(txtReportDatabase.Text)) Then
            txtReportDatabase.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The folder must already exist. On failure the box gets focus.
    ''' </summary>
    Private Function IsValidOutputFolder() As Boolean

        If Not (Directory.Exists(txtReportOutput.Text)) Then
            txtReportOutput.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the settings stored under strDatabaseName and copies each one into its control. This
    ''' is the reverse of the mapping in SaveSettings.
    ''' </summary>
    Public Sub LoadSettings()

        Dim objSetting As New ReportObjects.ReportSetting
        Dim objReportDatabase As New ReportObjects.ReportDatabase

        '-------------------------------------------------
        '  LOAD DATA INTO A CLASS INTANCE
        '-------------------------------------------------

        Try
            ' A new ReportDatabase is created above, but when the call succeeds it is replaced by
            ' the returned object.
            objReportDatabase = objSetting.GetDatabase(strDatabaseName) ' Pass Database Name so as to get specific settings
        Catch ex As Exception
            MessageBox.Show("There was an error loading the settings", "Error loading settings!", _
                  MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If the read fails, the controls keep whatever they showed before.
            Exit Sub
        End Try


        '-------------------------------------------------
        '  DISPLAY DATA FROM A CLASS INTANCE
        '-------------------------------------------------

        '--------------------
        '   DATA FROM A FILE
        '--------------------

        txtReportDatabase.Text = objReportDatabase.ReportDatabaseFile
        txtReportOutput.Text = objReportDatabase.OutputPath
        txtURLPath.Text = objReportDatabase.URLPath

        ' Setting this box also raises its change event, which enables or disables the dependent
        ' controls to match the stored flag.
        If objReportDatabase.Enabled Then
            chkEnabled.Checked = True
        Else
            chkEnabled.Checked = False
        End If


        '-------------------------------------
        '  DATA USED WITH A TRY STATEMENT
        '-------------------------------------

        '  1 - Maximum Limit
        txtMaxLimit.Text = objReportDatabase.KillSize


        '------------------------------------------------------
        '  SMTP OPTIONS 
        '------------------------------------------------------


        If objReportDatabase.SMTPErrorNotification = True Then

            chkSMTPError.Checked = True
        Else
            chkSMTPError.Checked = False
        End If

        If objReportDatabase.SMTPResetNotification = True Then

            chkSMTPReset.Checked = True
        Else
            chkSMTPReset.Checked = False
        End If

        txtSMTPServerIP.Text = objReportDatabase.SMTPServerIP
        txtSMTPFrom.Text = objReportDatabase.SMTPEmailFrom
        txtSMTPTo.Text = objReportDatabase.SMTPEmailTo

        ' Identify the current process ID
        txtCurrentProcess.Text = ""
        Try
            ' The process ID comes from a remote ReportServer proxy on the local machine. Any
            ' failure, including no server listening, is ignored and leaves the box empty.
            Dim rs As ReportServer

            ' *** Establish the singleton
            rs = CType(Activator.GetObject(GetType(ReportServer), "tcp://localhost:7985/ReportServer"), ReportServer)
            txtCurrentProcess.Text = rs.GetReportProcessID(strDatabaseName)
        Catch ex As Exception
        End Try

    End Sub
    '**********************************************************
    '              Get Report.mdb Location
    '**********************************************************
    Private Sub GetReportDatabase()


        ' The dialog starts at the current path, and a file that is not shown as read-only.
        dlgOpenFile.Title = "Select Report ADP/MDB"
        dlgOpenFile.ShowReadOnly = False
        dlgOpenFile.Filter = cyvetoOptionsReportDatabaseFileFilter
        dlgOpenFile.FileName = txtReportDatabase.Text
        dlgOpenFile.ShowDialog()

        ' The dialog result isn't checked. The box takes whatever file name the dialog holds
        ' afterwards, which on cancel is the path it was seeded with.
        If dlgOpenFile.FileName <> Nothing Then
            txtReportDatabase.Text = dlgOpenFile.FileName
        End If


    End Sub
    Private Sub GetReportOutputDirectory()
        Dim strFolder As String
        strFolder = BrowseFolder("Select Report Output Folder:")

        ' The current folder is kept when the picker returns Nothing.
        If strFolder <> Nothing Then
            txtReportOutput.Text = strFolder
        End If

    End Sub
    '**********************************************************
    '                  Determine if a change has been made 
    '**********************************************************
    Private Sub SetDirty()
        ' In add mode Apply stays off, so the new database can only be created through OK.
        If Not bolIsNewDatabase Then
            cmdApply.Enabled = True
        End If
    End Sub

    Private Sub btnShowPerformance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPerformance.Click

        ' Reuses the open performance window if there is one. The Closed handler clears the field,
        ' so a window that has been closed is replaced by a new one.
        If m_frmPerformanceTest Is Nothing Then
            m_frmPerformanceTest = New frmPerformanceTest()
        End If
        m_frmPerformanceTest.Show()
        m_frmPerformanceTest.Focus()

        ' Preselects this database in the performance window's list. This happens after Show, so
        ' the list is read after that form has loaded.
        SetSelectedItemInDropDown(m_frmPerformanceTest.cboDatabaseName, txtDatabaseName.Text)

    End Sub

    ''' <summary>
    ''' Clearing the reference lets the next click create a new window.
    ''' </summary>
    Private Sub m_frmPerformanceTest_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_frmPerformanceTest.Closed

        m_frmPerformanceTest = Nothing

    End Sub

    ''' <summary>
    ''' Sends a test message with the typed sender, recipient and server, using System.Web.Mail, so
    ''' nothing needs to be saved first.
    ''' </summary>
    Private Sub btnSMTPTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSMTPTest.Click


        Dim strBody As String
        strBody = "This is a test email"
        strBody = strBody & vbCrLf & vbCrLf & "----- Generated By CYVETO Access Reporter For IIS Version " & ReportObjects.ReportSetting.ReportVersion
        strBody = strBody & vbCrLf & "----- http://www.cyveto.example/AccessReporterForIIS/"

        Try

            Dim objMail As New MailMessage

            objMail.From = txtSMTPFrom.Text
            objMail.To = txtSMTPTo.Text
            objMail.Subject = "CYVETO Access Reporter Email Notification - TEST"
            objMail.Body = strBody
            objMail.BodyFormat = MailFormat.Text

            ' An empty server box leaves SmtpMail.SmtpServer unchanged. That setting is shared, so
            ' an earlier test's server may still be used.
            If txtSMTPServerIP.Text.Length > 0 Then
                SmtpMail.SmtpServer = txtSMTPServerIP.Text
            End If

            SmtpMail.Send(objMail)

            MessageBox.Show("Test email sent. Check your mailbox", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception

            Dim strError As String
            strError = "There was an error sending the email: " & ex.Message
            ' One exact error text, the failure to access the CDO message object, adds a pointer
            ' to a help article to the message.
            If ex.Message = "Could not access 'CDO.Message' object." Then
                strError = strError & vbCrLf & vbCrLf & "Please goto 'http://www.cyveto.example/kb/KB.asp?KBID=Q456005' for more infomation."
            End If
            MessageBox.Show(strError, "Failure", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' The match is exact and case-sensitive. Every match sets the index, so the last match wins,
    ''' and with no match the current selection stays.
    ''' </summary>
    Private Sub SetSelectedItemInDropDown(ByVal ddBox As ComboBox, ByVal strDropDownValue As String)

        Dim i As Integer = 0
        For i = 0 To ddBox.Items.Count - 1
            If (ddBox.Items.Item(i).ToString = strDropDownValue) Then
                ddBox.SelectedIndex = i
            End If
        Next

    End Sub

    Private Sub TabPage3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub
End Class
