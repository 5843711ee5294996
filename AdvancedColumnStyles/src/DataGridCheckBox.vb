''' <summary>
''' Check box that the check box column style creates for each grid row and lays over its cell.
''' </summary>
Public Class DataGridCheckBox
    Inherits Windows.Forms.CheckBox

    Public isInEditOrNavigateMode As Boolean = True
    Public Sub New()
        MyBase.New()
   End Sub

   Private Sub DataGridCheckBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
       Try
       Catch
       End Try
    End Sub
End Class
