' Named by the page; the site has no Global.asax.
Namespace ASP

    Public Class global_asax
        Inherits HttpApplication
    End Class

End Namespace
