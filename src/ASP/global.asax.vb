Namespace ASP
    ' The site's application class, registered as its global.asax by bin/App_global.asax.compiled.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
