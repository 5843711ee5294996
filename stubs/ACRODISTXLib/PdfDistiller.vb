' Stand-in for Adobe Acrobat Distiller's type library (ACRODISTXLib), which is not on this
' machine. PdfDistillerClass hands each PostScript file on to Ghostscript (gs) and raises
' OnJobDone or OnJobFail when it is through.

Public Interface PdfDistiller
    Property bSpoolJobs() As Short
    Sub FileToPDF(ByVal strInputPostScript As String, ByVal strOutputPDF As String, ByVal strJobOptions As String)
    Event OnJobDone(ByVal strInputPostScript As String, ByVal strOutputPDF As String)
    Event OnJobFail(ByVal strInputPostScript As String, ByVal strOutputPDF As String)
End Interface

Public Class PdfDistillerClass
    Implements PdfDistiller

    Private mSpoolJobs As Short

    Public Event OnJobDone(ByVal strInputPostScript As String, ByVal strOutputPDF As String) Implements PdfDistiller.OnJobDone
    Public Event OnJobFail(ByVal strInputPostScript As String, ByVal strOutputPDF As String) Implements PdfDistiller.OnJobFail

    Public Property bSpoolJobs() As Short Implements PdfDistiller.bSpoolJobs
        Get
            Return mSpoolJobs
        End Get
        Set(ByVal Value As Short)
            mSpoolJobs = Value
        End Set
    End Property

    Public Sub FileToPDF(ByVal strInputPostScript As String, ByVal strOutputPDF As String, ByVal strJobOptions As String) Implements PdfDistiller.FileToPDF
        Dim info As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & NativePath(strOutputPDF) & """ """ & NativePath(strInputPostScript) & """")
        info.UseShellExecute = False
        Dim gs As Process = Process.Start(info)
        gs.WaitForExit()
        If gs.ExitCode = 0 Then
            RaiseEvent OnJobDone(strInputPostScript, strOutputPDF)
        Else
            RaiseEvent OnJobFail(strInputPostScript, strOutputPDF)
        End If
    End Sub

    ' Ghostscript is a native program, so the paths it is given use this system's separator.
    Private Shared Function NativePath(ByVal strPath As String) As String
        Return strPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

End Class
