Option Strict Off
Option Explicit On
''' <summary>
''' Samples memory every half second until the form's stop flag is set.
''' </summary>
Friend Class PerformanceTestTimer
	
	'********************************************************************************
	'Holds the calling forms's name so that I can use all it's functions.
	Private mfrmParent As frmPerformanceTest
	
	'********************************************************************************
	Public Sub Init(ByRef frmParent As frmPerformanceTest)
		
		mfrmParent = frmParent
		
	End Sub
	
    'check on the active instances of MS Access and display results to the calling form
    Public Sub SetSystemResorces()

        ' Empty start labels mark that no baseline has been taken yet.
        mfrmParent.lblMemoryUsedStart.Text = ""
        mfrmParent.lblMemoryUsedEnd.Text = ""
        mfrmParent.lblMemoryUsedUsed.Text = ""
        mfrmParent.lblTotalMemoryUsedStart.Text = ""
        mfrmParent.lblTotalMemoryUsedEnd.Text = ""
        mfrmParent.lblTotalMemoryUsedUsed.Text = ""
        mfrmParent.lblTotalMemoryDiff.Text = ""

        Dim objProcess As System.Diagnostics.Process

        Do 'loop control
            'doing it synchronous so need to loop for timer feel

            Try

                ' Any failure in a sample, such as no process with the returned ID, skips that
                ' sample and leaves the previous figures shown.
                Dim rc As New ReportClient.ReportClient
                objProcess = Process.GetProcessById(rc.GetDatabaseID(mfrmParent.cboDatabaseName.Text))

                ' Bytes divided by 1024^2, so 52428800 bytes gives 50 MB.
                mfrmParent.lblMemoryUsedEnd.Text = Math.Round(objProcess.WorkingSet / 1024 ^ 2, 2).ToString & " MB"
                objProcess.Dispose()

                'get total process memory
                Using myPerformanceCounter As New PerformanceCounter("MEMORY", "Committed Bytes")
                    ' This is system-wide committed memory, not just the database process.
                    mfrmParent.lblTotalMemoryUsedEnd.Text = Math.Round(myPerformanceCounter.RawValue / 1024 ^ 2, 2).ToString & " MB"
                End Using

                'If this is the start then mark the start of it
                If mfrmParent.lblTotalMemoryUsedStart.Text = "" And mfrmParent.lblMemoryUsedStart.Text = "" Then
                    ' Only the first successful sample sets the baseline.
                    mfrmParent.lblTotalMemoryUsedStart.Text = mfrmParent.lblTotalMemoryUsedEnd.Text
                    mfrmParent.lblMemoryUsedStart.Text = mfrmParent.lblMemoryUsedEnd.Text
                End If

                'total used and start
                Dim str1 As String
                Dim str2 As String

                str1 = mfrmParent.lblTotalMemoryUsedStart.Text
                str2 = mfrmParent.lblTotalMemoryUsedEnd.Text
                ' The last three characters, " MB", are cut off to parse the number back, so
                ' "812.5 MB" gives 812.5.
                mfrmParent.lblTotalMemoryUsedUsed.Text = Math.Round(Convert.ToDouble(str2.Substring(0, str2.Length - 3)) - Convert.ToDouble(str1.Substring(0, str1.Length - 3)), 2).ToString & " MB"

                'used and start
                str1 = mfrmParent.lblMemoryUsedStart.Text
                str2 = mfrmParent.lblMemoryUsedEnd.Text
                mfrmParent.lblMemoryUsedUsed.Text = Math.Round(Convert.ToDouble(str2.Substring(0, str2.Length - 3)) - Convert.ToDouble(str1.Substring(0, str1.Length - 3)), 2).ToString & " MB"

                'total used and start
                str1 = mfrmParent.lblTotalMemoryUsedUsed.Text
                str2 = mfrmParent.lblMemoryUsedUsed.Text
                ' Total growth minus process growth, so 120 MB and 80 MB give 40 MB grown outside
                ' the process.
                mfrmParent.lblTotalMemoryDiff.Text = Math.Round(Convert.ToDouble(str1.Substring(0, str1.Length - 3)) - Convert.ToDouble(str2.Substring(0, str2.Length - 3)), 2).ToString & " MB"

            Catch
                'wait till it get's settled down
            End Try
            'Wait for half a sec; Stop interrupts the wait, and that ends the sampling.
            Try
                Threading.Thread.Sleep(500)
            Catch ex As Threading.ThreadInterruptedException
                Exit Do
            End Try

            ' Checked only after the sleep, so stopping can take up to half a second.
            If mfrmParent.mStopLoop = True Then
                Exit Do
            End If
        Loop

    End Sub
End Class
