Namespace ASP
    ''' <summary>The compiled form of Global.asax: the site's application class.</summary>
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
