Namespace ASP
    ''' <summary>
    ''' The site's application class. The site has no Global.asax code of its own, so it is the
    ''' plain application the host starts; the page reaches it through ApplicationInstance.
    ''' </summary>
    Public Class global_asax
        Inherits Global.System.Web.HttpApplication
    End Class
End Namespace
