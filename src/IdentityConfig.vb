Imports System.Security.Claims
Imports System.Security.Principal
Imports System.Web
Imports System.Web.UI
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin.Security

Public Class ApplicationUserManager
    Inherits UserManager(Of ApplicationUser)

    Public Sub New(ByVal store As IUserStore(Of ApplicationUser))
        MyBase.New(store)
    End Sub

    Public Shared Function Create(ByVal options As Microsoft.AspNet.Identity.Owin.IdentityFactoryOptions(Of ApplicationUserManager), ByVal context As Microsoft.Owin.IOwinContext) As ApplicationUserManager
        Dim manager = New ApplicationUserManager(New Microsoft.AspNet.Identity.EntityFramework.UserStore(Of ApplicationUser)(context.[Get](Of ApplicationDbContext)()))
        ' Configure validation logic for user names
        manager.UserValidator = New UserValidator(Of ApplicationUser)(manager) With {
            .AllowOnlyAlphanumericUserNames = False,
            .RequireUniqueEmail = True
        }
        ' Configure validation logic for passwords
        manager.PasswordValidator = New PasswordValidator() With {
            .RequiredLength = 6,
            .RequireNonLetterOrDigit = True,
            .RequireDigit = True,
            .RequireLowercase = True,
            .RequireUppercase = True
        }

        ' Register two factor authentication providers. This application uses Phone and Emails as a step of receiving a code for verifying the user
        ' You can write your own provider and plug it in here.
        manager.RegisterTwoFactorProvider("Phone Code", New Microsoft.AspNet.Identity.PhoneNumberTokenProvider(Of ApplicationUser)() With {
            .MessageFormat = "Your security code is {0}"
        })
        manager.RegisterTwoFactorProvider("Email Code", New Microsoft.AspNet.Identity.EmailTokenProvider(Of ApplicationUser)() With {
            .Subject = "Security Code",
            .BodyFormat = "Your security code is {0}"
        })

        ' Configure user lockout defaults
        manager.UserLockoutEnabledByDefault = True
        manager.DefaultAccountLockoutTimeSpan = TimeSpan.FromMinutes(5)
        manager.MaxFailedAccessAttemptsBeforeLockout = 5

        manager.EmailService = New EmailService()
        manager.SmsService = New SmsService()
        Dim dataProtectionProvider = options.DataProtectionProvider
        If dataProtectionProvider IsNot Nothing Then
            manager.UserTokenProvider = New Microsoft.AspNet.Identity.Owin.DataProtectorTokenProvider(Of ApplicationUser)(dataProtectionProvider.Create("ASP.NET Identity"))
        End If
        Return manager
    End Function
End Class

' Configure the application sign-in manager which is used in this application.
Public Class ApplicationSignInManager
    Inherits Microsoft.AspNet.Identity.Owin.SignInManager(Of ApplicationUser, String)

    Public Sub New(ByVal userManager As ApplicationUserManager, ByVal authenticationManager As IAuthenticationManager)
        MyBase.New(userManager, authenticationManager)
    End Sub

    Public Overrides Function CreateUserIdentityAsync(ByVal user As ApplicationUser) As Task(Of ClaimsIdentity)
        Return user.GenerateUserIdentityAsync(CType(Me.UserManager, ApplicationUserManager))
    End Function

    Public Shared Function Create(ByVal options As Microsoft.AspNet.Identity.Owin.IdentityFactoryOptions(Of ApplicationSignInManager), ByVal context As Microsoft.Owin.IOwinContext) As ApplicationSignInManager
        Return New ApplicationSignInManager(context.GetUserManager(Of ApplicationUserManager)(), context.Authentication)
    End Function
End Class

Public Class EmailService
    Implements IIdentityMessageService

    ' Sends through the SMTP server and from the address in Web.config's system.net/mailSettings.
    Public Function SendAsync(ByVal message As IdentityMessage) As Task Implements IIdentityMessageService.SendAsync
        Dim mail As New System.Net.Mail.MailMessage() With {.Subject = message.Subject, .Body = message.Body}
        mail.To.Add(message.Destination)
        Return New System.Net.Mail.SmtpClient().SendMailAsync(mail)
    End Function
End Class

' Stand-in: no SMS gateway can be reached from here, so the message is only written to the trace.
Public Class SmsService
    Implements IIdentityMessageService

    Public Function SendAsync(ByVal message As IdentityMessage) As Task Implements IIdentityMessageService.SendAsync
        Trace.TraceInformation("SMS to {0}: {1}", message.Destination, message.Body)
        Return Task.FromResult(0)
    End Function
End Class
