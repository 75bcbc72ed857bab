' Shared functions of the site's pages.
Public Class AspNetMaker9_Travel_System_Centralized
    ' The caption as the value attribute of a button shows it.
    Public Shared Function ew_BtnCaption(caption As String) As String
        Return HttpUtility.HtmlEncode(caption)
    End Function
End Class
