' Stand-in for the Microsoft.AspNet.FriendlyUrls package, which no registry serves: only what
' RouteConfig.vb calls. /Name is served by ~/Name.aspx when that page exists, / by ~/Default.aspx;
' any other path is left to the next handler.
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.Routing

Public Enum RedirectMode
    Off
End Enum

Public Class FriendlyUrlSettings
    Public Property AutoRedirectMode As RedirectMode
End Class

Public Module FriendlyUrlsExtensions
    <Extension>
    Public Sub EnableFriendlyUrls(routes As RouteCollection, settings As FriendlyUrlSettings)
        routes.Add(New FriendlyUrlRoute())
    End Sub
End Module

Friend Class FriendlyUrlRoute
    Inherits RouteBase

    Public Overrides Function GetRouteData(httpContext As HttpContextBase) As RouteData
        Dim path = httpContext.Request.AppRelativeCurrentExecutionFilePath
        path = If(path = "~/", "~/Default", path) & ".aspx"
        If Not HostingEnvironment.VirtualPathProvider.FileExists(path) Then Return Nothing
        Return New RouteData(Me, New PageRouteHandler(path))
    End Function

    Public Overrides Function GetVirtualPath(requestContext As RequestContext, values As RouteValueDictionary) As VirtualPathData
        Return Nothing
    End Function
End Class
