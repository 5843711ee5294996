''' <summary>
''' The report server that the service publishes over remoting as a singleton. It keeps one
''' ReportGenerator, and so one Access instance, per enabled database, made on first use.
''' </summary>
Public Class ReportServer
    Inherits MarshalByRefObject

    Private mGenerators As New Hashtable
    Private mbolErrorsInStartup As Boolean = False

    ''' <summary>
    ''' The published singleton must not expire.
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' True once a database has failed to load.
    ''' </summary>
    Public ReadOnly Property bolErrorsInStartup() As Boolean
        Get
            Return mbolErrorsInStartup
        End Get
    End Property

    Public Function CreateReport(ByVal strDatabaseName As String, ByVal strReportName As String, ByVal strFilter As String, ByVal strReportArgs As String, ByVal intReportFormat As Integer) As Report
        Return GetGenerator(strDatabaseName).CreateReport(strReportName, strFilter, strReportArgs, CType(intReportFormat, Report.EnumReportFormat))
    End Function

    Public Function DoCmd(ByVal strDatabaseName As String) As Object
        Return GetGenerator(strDatabaseName).DoCmd
    End Function

    Public Function GetReportProcessID(ByVal strDatabaseName As String) As Integer
        Return GetGenerator(strDatabaseName).ProcessID
    End Function

    ''' <summary>
    ''' The reports processed for the database; loads the database when it isn't yet.
    ''' </summary>
    Public Function GetReportCount(ByVal strDatabaseName As String) As Integer
        Return GetGenerator(strDatabaseName).ReportCount
    End Function

    Public Sub RestartAccess(ByVal strDatabaseName As String)
        GetGenerator(strDatabaseName).RestartAccess()
    End Sub

    ''' <summary>
    ''' Closes the database's Access; the next call for the database starts it again.
    ''' </summary>
    Public Sub CloseAccess(ByVal strDatabaseName As String)
        GetGenerator(strDatabaseName).CloseAccess()
        SyncLock mGenerators
            mGenerators.Remove(strDatabaseName.ToLower())
        End SyncLock
    End Sub

    Public Sub ShutDownAllAccessDatabases()
        SyncLock mGenerators
            For Each objGenerator As ReportGenerator In mGenerators.Values
                objGenerator.CloseAccess()
            Next
            mGenerators.Clear()
        End SyncLock
    End Sub

    Public Shared Sub LogMessage(ByVal strMessage As String)
        LogMessage(strMessage, EventLogEntryType.Information)
    End Sub

    Public Shared Sub LogMessage(ByVal strMessage As String, ByVal EventLogEntryType As EventLogEntryType)
        Using log As New EventLog
            log.Source = Loader.cyvetoReporterWindowsServiceName
            log.WriteEntry(strMessage, EventLogEntryType)
        End Using
    End Sub

    Private Function GetGenerator(ByVal strDatabaseName As String) As ReportGenerator
        SyncLock mGenerators
            Dim objGenerator As ReportGenerator = CType(mGenerators(strDatabaseName.ToLower()), ReportGenerator)
            If objGenerator Is Nothing Then
                Dim db As ReportDatabase = New ReportSetting().GetDatabase(strDatabaseName)
                If Not db.Enabled Then Throw New Exception("The database '" & strDatabaseName & "' is not enabled.")
                Try
                    objGenerator = New ReportGenerator(db.DatabaseName, db.ReportDatabaseFile, db.OutputPath)
                Catch ex As Exception
                    mbolErrorsInStartup = True
                    LogMessage("The database '" & strDatabaseName & "' could not be loaded - " & ex.Message & " " & Convert.ToString(ex.InnerException?.Message), EventLogEntryType.Error)
                    Throw
                End Try
                mGenerators(strDatabaseName.ToLower()) = objGenerator
            End If
            Return objGenerator
        End SyncLock
    End Function

End Class
