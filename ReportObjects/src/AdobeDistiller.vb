' Converts a PostScript file to PDF through the Acrobat Distiller COM object and blocks until the
' job finishes. FileToPDF sets the two shared flags, starts the job, then polls them while the
' event handlers update them. Distiller processes are killed before each conversion and after a
' successful one; a failed or timed-out job throws rather than returning False.
Imports ACRODISTXLib
Imports System.Environment

Public Class AdobeDistiller

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below receive the distiller's job events.
    ''' </summary>
    Private WithEvents pdfDist As ACRODISTXLib.PdfDistiller
    Private bolWorking As Boolean = False
    Private bolSuccessful As Boolean = True
    Public Function FileToPDF(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strJobOptions As String) As Boolean
        ' Kills every AcroDist process on this machine, including ones not started here.
        KillDistiller()
        Try
            If pdfDist Is Nothing Then
                pdfDist = New PdfDistillerClass
                pdfDist.bSpoolJobs = 1
            End If
            bolWorking = True
            bolSuccessful = True
            pdfDist.FileToPDF(strInputFile, strOutputFile, strJobOptions)
            Dim dteStart As System.DateTime = System.DateTime.Now
            Dim intWait As Integer = 60
            ' Stops when OnJobDone or OnJobFail clears bolWorking, or after 60 seconds, polling
            ' every 100 ms; a job still running then has failed.
            While (bolWorking And dteStart.AddSeconds(intWait) > System.DateTime.Now)
                System.Threading.Thread.Sleep(100)
            End While
            If bolWorking Then bolSuccessful = False
        Catch ex As Exception
            bolSuccessful = False
        End Try
        ' Any caught exception is discarded and replaced by this message naming the output file.
        If Not bolSuccessful Then
            Throw New Exception("The Acrobat Distiller did not convert the PostScript file " & strOutputFile & " successfully.")
        End If
        KillDistiller()
        ' Only reachable when the job succeeded, so this returns True.
        Return bolSuccessful

    End Function

    Private Sub pdfDist_OnJobDone(ByVal strInputPostScript As String, ByVal strOutputPDF As String) Handles pdfDist.OnJobDone
        bolWorking = False
        bolSuccessful = True
    End Sub
    Private Sub pdfDist_OnJobFail(ByVal strInputPostScript As String, ByVal strOutputPDF As String) Handles pdfDist.OnJobFail
        bolWorking = False
        bolSuccessful = False
    End Sub
    Private Sub KillDistiller()
        For Each objProcess As Process In Process.GetProcessesByName("AcroDist", MachineName)
            objProcess.Kill()
        Next
    End Sub
End Class
