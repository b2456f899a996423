Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Public Class ApplicationUser
    Inherits IdentityUser
    ''' <summary>
    ''' Builds a claims identity for this user through the manager, using the application cookie
    ''' authentication type.
    ''' </summary>
    Public Function GenerateUserIdentity(ByVal manager As ApplicationUserManager) As System.Security.Claims.ClaimsIdentity
        ' Note the authenticationType must match the one defined in CookieAuthenticationOptions.AuthenticationType
        Dim userIdentity = manager.CreateIdentity(Me, DefaultAuthenticationTypes.ApplicationCookie)

        ' Add custom user claims here
        Return userIdentity
    End Function

    Public Function GenerateUserIdentityAsync(ByVal manager As ApplicationUserManager) As System.Threading.Tasks.Task(Of System.Security.Claims.ClaimsIdentity)
        ' Completes synchronously: the identity is built on the calling thread and wrapped in an
        ' already-finished task.
        Return System.Threading.Tasks.Task.FromResult(GenerateUserIdentity(manager))
    End Function
End Class

Public Class ApplicationDbContext
    Inherits IdentityDbContext(Of ApplicationUser)
    Public Sub New()
        ' Uses the DefaultConnection connection string; False is the base constructor's
        ' throwIfV1Schema flag, turned off.
        MyBase.New("DefaultConnection", False)
    End Sub

    Public Shared Function Create() As ApplicationDbContext
        ' Factory that returns a new context on every call.
        Return New ApplicationDbContext()
    End Function
End Class
