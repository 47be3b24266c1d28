''' <summary>
''' Signs members in against the credentials of web.config's forms element: a plain stand-in for the
''' member database that the site signs in against.
''' </summary>
Public Class Obsalia_Login
    Inherits System.Web.UI.Page

    Protected WithEvents Login1 As Global.System.Web.UI.WebControls.Login

    Protected Sub Login1_Authenticate(ByVal sender As Object, ByVal e As AuthenticateEventArgs) Handles Login1.Authenticate
        e.Authenticated = FormsAuthentication.Authenticate(Login1.UserName, Login1.Password)
    End Sub
End Class
