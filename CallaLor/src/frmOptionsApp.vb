' Provides an options dialog for PDF generation: the user picks a generation method, a PostScript
' printer and a PostScript output file, which are read from and written to a
' ReportObjects.ReportSetting. Loading fills the printer list, copies the stored settings into the
' controls, then clears the dirty state. Change handlers enable Apply, and some also set a flag
' asking for a service restart. OK and Apply both validate with IsValidConfig before SaveSettings
' writes the values, reloads them, and offers to restart the running server when the restart flag
' is set.
Option Strict Off
Option Explicit On 
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports ReportObjects
Imports System.IO
Imports ACRODISTXLib

Friend Class frmOptionsApp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True by changes to the printer, the output file or the PDF method. It is cleared
    ''' after loading, and after the restart prompt in SaveSettings.
    ''' </summary>
    Private bolRestartService As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strAdobeWWW As String = "http://www.adobe.com/store/products/acrobat.html"
        Dim strSSWPDFSetupWWW As String = "http://reporter.example/AccessReporterForIIS/PdfSetup.htm"

        ' Each link spans from character 0 for the length of the URL string and carries the URL as
        ' LinkData, which the LinkClicked handlers pass to Process.Start.
        llGetAdobeDistiller.Links.Add(0, Len(strAdobeWWW), strAdobeWWW)
        llSetupPDFInAccessReporter.Links.Add(0, Len(strSSWPDFSetupWWW), strSSWPDFSetupWWW)

        Dim PrinterSettings As New ReportObjects.PrinterSettings
        Try
            ' A failure here only shows a message, so LoadSettings still runs against a possibly
            ' empty printer list.
            PrinterSettings.GetPrinterDropDown(Me.ddPSPrinter)
        Catch ex As Exception
            MessageBox.Show("There was an error filling printer drop down box", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        LoadSettings()
        ' LoadSettings assigns control text, which can raise the change handlers that set this
        ' flag and enable Apply, so both are reset after it.
        bolRestartService = False

        Me.cmdApply.Enabled = False
    End Sub


    Private Sub ddPSPrinter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddPSPrinter.SelectedIndexChanged
        SetDirty()
        bolRestartService = True
    End Sub

    Private Sub txtPSOutputFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPSOutputFile.TextChanged
        SetDirty()
        bolRestartService = True
    End Sub

    Private Sub ddDatabaseOptsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SetDirty()
    End Sub

    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        ' SaveSettings rethrows any save failure, so the error is reported here and Apply stays
        ' enabled.
        If IsValidConfig() Then
            Try
                SaveSettings()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error saving the settings!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If IsValidConfig() Then
            Try
                SaveSettings()
                ' Close is reached only if SaveSettings did not throw, so a failed save leaves the
                ' dialog open.
                Me.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error saving the settings!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cmdPSOutputFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPSOutputFile.Click
        GetPSOutputFile()
    End Sub

    Private Sub llGetAdobeDistiller_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGetAdobeDistiller.LinkClicked
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
    End Sub

    Private Sub llSetupPDFInAccessReporter_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSetupPDFInAccessReporter.LinkClicked
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
    End Sub


    ''' <summary>
    ''' When the PDF method is None, the result is always True. Otherwise both checks run, so with
    ''' bolQuiet False and both fields empty the user sees two messages.
    ''' </summary>
    Public Function IsValidConfig(Optional ByVal bolQuiet As Boolean = False) As Boolean
        'If IsValidConfig = False then there was an error saving the config
        IsValidConfig = True

        If PDFGeneration.Text <> ReportObjects.ReportSetting.PDFGenerationOptions.None.ToString() Then

            If txtPSOutputFile.Text.Length = 0 Then
                IsValidConfig = False
                If bolQuiet = False Then
                    MessageBox.Show("You must select a Postscript file for PDF generation to work." & vbNewLine & _
                                    "Please read the Read 'how to setup PDF for CYVETO Access Reporter' document.", _
                                    "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            If ddPSPrinter.Text.Length = 0 Then
                IsValidConfig = False
                If bolQuiet = False Then
                    MessageBox.Show("Please install a printer on you computer." & vbNewLine & _
                                    "This printer is needed to create the reports.", _
                                    "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If
    End Function


    Public Sub LoadSettings()
        Dim Setting As New ReportObjects.ReportSetting

        ' The method is shown by its enum name, which is the same text that SaveSettings later
        ' parses and that PDFGeneration_SelectedIndexChanged compares against.
        Me.PDFGeneration.Text = Setting.PDFGenerationMethod.ToString

        Try
            With Setting
                Me.ddPSPrinter.Text = .PostScriptPrinter.drDeviceName
                Me.txtPSOutputFile.Text = .PostScriptOutputFile
            End With
        Catch ex As Exception
            MessageBox.Show("There was an error loading the settings", "Error loading settings!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' If the settings have not been set then make sure there is a printer selected
        If Me.ddPSPrinter.Text = "" Then
            Dim PrinterSettings As New ReportObjects.PrinterSettings
            Dim drDevice As ReportObjects.PrinterSettings.aht_tagDeviceRec = PrinterSettings.GetDefaultPrinter()

            Setting.PostScriptPrinter = drDevice
            Me.ddPSPrinter.Text = drDevice.drDeviceName
        End If
    End Sub

    Private Sub SaveSettings()
        '****************************
        'NOTE
        'If you add a new option in the section you will have to add
        'cases for the new option in the GetDefaultValue of frmSetOptions
        '****************************
        Dim Setting As New ReportObjects.ReportSetting
        Dim PrinterSettings As New ReportObjects.PrinterSettings

        Try
            With Setting
                ' Enum.Parse throws if the combo text is not an exact member name of
                ' PDFGenerationOptions; the catch below rethrows it to the OK/Apply handlers, and
                ' the reload and restart steps are skipped.
                .PDFGenerationMethod = System.Enum.Parse(GetType(ReportObjects.ReportSetting.PDFGenerationOptions), Me.PDFGeneration.Text)

                .PostScriptOutputFile = Me.txtPSOutputFile.Text

                ' An empty printer selection writes nothing here, so the previously stored printer
                ' is kept.
                If Me.ddPSPrinter.Text.Length > 0 Then
                    .PostScriptPrinter = PrinterSettings.GetPrinter(Me.ddPSPrinter.Text)
                End If
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
        ' Reloading shows the values as they now read back from the settings, and Apply is
        ' disabled afterwards because the reload can mark the form dirty again.
        LoadSettings()

        Me.cmdApply.Enabled = False

        If bolRestartService = True Then
            ' The flag is cleared only inside this branch. If the server is not started, it stays
            ' True, and a later save can still prompt.
            If frmServerManager.ServerStatus = frmServerManager.REPORTERSTATUS.Started Then
                Dim res As DialogResult

                res = MessageBox.Show("You have to restart the service for the new settings to take effect." & vbNewLine & vbNewLine & vbNewLine & "Do you want to restart the service now?", "Do you want to restart the service?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                Select Case res
                    Case Windows.Forms.DialogResult.Yes
                        ' A restart is a stop followed by a start. Answering No still clears the
                        ' flag, so the question is not asked again until another relevant change.
                        frmServerManager.StopServer()
                        frmServerManager.StartServer()
                        MessageBox.Show("The server has restarted.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End Select
                bolRestartService = False
            End If
        End If

    End Sub

    Private Sub GetPSOutputFile()
        ' Opens an existing postscript file

        ' Set the dialogs title to be the same as the menu selection
        dlgOpenFile.Title = "Select PostScript File (*.PS)"
        dlgOpenFile.ShowReadOnly = False
        dlgOpenFile.Filter = "Post Script Files (*.ps)|*.ps|All Files (*.*)|*.*"

        ' The dialog result is not checked; only an empty FileName below prevents the text box
        ' from being updated.
        dlgOpenFile.ShowDialog()

        'if there is no file then just get out of here
        If dlgOpenFile.FileName = vbNullString Then Exit Sub

        txtPSOutputFile.Text = dlgOpenFile.FileName
    End Sub


    Private Sub SetDirty()
        Me.cmdApply.Enabled = True
    End Sub


    ''' <summary>
    ''' Switching method marks the form dirty and asks for a restart, then shows or hides the
    ''' PostScript group and the Distiller download link to match.
    ''' </summary>
    Private Sub PDFGeneration_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PDFGeneration.SelectedIndexChanged
        SetDirty()
        bolRestartService = True

        Select Case Me.PDFGeneration.Text
            Case ReportObjects.ReportSetting.PDFGenerationOptions.None.ToString
                Me.gpbPostScript.Visible = False
                Me.llGetAdobeDistiller.Visible = False
            Case ReportObjects.ReportSetting.PDFGenerationOptions.GhostScript.ToString
                Me.gpbPostScript.Visible = True
                Me.llGetAdobeDistiller.Visible = False
            Case ReportObjects.ReportSetting.PDFGenerationOptions.AdobeDistiller.ToString
                Me.gpbPostScript.Visible = True
                Me.llGetAdobeDistiller.Visible = True
                Dim adobeDistiller As PdfDistiller
                Try
                    ' The Distiller object is created only to test that the component is
                    ' installed. On failure the user is told, but the AdobeDistiller selection is
                    ' left in place.
                    adobeDistiller = New ACRODISTXLib.PdfDistillerClass()
                Catch
                    MessageBox.Show("The Adobe Distiller was not detected on this PC" & vbNewLine & _
                                    "You require the Adobe Distiller to use this function.", _
                                    "Adobe Distiller Not Found", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try

            ' Reached only when the combo text matches no PDFGenerationOptions name.
            Case Else
                MessageBox.Show("Lodgic Error")
        End Select

    End Sub


    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
    End Sub
End Class
