Imports System.Web.Routing
Imports Microsoft.AspNet.FriendlyUrls

Public Module RouteConfig
    Public Sub RegisterRoutes(routes As RouteCollection)
        Dim settings = New FriendlyUrlSettings()
        ' Off stops FriendlyUrls from redirecting .aspx requests to their extensionless form.
        settings.AutoRedirectMode = RedirectMode.Off
        routes.EnableFriendlyUrls(settings)
    End Sub
End Module
