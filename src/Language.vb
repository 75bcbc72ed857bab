' The phrases of the site's language file, ~/Admin/english.xml.
Public Class Language
    Private Doc As New Xml.XmlDocument()

    Public Sub New()
        Doc.Load(HttpContext.Current.Server.MapPath("~/Admin/english.xml"))
    End Sub

    Public Function Phrase(id As String) As String
        Return Doc.SelectSingleNode("//phrase[@id='" & id & "']/@value").Value
    End Function
End Class
