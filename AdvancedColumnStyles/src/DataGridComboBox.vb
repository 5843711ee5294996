''' <summary>
''' Combo box that the combo box column style creates for each grid row and lays over its cell.
''' </summary>
Public Class DataGridComboBox
    Inherits Windows.Forms.ComboBox

    Public isInEditOrNavigateMode As Boolean = True
    Public Sub New()
        MyBase.New()
   End Sub

   Private Sub DataGridComboBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
       Try
       Catch
       End Try
    End Sub
End Class
