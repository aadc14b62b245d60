''' <summary>
''' Checks the API help page end to end against the site that SiteFixture starts and all tests
''' share. A signed-out request must be redirected to sign-in, and a signed-in one must get the page
''' with the site styling, its text and its two documentation buttons. Each test takes a new client
''' from NewClient, so no cookies carry over between tests, and redirects come back as 302 responses
''' to assert on rather than being followed. SignedInPage posts a user name, then follows the
''' returned Location by hand, so the sign-in cookie is in that client before the page is fetched.
''' </summary>
Public Class PageTests
    Implements IClassFixture(Of SiteFixture)

    Private Const PagePath As String = "/help/api/default.aspx"
    ''' <summary>
    ''' The raw header is compared as a string, so this must match HttpUtility.UrlEncode exactly,
    ''' including its lowercase %2f.
    ''' </summary>
    Private Const SignInPath As String = "/login.aspx?ReturnUrl=%2fhelp%2fapi%2fdefault.aspx"
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    ''' <summary>Signs in through the sign-in page and returns the page it sends the client back to.</summary>
    Private Function SignedInPage(ByVal client As HttpClient) As HttpResponseMessage
        Dim form As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("UserName", "tester")})
        Dim signIn As HttpResponseMessage = client.PostAsync(SignInPath, form).Result
        Assert.Equal(HttpStatusCode.Found, signIn.StatusCode)
        ' A Location equal to the bare page path shows that sign-in honoured ReturnUrl.
        Assert.Equal(PagePath, signIn.Headers.Location.OriginalString)
        Return client.GetAsync(signIn.Headers.Location).Result
    End Function

    <Fact>
    Public Sub SignedOutRequestIsSentToSignIn()
        Dim response As HttpResponseMessage = site.NewClient().GetAsync(PagePath).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal(SignInPath, response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SignedInUserGetsWholePageWithSiteStyling()
        Dim response As HttpResponseMessage = SignedInPage(site.NewClient())
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim html As String = response.Content.ReadAsStringAsync().Result
        ' The expected font values come from the site's own web.config, so the test follows
        ' whatever the settings hold.
        Dim settings = XDocument.Load(Path.Combine(site.Root, "src", "web.config")).Descendants("appSettings").Elements("add")
        Dim setting = Function(key As String) settings.First(Function(add) add.@key = key).@value
        Dim styling As Integer = html.IndexOf("font-family: " & setting("FontFamily") & ";" & vbCrLf & "        font-size: " & setting("FontSize") & ";")
        ' The styling must sit after the title and before the page's .rdContent:hover rule. A
        ' missing block gives an IndexOf of -1, which falls below the range and fails.
        Assert.InRange(styling, html.IndexOf("</title>") + 1, html.IndexOf(".rdContent:hover") - 1)
        Assert.Contains("The Passwordstate API is a HTTP Based Services interface", html)
        Assert.Contains(">Standard API Documentation</a>", html)
        Assert.Contains(">Windows Integrated API Documentation</a>", html)
    End Sub

    <Fact>
    Public Sub DocumentationButtonsOpenNewTabsWithoutPostbackAndPageFilesAreServed()
        Dim client As HttpClient = site.NewClient()
        ' The static files below are fetched with this same client, so they carry the sign-in
        ' cookie.
        Dim html As String = SignedInPage(client).Content.ReadAsStringAsync().Result
        Assert.Matches("<a id=""APIButton1""[^>]* onclick=""OpenStandardAPIDocumentation\(\); return false;""[^>]*>Standard API Documentation</a>", html)
        Assert.Matches("<a id=""APIButton2""[^>]* onclick=""OpenWinAPIDocumentation\(\); return false;""[^>]*>Windows Integrated API Documentation</a>", html)
        ' The \s* allows any line break or indentation between the brace and the window.open line.
        Assert.Matches("function OpenStandardAPIDocumentation\(\) {\s*var win = window.open\('/api/', '_blank'\);", html)
        Assert.Matches("function OpenWinAPIDocumentation\(\) {\s*var win = window.open\('/winapi/', '_blank'\);", html)
        For Each file As String In {"/App_Themes/stylesheet-8000.css", "/App_JScript/jquery-1.12.4.min.js", "/App_JScript/cs_library-8680.min.js", "/images/black-hosts-16.png"}
            Assert.Equal(HttpStatusCode.OK, client.GetAsync(file).Result.StatusCode)
        Next
    End Sub

End Class
