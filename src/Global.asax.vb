Namespace ASP

    ''' <summary>The web application; the page reaches it as its ApplicationInstance.</summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

End Namespace
