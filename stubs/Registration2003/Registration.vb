' Stand-in for the maker's registration library (CYVETO.Registration2003), which is not on this
' machine. It always answers "not registered"; only a test's own call to SetRegisteredForTest
' changes that, for that test process alone.

Public Enum enumRegisterType
    NotSet = 0
End Enum

Public Class Registration

    Private Shared mRegistered As Boolean = False

    Private mstrProduct As String
    Private mdblVersion As Double
    Private mstrApplication As String

    Public Sub New(ByVal RegisterType As enumRegisterType, ByVal TrialDays As Integer, ByVal Product As String, ByVal Version As Double, ByVal ApplicationName As String, ByVal ReadMeURL As String, ByVal HomeURL As String)
        mstrProduct = Product
        mdblVersion = Version
        mstrApplication = ApplicationName
    End Sub

    Public Function IsRegistered() As Boolean
        Return mRegistered
    End Function

    Public Shared Sub SetRegisteredForTest(ByVal Registered As Boolean)
        mRegistered = Registered
    End Sub

    Public Sub ShowAbout()
        MessageBox.Show(mstrProduct & vbCrLf & "Version " & mdblVersion & vbCrLf & mstrApplication & vbCrLf & vbCrLf & _
            IIf(mRegistered, "Registered", "This copy is not registered."), "About " & mstrApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
