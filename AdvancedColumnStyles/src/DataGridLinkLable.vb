''' <summary>
''' Link label that the linked label column style lays over a grid cell; a click opens the label's
''' text as a link.
''' </summary>
Public Class DataGridLinkLable
    Inherits Windows.Forms.LinkLabel

    Public isInEditOrNavigateMode As Boolean = True
    Public Sub New()
        MyBase.New()
   End Sub

    Private Sub DataGridLinkLable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Try
           Dim target As Uri = Nothing
           ' Only absolute http, https or mailto text is started; any other text, or a failure,
           ' does nothing.
           If Uri.TryCreate(Me.Text, UriKind.Absolute, target) AndAlso _
              (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps OrElse target.Scheme = Uri.UriSchemeMailto) Then
               Process.Start(target.AbsoluteUri)
           End If
        Catch
        End Try
    End Sub
End Class
