' Builds the admin login page. The constructor sets the page path and, once per process, loads a
' shared string resource and a list of file dependencies; FrameworkInitialize then points the page
' at that resource, builds the control tree and registers the dependencies. The control tree
' attaches the master page and a "Content" template whose render delegate writes the login form
' straight to the output, mixing markup from the resource with localized phrases and values read
' from the login object. The form posts to the current URL, refills the user name and checks the
' "remember me" radio that matches the stored login type.
Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class _login
        Inherits Global._login

        ''' <summary>
        ''' The three shared fields are filled together on the first construction, guarded by this
        ''' flag, and are read by every later instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/login.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(5) gives six slots, indices 0 to 5, one for each path below.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/Admin/login.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/login.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, and it is set on every construction, not only the
            ' first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As System.Web.UI.Control)
            ' The placeholder is drawn by __RenderContent writing text directly, not by child
            ' controls.
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
        End Sub

        Private Sub __RenderContent(__w As System.Web.UI.HtmlTextWriter, parameterContainer As System.Web.UI.Control)
            ' Writes a block of markup from the shared resource, chosen by offset and length; the
            ' script lines written next continue inside that block.
            Me.WriteUTF8ResourceString(__w, 25706, 932, True)
            __w.Write(vbCrLf & "login.ValidateRequired = true;" & vbCrLf)
            __w.Write(vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            __w.Write(Language.Phrase("LoginPage"))
            __w.Write("</p>" & vbCrLf)
            login.ShowPageHeader()
            login.ShowMessage()
            __w.Write(vbCrLf & "<form method=""post"" onsubmit=""return login.ValidateForm(this);"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""4"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker"">")
            __w.Write(Language.Phrase("Username"))
            __w.Write("</span></td>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker""><input type=""text"" name=""username"" id=""username"" size=""20"" value=""")
            ' Encoding keeps a posted user name from breaking out of the value attribute.
            __w.Write(System.Web.HttpUtility.HtmlEncode(login.sUsername))
            __w.Write(""" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker"">")
            __w.Write(Language.Phrase("Password"))
            Me.WriteUTF8ResourceString(__w, 26638, 265, True)
            ' Login type "a", "u" or "" checks exactly one of the three radios; any other value
            ' leaves all of them unchecked.
            If login.sLoginType = "a" Then __w.Write(" checked=""checked""")
            __w.Write(" />")
            __w.Write(Language.Phrase("AutoLogin"))
            __w.Write("</label><br />" & vbCrLf & vbTab & vbTab & "<label><input type=""radio"" name=""rememberme"" id=""rememberme"" value=""u""")
            If login.sLoginType = "u" Then __w.Write("  checked=""checked""")
            __w.Write(" />")
            __w.Write(Language.Phrase("SaveUserName"))
            __w.Write("</label><br />" & vbCrLf & vbTab & vbTab & "<label><input type=""radio"" name=""rememberme"" id=""rememberme"" value=""""")
            If login.sLoginType = "" Then __w.Write(" checked=""checked""")
            __w.Write(" />")
            __w.Write(Language.Phrase("AlwaysAsk"))
            __w.Write("</label>" & vbCrLf & vbTab & vbTab & "</span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td colspan=""2"" align=""center""><span class=""aspnetmaker""><input type=""submit"" name=""submit"" id=""submit"" value=""")
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("Login")))
            __w.Write(""" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf & "<br />" & vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "</p>" & vbCrLf)
            login.ShowPageFooter()
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As _login)
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The template is registered under "Content", so it fills the master page placeholder
            ' with that name.
            Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer is set before the tree is built so that later render calls can
            ' read markup from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1607372299
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
