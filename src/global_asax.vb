Namespace ASP
    ' The application class the code-behind's ApplicationInstance names.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
