''' <summary>
''' Starts the site with the README's start command on a free port, waits until it answers, and stops
''' it and its servers after the tests.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly BaseUrl As String
    Private ReadOnly site As Process

    Public Sub New()
        Root = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Root, "start"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port
        Dim info As New ProcessStartInfo(Path.Combine(Root, "start")) With {.UseShellExecute = False}
        info.EnvironmentVariables("PORT") = port.ToString()
        site = Process.Start(info)
        Dim deadline As Date = Date.Now.AddMinutes(3)
        Using client As New HttpClient()
            Do
                Try
                    client.GetAsync(BaseUrl & "/login.aspx").Result.EnsureSuccessStatusCode()
                    Exit Do
                Catch ex As Exception When Date.Now < deadline AndAlso Not site.HasExited
                    Threading.Thread.Sleep(500)
                End Try
            Loop
        End Using
    End Sub

    ''' <summary>A client of its own, with its own cookies, that doesn't follow redirects.</summary>
    Public Function NewClient() As HttpClient
        Return New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(BaseUrl)}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", site.Id.ToString()).WaitForExit()
        site.WaitForExit(30000)
    End Sub

End Class
