Namespace ASP

    ' The application class that the page's designer file names; the site has no Global.asax markup.
    Public Class global_asax
        Inherits HttpApplication
    End Class

End Namespace
