Imports System.IO
Imports System.Web
Imports ASPVBGrid
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin
Imports Xunit

Public Class IdentityTests
    <Fact>
    Public Sub PasswordMustHoldEachRequiredKind()
        Dim context As New OwinContext()
        ' Create takes the ApplicationDbContext from the OWIN context to build its UserStore, so
        ' it must be set before the call.
        context.Set(New ApplicationDbContext())
        ' These options carry no DataProtectionProvider, so Create skips setting a
        ' UserTokenProvider; password validation does not need one.
        Dim manager = ApplicationUserManager.Create(New IdentityFactoryOptions(Of ApplicationUserManager)(), context)
        ' Each candidate fails exactly one rule: "Ab1!" has 4 characters against the 6 required,
        ' and the others lack, in turn, an uppercase letter, a lowercase letter, a digit and a
        ' non-letter-or-digit.
        For Each refused In {"Ab1!", "abcd1!", "ABCD1!", "Abcde!", "Abcde1"}
            Assert.False(manager.PasswordValidator.ValidateAsync(refused).Result.Succeeded, refused)
        Next
        ' Six characters with one of each required kind.
        Assert.True(manager.PasswordValidator.ValidateAsync("Abcd1!").Result.Succeeded)
    End Sub

    Private Shared Function RedirectTarget(returnUrl As String) As String
        ' Redirect resolves URLs against the application's virtual path, which no host sets here.
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        Dim context As New HttpContext(New HttpRequest("", "http://site.example/Account/Login", ""), New HttpResponse(New StringWriter()))
        IdentityHelper.RedirectToReturnUrl(returnUrl, context.Response)
        Return context.Response.RedirectLocation
    End Function

    <Fact>
    Public Sub RedirectToReturnUrlFollowsOnlyLocalUrls()
        Assert.Equal("/Contact", RedirectTarget("/Contact"))
        ' Both a protocol-relative URL and an absolute one are expected to fall back to the site
        ' root.
        Assert.Equal("/", RedirectTarget("//other.example/"))
        Assert.Equal("/", RedirectTarget("http://other.example/"))
    End Sub

    <Fact>
    Public Sub ResetPasswordUrlIsOnTheRequestsHost()
        Dim url = IdentityHelper.GetResetPasswordRedirectUrl("a+b=&c", New HttpRequest("", "http://site.example:8080/Account/Forgot", ""))
        Assert.StartsWith("http://site.example:8080/Account/ResetPassword?code=", url)
        ' The code holds +, = and &, so it only comes back unchanged if the helper URL-encodes it
        ' into the query.
        Assert.Equal("a+b=&c", HttpUtility.ParseQueryString(New Uri(url).Query)("code"))
    End Sub
End Class
