Imports System.Web
Imports System.Web.Optimization
Imports System.Web.Routing
Imports System.Web.SessionState
Public Class Global_asax
    Inherits HttpApplication

    ''' <summary>
    ''' Runs once per application start, registering routes and then bundles into the shared static
    ''' RouteTable and BundleTable collections.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when the application is started

        RouteConfig.RegisterRoutes(RouteTable.Routes)
        BundleConfig.RegisterBundles(BundleTable.Bundles)

    End Sub

End Class
