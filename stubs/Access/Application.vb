' Stand-in for Microsoft Access ("Access.Application"), which is not on this machine. It knows
' nothing of Access's own file format: a database file only has to exist. Reports are written
' from what the caller gives them (database, report name, where clause or input parameters, open
' arguments): OutputTo writes a plain document in the named format, and opening a report in
' normal view prints one PostScript page to the port file of the default Windows printer. While
' open it runs a process named MSACCESS, as Access does, which Quit ends.
Imports System.IO
Imports Microsoft.Win32

<System.Runtime.InteropServices.ProgId("Access.Application")> _
Public Class Application

    Private mProcess As Process
    Private mstrDatabase As String
    Private mDoCmd As DoCmd
    Private mVisible As Boolean = True
    Friend InputParameters As New Hashtable
    Friend OpenReport As Report

    ' The MSACCESS process: this assembly run by a copy of the mono program named MSACCESS, so
    ' that the process carries Access's name. It lives until its input is closed.
    Shared Sub Main()
        Console.In.ReadToEnd()
    End Sub

    Public Sub New()
        Dim strHost As String = Path.Combine(Path.GetDirectoryName(GetType(Application).Assembly.Location), "MSACCESS")
        If Not File.Exists(strHost) Then
            Dim strCopy As String = strHost & "." & Process.GetCurrentProcess().Id
            File.Copy(Process.GetCurrentProcess().MainModule.FileName, strCopy, True)
            Try
                File.Move(strCopy, strHost)
            Catch ex As IOException
                File.Delete(strCopy)
            End Try
        End If
        Dim info As New ProcessStartInfo(strHost, """" & GetType(Application).Assembly.Location & """")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        mProcess = Process.Start(info)
        mDoCmd = New DoCmd(Me)
    End Sub

    Public ReadOnly Property hWndAccessApp() As Integer
        Get
            Return mProcess.Id
        End Get
    End Property

    Public Property Visible() As Boolean
        Get
            Return mVisible
        End Get
        Set(ByVal Value As Boolean)
            mVisible = Value
        End Set
    End Property

    Public ReadOnly Property Version() As String
        Get
            ' This stub always returns "11.0", whereas Access reports the version that is
            ' installed.
            Return "11.0"
        End Get
    End Property

    Public ReadOnly Property DoCmd() As DoCmd
        Get
            Return mDoCmd
        End Get
    End Property

    Public ReadOnly Property CurrentDb() As CurrentProject
        Get
            ' CurrentDb gives a CurrentProject here, the same kind of object that CurrentProject
            ' gives, whereas in Access it returns a DAO Database.
            Return New CurrentProject(Me)
        End Get
    End Property

    Public ReadOnly Property CurrentProject() As CurrentProject
        Get
            Return New CurrentProject(Me)
        End Get
    End Property

    Public ReadOnly Property Reports(ByVal ReportName As String) As Report
        Get
            If OpenReport Is Nothing OrElse OpenReport.Name <> ReportName Then
                Throw New Exception("The report name '" & ReportName & "' you entered is misspelled or refers to a report that isn't open or doesn't exist.")
            End If
            Return OpenReport
        End Get
    End Property

    Friend ReadOnly Property DatabaseFile() As String
        Get
            If mstrDatabase Is Nothing Then Throw New Exception("There is no current database open.")
            Return mstrDatabase
        End Get
    End Property

    Public Sub OpenCurrentDatabase(ByVal filepath As String, Optional ByVal Exclusive As Boolean = False)
        If mstrDatabase IsNot Nothing Then Throw New Exception("You already have the database open.")
        If Not File.Exists(filepath) Then Throw New FileNotFoundException("Microsoft Access can't find the database file '" & filepath & "'.", filepath)
        mstrDatabase = filepath
    End Sub

    Public Sub OpenAccessProject(ByVal filepath As String, Optional ByVal Exclusive As Boolean = False)
        OpenCurrentDatabase(filepath, Exclusive)
    End Sub

    Public Sub CloseCurrentDatabase()
        OpenReport = Nothing
        mstrDatabase = Nothing
    End Sub

    ''' <summary>
    ''' Option_ is ignored: nothing is saved or asked about, and the MSACCESS process gets up to ten
    ''' seconds to end after its input closes.
    ''' </summary>
    Public Sub Quit(Optional ByVal Option_ As Short = 0)
        CloseCurrentDatabase()
        If Not mProcess.HasExited Then
            mProcess.StandardInput.Close()
            mProcess.WaitForExit(10000)
        End If
    End Sub

End Class

' Serves both CurrentDb and CurrentProject.
Public Class CurrentProject

    Private mApplication As Application

    Friend Sub New(ByVal Application As Application)
        mApplication = Application
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' IsConnected is fixed at True, and CloseConnection and Close below do nothing,
            ' whatever has been opened or closed.
            Return True
        End Get
    End Property

    Public Sub CloseConnection()
    End Sub

    Public Sub Close()
    End Sub

    Public ReadOnly Property AllReports() As CurrentProject
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Application() As Application
        Get
            Return mApplication
        End Get
    End Property

End Class

Public Class Report

    Private mApplication As Application
    Public ReadOnly Name As String
    Public ReadOnly WhereCondition As String
    Public ReadOnly OpenArgs As String

    Friend Sub New(ByVal Application As Application, ByVal ReportName As String, ByVal WhereCondition As String, ByVal OpenArgs As String)
        mApplication = Application
        Name = ReportName
        Me.WhereCondition = WhereCondition
        Me.OpenArgs = OpenArgs
    End Sub

    ' Kept by the application for the report's name, as a saved design would keep it.
    Public Property InputParameters() As String
        Get
            Return Convert.ToString(mApplication.InputParameters(Name))
        End Get
        Set(ByVal Value As String)
            mApplication.InputParameters(Name) = Value
        End Set
    End Property

    ' The report's content: one caption and value a line.
    Friend Function Lines() As String()
        Return New String() {"Report: " & Name, "Database: " & mApplication.DatabaseFile, "Where: " & WhereCondition, _
            "Input parameters: " & InputParameters, "Open arguments: " & OpenArgs, "Printed: " & DateTime.Now.ToString("s")}
    End Function

End Class

Public Class DoCmd
    Inherits MarshalByRefObject

    Private Const acViewNormal As Short = 0

    Private mApplication As Application

    Friend Sub New(ByVal Application As Application)
        mApplication = Application
    End Sub

    ''' <summary>
    ''' The default View here is 2 (print preview), while in Access an omitted View means
    ''' acViewNormal, which prints at once; FilterName and WindowMode are ignored.
    ''' </summary>
    Public Sub OpenReport(ByVal ReportName As String, Optional ByVal View As Short = 2, Optional ByVal FilterName As Object = Nothing, Optional ByVal WhereCondition As String = "", Optional ByVal WindowMode As Short = 0, Optional ByVal OpenArgs As String = "")
        Dim strDatabase As String = mApplication.DatabaseFile
        mApplication.OpenReport = New Report(mApplication, ReportName, WhereCondition, OpenArgs)
        If View = acViewNormal Then PrintReport(mApplication.OpenReport)
    End Sub

    ''' <summary>
    ''' All three arguments are ignored: whatever report is open is dropped, and nothing is saved.
    ''' </summary>
    Public Sub Close(Optional ByVal ObjectType As Short = -1, Optional ByVal ObjectName As String = "", Optional ByVal Save As Short = 0)
        mApplication.OpenReport = Nothing
    End Sub

    ''' <summary>
    ''' The format is picked from OutputFile's extension rather than from OutputFormat, which only
    ''' shows up in the error; ObjectType is ignored.
    ''' </summary>
    Public Sub OutputTo(ByVal ObjectType As Short, ByVal ObjectName As String, ByVal OutputFormat As String, ByVal OutputFile As String)
        Dim objReport As Report = mApplication.OpenReport
        If objReport Is Nothing OrElse (ObjectName <> "" AndAlso ObjectName <> objReport.Name) Then
            Throw New Exception("The OutputTo action was canceled: the report isn't open.")
        End If
        Dim strLines As String() = objReport.Lines()
        Dim sb As New System.Text.StringBuilder
        Select Case Path.GetExtension(OutputFile).ToLower()
            Case ".html"
                sb.Append("<html><head><title>" & Net.WebUtility.HtmlEncode(objReport.Name) & "</title></head><body>")
                For Each strLine As String In strLines
                    sb.Append("<p>" & Net.WebUtility.HtmlEncode(strLine) & "</p>")
                Next
                sb.Append("</body></html>")
            Case ".rtf"
                sb.Append("{\rtf1\ansi ")
                For Each strLine As String In strLines
                    sb.Append(strLine.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}") & "\par ")
                Next
                sb.Append("}")
            Case ".xls"
                sb.Append("<?xml version=""1.0""?><Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet""><Worksheet ss:Name=""Report""><Table>")
                For Each strLine As String In strLines
                    sb.Append("<Row><Cell><Data ss:Type=""String"">" & Security.SecurityElement.Escape(strLine) & "</Data></Cell></Row>")
                Next
                sb.Append("</Table></Worksheet></Workbook>")
            Case ".txt", ".snp"
                sb.Append(String.Join(vbCrLf, strLines) & vbCrLf)
            Case Else
                Throw New Exception("The format '" & OutputFormat & "' isn't available for this report.")
        End Select
        File.WriteAllText(OutputFile, sb.ToString())
    End Sub

    ' Prints to the port of the default printer, which Windows keeps as "name,driver,port".
    Private Sub PrintReport(ByVal objReport As Report)
        Dim strDevice As String = ""
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\Windows")
            If key IsNot Nothing Then strDevice = Convert.ToString(key.GetValue("Device", ""))
        End Using
        Dim strParts As String() = strDevice.Split(","c)
        If strParts.Length < 3 OrElse strParts(2) = "" Then Throw New Exception("No printer is installed.")
        Dim sb As New System.Text.StringBuilder("%!PS-Adobe-3.0" & vbLf & "/Helvetica findfont 12 scalefont setfont" & vbLf)
        Dim intY As Integer = 720
        For Each strLine As String In objReport.Lines()
            sb.Append("72 " & intY & " moveto (" & strLine.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") show" & vbLf)
            intY -= 20
        Next
        sb.Append("showpage" & vbLf)
        File.WriteAllText(strParts(2), sb.ToString())
    End Sub

End Class
