' The page names this application class; the site has no Global.asax.
Namespace ASP

    Public Class global_asax
        Inherits HttpApplication
    End Class

End Namespace
