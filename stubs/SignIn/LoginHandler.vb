' Stand-in for the site's sign-in page, which is not part of this code: a form with one user name
' field. A non-empty name is signed in with forms authentication and sent back to ReturnUrl; there is
' no password and no user store.
Namespace SignIn

    Public Class LoginHandler
        Implements IHttpHandler

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim userName As String = context.Request.Form("UserName")
            If Not String.IsNullOrEmpty(userName) Then
                FormsAuthentication.RedirectFromLoginPage(userName, False)
                Return
            End If
            context.Response.ContentType = "text/html"
            context.Response.Write("<!DOCTYPE html>" & vbCrLf &
                "<html><head><title>Sign in</title></head><body>" & vbCrLf &
                "<form method=""post"">User name: <input type=""text"" name=""UserName"" /> <input type=""submit"" value=""Sign in"" /></form>" & vbCrLf &
                "</body></html>" & vbCrLf)
        End Sub

    End Class

End Namespace
