Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ReportObjects
Imports Xunit

''' <summary>
''' What the tests share: the UI pump, answers to modal windows, a mail server on 127.0.0.1:25 and
''' the service with its databases. The test command points the registry, the event log and HOME
''' at a fresh folder, so everything here starts empty.
''' </summary>
Public Module Harness

    ''' <summary>
    ''' The process id in the name keeps separate test runs apart; NewFolder creates this folder
    ''' along with each subfolder it makes.
    ''' </summary>
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "reportserver-tests-" & Process.GetCurrentProcess().Id)
    ''' <summary>
    ''' RunTool and RegisterService look for their programs here, beside the test assembly.
    ''' </summary>
    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' RegisterService registers the service under this name, and ServiceController.exe create also
    ''' stores it as the display name.
    ''' </summary>
    Public Const ServiceName As String = "CYVETO Access Reporter For IIS"

    ''' <summary>
    ''' The loop handles pending UI messages every 20 ms, and at least once even for 0 ms, so forms
    ''' lay out and Windows Forms timers such as the one in Dialogs can fire while a test runs on
    ''' the UI thread.
    ''' </summary>
    Public Sub Pump(ByVal intMilliseconds As Integer)
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(intMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < dtEnd
    End Sub

    ''' <summary>
    ''' Runs a program from Bin under mono with each argument in double quotes and blocks until it
    ''' exits; RegisterService, for one, runs ServiceController.exe with create, the service name
    ''' and ReportHost.exe's full path, and expects 0.
    ''' </summary>
    Public Function RunTool(ByVal strExe As String, ByVal ParamArray args As String()) As Integer
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Bin, strExe) & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        info.UseShellExecute = False
        Dim p As Process = Process.Start(info)
        p.WaitForExit()
        Return p.ExitCode
    End Function

    Public Function NewFolder(ByVal strName As String) As String
        Dim strPath As String = Path.Combine(Work, strName)
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' Stores a database whose file and output folder exist.
    ''' </summary>
    Public Function AddDatabase(ByVal strName As String, Optional ByVal bolEnabled As Boolean = True) As ReportDatabase
        Dim db As New ReportDatabase()
        db.DatabaseName = strName
        db.ReportDatabaseFile = Path.Combine(NewFolder(strName), strName & ".mdb")
        File.WriteAllText(db.ReportDatabaseFile, "")
        db.OutputPath = NewFolder(strName & "Out")
        db.Enabled = bolEnabled
        Dim rs As New ReportSetting()
        rs.SetDatabase(db)
        Return db
    End Function

    ''' <summary>
    ''' Polls up to 50 times, 100 ms apart, so about five seconds; an ArgumentException from
    ''' GetProcessById means no such process exists, which also counts as ended.
    ''' </summary>
    Public Function Ended(ByVal intProcessId As Integer) As Boolean
        For i As Integer = 1 To 50
            Try
                If Process.GetProcessById(intProcessId).HasExited Then Return True
            Catch ex As ArgumentException
                Return True
            End Try
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Sub RegisterService()
        Assert.Equal(0, RunTool("ServiceController.exe", "create", ServiceName, Path.Combine(Bin, "ReportHost.exe")))
    End Sub

End Module

''' <summary>
''' Answers the message boxes that code under test shows, in turn, from a timer on the UI thread,
''' and closes the named windows that it shows modally. What each box said is kept.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    ''' <summary>
    ''' Holds "title: text" for each message box and "window name" for each window closed; only the
    ''' timer, which ticks on the UI thread, adds to it.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Private mAnswers As New Queue(Of DialogResult)
    Private mClose As String()
    Private WithEvents mTimer As New Timer()

    ''' <summary>
    ''' Answers are used in the order given, and once they run out every box is answered OK.
    ''' </summary>
    Public Sub New(ByVal ParamArray answers As DialogResult())
        For Each answer As DialogResult In answers
            mAnswers.Enqueue(answer)
        Next
        ' Ticks come only while the UI thread handles messages, such as inside a modal box's own
        ' loop or during Pump, so this is how a blocking box gets answered.
        mTimer.Interval = 100
        mTimer.Start()
    End Sub

    Public Sub CloseWindows(ByVal ParamArray strNames As String())
        mClose = strNames
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' A copy of OpenForms is walked, because closing a form changes the collection.
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not frm.Visible Then
            ElseIf frm.GetType().Name = "MessageBoxForm" Then
                ' The box's text is read by reflection from the non-public msgbox_text field of
                ' the message box form.
                Messages.Add(frm.Text & ": " & CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                ' Setting DialogResult on a modal form closes it, and the ShowDialog call that
                ' opened it returns this value.
                frm.DialogResult = If(mAnswers.Count > 0, mAnswers.Dequeue(), DialogResult.OK)
            ElseIf frm.Modal AndAlso mClose IsNot Nothing AndAlso mClose.Contains(frm.Name) Then
                Messages.Add("window " & frm.Name)
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Once the timer is disposed, no further box is answered.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub

End Class

''' <summary>
''' A mail server on 127.0.0.1:25 that keeps each message it is sent.
''' </summary>
Public Class MailServer
    Implements IDisposable

    Public ReadOnly Received As New List(Of String)
    ''' <summary>
    ''' Binding to this port throws a SocketException in New if the port is already in use.
    ''' </summary>
    Private mListener As New TcpListener(IPAddress.Loopback, 25)

    Public Sub New()
        mListener.Start()
        Dim t As New Threading.Thread(AddressOf Serve)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Serves one client at a time: it greets with 220 and answers 250 to every command and to each
    ''' finished message; text after DATA is kept up to the line ".", and QUIT gets 221 and ends the
    ''' connection; Dispose makes the accept throw, which the empty Catch turns into the end of the
    ''' thread.
    ''' </summary>
    Private Sub Serve()
        Try
            Do
                Using client As TcpClient = mListener.AcceptTcpClient()
                    Dim reader As New StreamReader(client.GetStream())
                    Dim writer As New StreamWriter(client.GetStream())
                    writer.AutoFlush = True
                    writer.Write("220 localhost" & vbCrLf)
                    Dim strLine As String = reader.ReadLine()
                    Do While strLine IsNot Nothing AndAlso Not strLine.ToUpper().StartsWith("QUIT")
                        If strLine.ToUpper().StartsWith("DATA") Then
                            writer.Write("354 go on" & vbCrLf)
                            Dim sb As New Text.StringBuilder()
                            strLine = reader.ReadLine()
                            Do While strLine <> "."
                                sb.AppendLine(strLine)
                                strLine = reader.ReadLine()
                            Loop
                            SyncLock Received
                                Received.Add(sb.ToString())
                            End SyncLock
                        End If
                        writer.Write("250 ok" & vbCrLf)
                        strLine = reader.ReadLine()
                    Loop
                    writer.Write("221 bye" & vbCrLf)
                End Using
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checks every 100 ms, for up to 20 seconds, for the first message that contains strText, and
    ''' returns Nothing if none arrives; it takes the same lock as Serve, since Received grows on
    ''' the server thread.
    ''' </summary>
    Public Function WaitFor(ByVal strText As String) As String
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(20)
        Do While DateTime.Now < dtEnd
            SyncLock Received
                For Each strMail As String In Received
                    If strMail.Contains(strText) Then Return strMail
                Next
            End SyncLock
            Threading.Thread.Sleep(100)
        Loop
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener makes the pending accept in Serve throw, which ends the serving
        ' loop.
        mListener.Stop()
    End Sub

End Class
