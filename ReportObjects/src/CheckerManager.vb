Imports System.Text

''' <summary>
''' Watches Access's windows while started, every quarter second, for the dialogs that its checkers
''' know; each dialog found is answered and reported by an event.
''' </summary>
Public Class CheckerManager

    Public Event CheckerManagerActioned(ByVal sender As Object, ByVal e As Object)
    Public Event CheckerManagerError(ByVal sender As Object, ByVal e As CheckerErrorErrorArgs)

    ''' <summary>
    ''' Access's main window; only dialogs that it owns are answered. Zero answers any.
    ''' </summary>
    Public parentHwnd As IntPtr = IntPtr.Zero

    Private mCheckers As New ArrayList
    Private mTimer As Threading.Timer

    Public Sub Add(ByVal objChecker As Checker)
        SyncLock mCheckers
            mCheckers.Add(objChecker)
        End SyncLock
    End Sub

    Public Sub Clear()
        SyncLock mCheckers
            mCheckers.Clear()
        End SyncLock
    End Sub

    Public Sub StartChecker()
        If mTimer Is Nothing Then mTimer = New Threading.Timer(AddressOf CheckWindows, Nothing, 0, 250)
    End Sub

    Public Sub StopChecker()
        If mTimer IsNot Nothing Then mTimer.Dispose()
        mTimer = Nothing
    End Sub

    Private Sub CheckWindows(ByVal state As Object)
        Dim objCheckers As Object()
        SyncLock mCheckers
            objCheckers = mCheckers.ToArray()
        End SyncLock
        For Each objChecker As Checker In objCheckers
            Dim strMessage As String = objChecker.Resolve(parentHwnd)
            If strMessage Is Nothing Then
            ElseIf TypeOf objChecker Is CheckerVBError Then
                RaiseEvent CheckerManagerError(objChecker, New CheckerErrorErrorArgs(strMessage))
            Else
                RaiseEvent CheckerManagerActioned(objChecker, EventArgs.Empty)
            End If
        Next
    End Sub

End Class

Public Class CheckerErrorErrorArgs
    Inherits EventArgs

    Public ReadOnly ErrorMessage As String

    Public Sub New(ByVal strErrorMessage As String)
        ErrorMessage = strErrorMessage
    End Sub

End Class

''' <summary>
''' A dialog that Access may show: found by its title, answered with one of its buttons. Finding
''' windows needs Windows' user32; where there is none, as under Mono, no dialog is ever found.
''' </summary>
Public MustInherit Class Checker

    Private Const GW_OWNER As Integer = 4
    Private Const BM_CLICK As Integer = &HF5

    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function FindWindowEx Lib "user32" (ByVal hWndParent As IntPtr, ByVal hWndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    Private Declare Auto Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal uCmd As Integer) As IntPtr
    Private Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Private Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Private mstrDialogTitle As String
    Private mstrAnswerButton As String

    Protected Sub New(ByVal strDialogTitle As String, ByVal strAnswerButton As String)
        mstrDialogTitle = strDialogTitle
        mstrAnswerButton = strAnswerButton
    End Sub

    ''' <summary>
    ''' Answers the dialog and returns its message, or Nothing when it isn't shown.
    ''' </summary>
    Friend Function Resolve(ByVal parentHwnd As IntPtr) As String
        Try
            Dim hDialog As IntPtr = FindWindow("#32770", mstrDialogTitle)
            If hDialog = IntPtr.Zero Then Return Nothing
            If parentHwnd <> IntPtr.Zero AndAlso GetWindow(hDialog, GW_OWNER) <> parentHwnd Then Return Nothing
            Dim sbMessage As New StringBuilder(1024)
            Dim hText As IntPtr = FindWindowEx(hDialog, IntPtr.Zero, "Static", Nothing)
            Do While hText <> IntPtr.Zero AndAlso sbMessage.Length = 0
                GetWindowText(hText, sbMessage, sbMessage.Capacity)
                hText = FindWindowEx(hDialog, hText, "Static", Nothing)
            Loop
            SendMessage(FindWindowEx(hDialog, IntPtr.Zero, "Button", mstrAnswerButton), BM_CLICK, IntPtr.Zero, IntPtr.Zero)
            Return sbMessage.ToString()
        Catch ex As DllNotFoundException
            Return Nothing
        Catch ex As EntryPointNotFoundException
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' A Visual Basic run-time error in the report's code: ended, its message reported as an error.
''' </summary>
Public Class CheckerVBError
    Inherits Checker
    Public Sub New()
        MyBase.New("Microsoft Visual Basic", "&End")
    End Sub
End Class

''' <summary>
''' The set-up Access runs the first time in a new user's profile.
''' </summary>
Public Class CheckerRunFirstTime
    Inherits Checker
    Public Sub New()
        MyBase.New("Microsoft Office Access Setup", "OK")
    End Sub
End Class

''' <summary>
''' The question after Access was not shut down properly.
''' </summary>
Public Class CheckerSafeShutdown
    Inherits Checker
    Public Sub New()
        MyBase.New("Microsoft Office Access", "&No")
    End Sub
End Class

''' <summary>
''' The security warning before a database with code opens.
''' </summary>
Public Class CheckerSecurity
    Inherits Checker
    Public Sub New()
        MyBase.New("Security Warning", "&Open")
    End Sub
End Class
