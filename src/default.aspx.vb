' On the page's first load only, passes the request path to QuerySessionStatus and writes shared
' CSS styling into litHead.
Partial Public Class help_api_default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = System.Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()
        End If

    End Sub

End Class
