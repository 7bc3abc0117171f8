' The application class that the page names; the site has no Global.asax.
Namespace ASP

    Public Class global_asax
        Inherits HttpApplication
    End Class

End Namespace
