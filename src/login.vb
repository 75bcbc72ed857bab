' The login page's object: signs the administrator in with forms authentication and keeps
' the remember-me choice in the rememberme cookie.
Public Class login
    Public sUsername As String = ""
    Public sLoginType As String = "" ' "a" auto login, "u" save user name, "" always ask
    Public Message As String = ""
    Public PageHeader As String = ""
    Public PageFooter As String = ""
    Private Page As _login

    Public Sub New(page As _login)
        Me.Page = page
    End Sub

    Public Sub Page_Main()
        ' The cookie is read before the method check: a GET uses it to prefill the name and
        ' choice, and a successful POST replaces it.
        Dim cookie As HttpCookie = Page.Request.Cookies("rememberme")
        If Page.Request.HttpMethod = "POST" Then
            sUsername = Page.Request.Form("username")
            sLoginType = Page.Request.Form("rememberme")
            ' The name and password are checked against the forms authentication credentials. On
            ' failure the typed name stays in sUsername, so the form can show it again.
            If FormsAuthentication.Authenticate(sUsername, Page.Request.Form("password")) Then
                cookie = New HttpCookie("rememberme")
                ' A non-empty choice stores the name and choice for a year. An empty choice sends
                ' the same cookie with a past expiry, so the browser deletes it.
                If sLoginType <> "" Then
                    cookie("username") = sUsername
                    cookie("logintype") = sLoginType
                    cookie.Expires = Now.AddYears(1)
                Else
                    cookie.Expires = Now.AddYears(-1)
                End If
                Page.Response.Cookies.Add(cookie)
                ' Only "a" makes the authentication ticket persistent. "u" and "" give a session
                ' ticket.
                FormsAuthentication.RedirectFromLoginPage(sUsername, sLoginType = "a")
            Else
                Message = Page.Language.Phrase("InvalidUidPwd")
            End If
        ElseIf cookie IsNot Nothing Then
            sUsername = cookie("username")
            sLoginType = cookie("logintype")
            ' The rememberme cookie alone never signs anyone in. Auto login redirects only when
            ' the request already carries a valid ticket.
            If sLoginType = "a" AndAlso Page.User.Identity.IsAuthenticated Then
                FormsAuthentication.RedirectFromLoginPage(Page.User.Identity.Name, True)
            End If
        End If
    End Sub

    Public Sub ShowMessage()
        If Message <> "" Then
            Page.Response.Write("<p class=""aspnetmaker ewMessage"">" & Message & "</p>")
            ' Clearing the message after writing it means a second call writes nothing.
            Message = ""
        End If
    End Sub

    Public Sub ShowPageHeader()
        If PageHeader <> "" Then Page.Response.Write(PageHeader)
    End Sub

    Public Sub ShowPageFooter()
        If PageFooter <> "" Then Page.Response.Write(PageFooter)
    End Sub
End Class
