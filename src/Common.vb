''' <summary>
''' Page helpers: one returns a fixed stylesheet link tag, the other copies the PassiveNode
''' application setting into the current session.
''' </summary>
Public Class Common

    Public Shared Function ReturnCSSStyling() As String
        Return "<link rel=""stylesheet"" href=""/styles.css"" />"
    End Function

    Public Shared Sub QuerySessionStatus(ByVal path As String)
        HttpContext.Current.Session("PassiveNode") = Web.Configuration.WebConfigurationManager.AppSettings("PassiveNode")
    End Sub

End Class
