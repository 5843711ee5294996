' Acts as a client for a report server reached over .NET Remoting on TCP port 7985. The
' constructor registers the server type as a well-known client type for the application domain.
' Each method then creates a proxy with New and forwards a single call. Server errors come back as
' new exceptions that wrap the original. A refused connection in GetReport gets its own message.
Option Strict On

Imports System.Runtime.Remoting
Imports ReportObjects

Public Class ReportClient
    ''' <summary>
    ''' Values are sent to the server as plain integers, so the numbers must stay fixed; defining
    ''' RPF_NO_SNP drops SNP and leaves 3 unused.
    ''' </summary>
    Enum EnumReportFormat
        cyvetoReportFormatHTML = 0
        cyvetoReportFormatPDF = 1
        cyvetoReportFormatRTF = 2
#If Not RPF_NO_SNP Then
        cyvetoReportFormatSNP = 3
#End If
        cyvetoReportFormatTXT = 4
        cyvetoReportFormatXLS = 5
    End Enum

    Public Sub New(ByVal strDestinationComputer As String)
        'See if it's already registered
        Dim boolFound As Boolean = False
        Dim i As Integer
        Dim arrEntries As WellKnownClientTypeEntry() = RemotingConfiguration.GetRegisteredWellKnownClientTypes

        ' Only the first registration takes effect, so later instances reuse the first host even
        ' if given another name.
        For i = arrEntries.GetLowerBound(0) To arrEntries.GetUpperBound(0)

            If arrEntries(i).TypeName = _
               (GetType(ReportObjects.ReportServer)).ToString Then
                boolFound = True
            End If
        Next i

        If boolFound = False Then
            RemotingConfiguration.RegisterWellKnownClientType(GetType(ReportObjects.ReportServer), _
                "tcp://" & strDestinationComputer & ":7985/ReportServer")
        End If
    End Sub

    Public Sub New()
        ' With no host given, the client uses the local machine.
        MyClass.New("127.0.0.1")
    End Sub

    Public Function GetReport(ByVal strDatabaseName As String, _
      ByVal strReportName As String, ByVal strFilter As String, _
      ByVal strReportArgs As String, _
      ByVal enmReportFormat As EnumReportFormat) As String
        Dim report As Report
        ' New on a registered well-known type returns a proxy to the remote object.
        Dim cyvetoReportServer As New ReportObjects.ReportServer

        Try
            report = cyvetoReportServer.CreateReport(strDatabaseName, _
                 strReportName, strFilter, strReportArgs, CType(enmReportFormat, Integer))
            Return report.FileName
        Catch ex As Exception
            ' The match is on the exact message text, so any other wording falls through to the
            ' generic rethrow.
            If ex.Message = "No connection could be made because the target " & _
                "machine actively refused it" Then
                Throw New Exception("Could not connect to the CYVETO Access Reporter Service." & _
                    vbNewLine & vbNewLine & "Please make sure it is running.", ex)
            Else
                Throw New Exception(ex.Message, ex)
            End If
        End Try
    End Function

    Public Function GetAccessDoCmd(ByVal strDatabaseName As String) As Object
        Dim cyvetoReportServer As New ReportObjects.ReportServer

        Try
            Return cyvetoReportServer.DoCmd(strDatabaseName)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Function

    Public Function GetDatabaseID(ByVal strDatabaseName As String) As Integer
        Dim cyvetoReportServer As New ReportObjects.ReportServer
        ' There is no Try here, so server exceptions reach the caller unwrapped.
        Return cyvetoReportServer.GetReportProcessID(strDatabaseName)
    End Function

    Public Sub RestartAccess(ByVal strDatabaseName As String)
        Dim cyvetoReportServer As New ReportObjects.ReportServer

        Try
            cyvetoReportServer.RestartAccess(strDatabaseName)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    Public Sub CloseAccess(ByVal strDatabaseName As String)
        Dim cyvetoReportServer As New ReportObjects.ReportServer

        Try
            cyvetoReportServer.CloseAccess(strDatabaseName)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub
End Class
