Imports System.IO

''' <summary>
''' One database's settings.
''' </summary>
Public Class ReportDatabase

    Public Property DatabaseName As String = ""
    Public Property ReportDatabaseFile As String = ""
    Public Property OutputPath As String = ""
    Public Property URLPath As String = ""
    Public Property Enabled As Boolean = False
    ''' <summary>
    ''' Access is restarted once its process uses more than this many MB.
    ''' </summary>
    Public Property KillSize As Integer = 200
    Public Property SMTPErrorNotification As Boolean = False
    Public Property SMTPResetNotification As Boolean = False
    Public Property SMTPServerIP As String = ""
    Public Property SMTPEmailFrom As String = ""
    Public Property SMTPEmailTo As String = ""

    ''' <summary>
    ''' The rules of frmDatabaseOptions.IsValidConfig: the report database file and the output folder
    ''' exist, and the memory limit is at least 5 MB.
    ''' </summary>
    Public Function IsValid() As Boolean
        Return File.Exists(ReportDatabaseFile) AndAlso Directory.Exists(OutputPath) AndAlso KillSize >= 5
    End Function

End Class
