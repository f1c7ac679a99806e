Namespace ASP
    ''' <summary>
    ''' The site's application class, which the designer file names. The site has no Global.asax:
    ''' Mono would compile it into a class of this same name.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
