' The compiled master page ~/Admin/masterpage.master: a plain HTML document that holds the
' page's Content template.
Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class masterpage_master
        Inherits MasterPage

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/masterpage.master"
            ' The "content" placeholder is registered so that a content page's template can bind
            ' to it.
            Me.ContentPlaceHolders.Add("content")
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Dim parser As IParserAccessor = Me
            ' Sub-objects render in the order they are added, so this literal must come before the
            ' placeholder.
            parser.AddParsedSubObject(New LiteralControl("<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "<head><title>Administration</title></head>" & vbCrLf & "<body>" & vbCrLf))
            Dim content As New WebControls.ContentPlaceHolder()
            content.ID = "Content"
            ' The content page's "Content" template fills the placeholder before the placeholder
            ' joins the tree between the two literals.
            Me.InstantiateInContentPlaceHolder(content, Me.ContentTemplates("Content"))
            parser.AddParsedSubObject(content)
            parser.AddParsedSubObject(New LiteralControl("</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub
    End Class
End Namespace
