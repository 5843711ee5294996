''' <summary>
''' A generated report, returned across remoting.
''' </summary>
<Serializable()> Public Class Report

    ''' <summary>
    ''' The same names and numbers as ReportClient's.
    ''' </summary>
    Public Enum EnumReportFormat
        cyvetoReportFormatHTML = 0
        cyvetoReportFormatPDF = 1
        cyvetoReportFormatRTF = 2
        cyvetoReportFormatSNP = 3
        cyvetoReportFormatTXT = 4
        cyvetoReportFormatXLS = 5
    End Enum

    Public Property FileName As String
    Public Property ReportFormat As EnumReportFormat
    Public Property ReportName As String
    Public Property WhereClause As String

    ''' <summary>
    ''' Access's output format name, ending in the file pattern that gives the extension.
    ''' </summary>
    Public Shared Function GetReportFormatName(ByVal enmReportFormat As EnumReportFormat) As String
        Select Case enmReportFormat
            Case EnumReportFormat.cyvetoReportFormatHTML
                Return "HTML (*.html)"
            Case EnumReportFormat.cyvetoReportFormatPDF
                Return "PDF Format (*.pdf)"
            Case EnumReportFormat.cyvetoReportFormatRTF
                Return "Rich Text Format (*.rtf)"
            Case EnumReportFormat.cyvetoReportFormatSNP
                Return "Snapshot Format (*.snp)"
            Case EnumReportFormat.cyvetoReportFormatTXT
                Return "MS-DOS Text (*.txt)"
            Case EnumReportFormat.cyvetoReportFormatXLS
                Return "Microsoft Excel (*.xls)"
            Case Else
                Throw New ArgumentException("Unknown report format " & CInt(enmReportFormat) & ".", "enmReportFormat")
        End Select
    End Function

End Class
