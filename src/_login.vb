' Code-behind of ~/Admin/login.aspx: ASP._login (login.aspx.vb) inherits it.
Public Class _login
    Inherits Page

    Public Language As Language
    Public login As login

    Private Sub Page_Init(sender As Object, e As EventArgs)
        Language = New Language()
        login = New login(Me)
        login.Page_Main()
    End Sub
End Class
