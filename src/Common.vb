' What the site's pages share.
Public Class Common

    Public Shared Function ReturnCSSStyling() As String
        Return "<link rel=""stylesheet"" href=""/styles.css"" />"
    End Function

    ' Keeps this node's role, and sends a user whose session has expired to the sign-in page.
    Public Shared Sub QuerySessionStatus(ByVal path As String)
        Dim context As HttpContext = HttpContext.Current
        context.Session("PassiveNode") = ConfigurationManager.AppSettings("PassiveNode")
        If context.Session.IsNewSession AndAlso context.Request.Cookies("ASP.NET_SessionId") IsNot Nothing Then
            context.Response.Redirect("/logon.aspx?ReturnUrl=" & HttpUtility.UrlEncode(path))
        End If
    End Sub

End Class
