' Starts the site with start.sh, waits until the page answers, and ends its process tree.
Public Class Site
    Implements IDisposable
    Public Const Url = "http://127.0.0.1:8080/Admin/login.aspx"
    ''' <summary>
    ''' The script path is resolved from the test output directory, four levels up.
    ''' </summary>
    Private ReadOnly Server As Process = Process.Start("bash", AppContext.BaseDirectory & "../../../../start.sh")

    Public Sub New()
        ' The loop polls once a second for up to 300 tries. Connection errors are swallowed while
        ' the site starts. If the site never answers, the constructor still returns and the tests
        ' fail on their own requests.
        For i = 1 To 300
            Try
                If New HttpClient().GetAsync(Url).Result.IsSuccessStatusCode Then Return
            Catch
            End Try
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Killing the whole tree also ends the server that start.sh launched.
        Server.Kill(True)
    End Sub
End Class

' The login page as a browser uses it: cookies kept, redirects not followed.
Public Class LoginTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' With redirects off, a successful login shows up as a 302. The container keeps rememberme and
    ''' the ticket between calls within one test.
    ''' </summary>
    Private ReadOnly Browser As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})

    Private Function Visit() As HttpResponseMessage
        Return Browser.GetAsync(Site.Url).Result
    End Function

    Private Function Post(password As String, choice As String) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String) From {{"username", "admin"}, {"password", password}, {"rememberme", choice}}
        Return Browser.PostAsync(Site.Url, New FormUrlEncodedContent(form)).Result
    End Function

    Private Shared Function Text(response As HttpResponseMessage) As String
        ' Text fails the test unless the page came back with 200.
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Sub ShowsTheWholeFormInTheMasterPage()
        Dim page = Text(Visit())
        For Each part In {"<title>", "login.ValidateForm = function(fobj)", "value=""a"" />Auto login", "<input type=""password"" name=""password""", "value="""" checked=""checked"" />Always ask", "value=""Login"""}
            Assert.Contains(part, page)
        Next
    End Sub

    <Fact>
    Sub WrongPasswordShowsTheMessageAndKeepsTheName()
        Dim page = Text(Post("wrong", ""))
        Assert.Contains("Incorrect user name or password", page)
        Assert.Contains("value=""admin""", page)
    End Sub

    <Fact>
    Sub RightPasswordRedirectsWithTheTicket()
        Dim response = Post("admin", "")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        ' The forms ticket has to be issued with the redirect.
        Assert.Contains(response.Headers.GetValues("Set-Cookie"), Function(cookie) cookie.Contains("AUTH="))
    End Sub

    <Fact>
    Sub AutoLoginNeedsAValidTicket()
        ' This header supplies a rememberme cookie with logintype "a" but no ticket. The page must
        ' show the form with Auto login preselected instead of redirecting.
        Browser.DefaultRequestHeaders.Add("Cookie", "rememberme=username=admin&logintype=a")
        Assert.Contains("value=""a"" checked", Text(Visit()))
    End Sub

    <Fact>
    Sub NextVisitFollowsTheChoice()
        ' "u" keeps the name for the next visit.
        Post("admin", "u")
        Dim page = Text(Visit())
        Assert.Contains("value=""admin""", page)
        Assert.Contains("value=""u""  checked", page)
        ' "a", together with the ticket now in the container, makes the next visit redirect.
        Post("admin", "a")
        Assert.Equal(HttpStatusCode.Found, Visit().StatusCode)
        ' "" deletes rememberme, so the name field comes back empty and Always ask is checked,
        ' even though the ticket remains.
        Post("admin", "")
        page = Text(Visit())
        Assert.Contains("size=""20"" value=""""", page)
        Assert.Contains("value="""" checked", page)
    End Sub
End Class
