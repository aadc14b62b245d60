Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' Sends a request that is not signed in to the sign-in page, which returns to path once the
        ''' user has signed in. A signed-in request goes on.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(ByVal path As String)
            Dim context As HttpContext = HttpContext.Current
            If Not context.Request.IsAuthenticated Then
                context.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(path), True)
            End If
        End Sub

        ''' <summary>
        ''' The site's styling for the head of a page: the body's font from the FontFamily and
        ''' FontSize settings in web.config.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & vbCrLf &
                "    body" & vbCrLf &
                "    {" & vbCrLf &
                "        font-family: " & WebConfigurationManager.AppSettings("FontFamily") & ";" & vbCrLf &
                "        font-size: " & WebConfigurationManager.AppSettings("FontSize") & ";" & vbCrLf &
                "    }" & vbCrLf &
                "</style>" & vbCrLf
        End Function

    End Class

End Namespace
