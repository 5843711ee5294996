Option Strict Off
Option Explicit On
''' <summary>
''' Runs one report repeatedly on the form's thread and shows progress through the form's controls.
''' </summary>
Friend Class PerformanceTestReports

	'********************************************************************************
	'Holds the calling forms's name so that I can use all it's functions.
	Private mfrmParent As frmPerformanceTest
	
	'********************************************************************************
	Public Sub Init(ByRef frmParent As frmPerformanceTest)
		
        mfrmParent = frmParent
		
	End Sub
	
	'********************************************************************************
	'run the selected report repeatedly and display progress to the calling form
	Public Sub RunReports()

        Dim tsTimeTaken As TimeSpan
        Dim tmStart As Date

        Dim lngLoop As Integer

        tmStart = Now

        mfrmParent.lblLoopStats.Text = "Loop 1 of " & mfrmParent.txtTimesToRun.Text

        ' CInt throws on non-numeric text, and zero or less runs no loop at all.
        For lngLoop = 1 To CInt(mfrmParent.txtTimesToRun.Text)

            Try

                GetReport(mfrmParent.cboDatabaseName.Text, mfrmParent.txtReportName.Text, ReportClient.ReportClient.EnumReportFormat.cyvetoReportFormatHTML, mfrmParent.txtReportQueryString.Text)

            Catch ex As Exception

                ' A failed report only updates the message, so the loop goes on and the last
                ' failure stays shown.
                mfrmParent.lblMessage.Text = "Report creation Failed: " & ex.Message

            End Try

            mfrmParent.lblLoopStats.Text = "Loop " & (lngLoop + 1).ToString & " of " & mfrmParent.txtTimesToRun.Text

            ' The loop runs on the UI thread, so this lets labels repaint and pending clicks run
            ' before the stop flag is read.
            System.Windows.Forms.Application.DoEvents()

            If mfrmParent.mStopLoop = True Then
                ' Counted as a full run counts, so the message below shows every report run.
                lngLoop = lngLoop + 1
                Exit For
            End If

        Next

        mfrmParent.lblLoopStats.Text = "Done"

        mfrmParent.cmdStop_Click("", New System.EventArgs)

        Beep()

        Dim tmFinish As Date = Now
        tsTimeTaken = tmFinish.Subtract(tmStart)

        ' A run leaves the counter one past the reports run, so 10 runs end at 11 and show 10. Hours
        ' count as minutes, so 1 h 5 min shows 65 Minutes.
        MessageBox.Show("Done" & vbCrLf & vbCrLf & "Access Reporter processed " & (lngLoop - 1).ToString & " reports and the difference is " & mfrmParent.lblTotalMemoryDiff.Text & vbCrLf & vbCrLf & "Time Taken " & Int(tsTimeTaken.TotalMinutes).ToString() & " Minutes, " & tsTimeTaken.Seconds.ToString() & " Seconds.", "Reports Generated", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Function GetReport(ByVal strDatabaseName As String, ByVal strReportName As String, ByVal enmReportFormat As ReportClient.ReportClient.EnumReportFormat, ByVal strReportFilter As String) As String

        Dim strResult As String = ""
        Dim rc As New ReportClient.ReportClient
        Try

            strResult = rc.GetReport(strDatabaseName, strReportName, strReportFilter, "", enmReportFormat)

        Catch ex As Exception

            ' Keeps the original exception as the inner exception.
            Throw New Exception(ex.Message, ex)

        End Try

        Return strResult

    End Function

End Class
