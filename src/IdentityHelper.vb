Imports System.Web

Public Class IdentityHelper
    ''' <summary>
    ''' Query-string names shared by the readers and URL builders below, so a builder and its reader
    ''' always agree on a key.
    ''' </summary>
    Public Const XsrfKey As String = "xsrfKey"
    Public Const ProviderNameKey As String = "providerName"
    Public Const CodeKey As String = "code"
    Public Const UserIdKey As String = "userId"

    Public Shared Function GetProviderNameFromRequest(ByVal request As HttpRequest) As String
        ' Returns Nothing when the parameter is absent from the query string.
        Return request.QueryString(ProviderNameKey)
    End Function

    Public Shared Function GetCodeFromRequest(ByVal request As HttpRequest) As String
        Return request.QueryString(CodeKey)
    End Function

    Public Shared Function GetUserIdFromRequest(ByVal request As HttpRequest) As String
        ' The query-string value is URL-decoded before it is returned.
        Return HttpUtility.UrlDecode(request.QueryString(UserIdKey))
    End Function

    Public Shared Function GetResetPasswordRedirectUrl(ByVal code As String, ByVal request As HttpRequest) As String
        Dim absoluteUri = "/Account/ResetPassword?" & CodeKey & "=" & HttpUtility.UrlEncode(code)
        ' The leading slash resolves the path from the site root, keeping the request's scheme,
        ' host and port but replacing its path and query.
        Return New System.Uri(request.Url, absoluteUri).AbsoluteUri.ToString()
    End Function

    Public Shared Function GetUserConfirmationRedirectUrl(ByVal code As String, ByVal userId As String, ByVal request As HttpRequest) As String
        Dim absoluteUri = "/Account/Confirm?" & CodeKey & "=" & HttpUtility.UrlEncode(code) & "&" & UserIdKey & "=" & HttpUtility.UrlEncode(userId)
        Return New System.Uri(request.Url, absoluteUri).AbsoluteUri.ToString()
    End Function

    Private Shared Function IsLocalUrl(ByVal url As String) As Boolean
        ' Accepts "/" alone, paths starting with one "/" not followed by "/" or "\", and "~/"
        ' app-relative paths; for example "/a" and "~/a" pass, while "//x", "/\x" and "x" fail.
        Return Not String.IsNullOrEmpty(url) AndAlso ((url(0) = "/"c AndAlso (url.Length = 1 OrElse (url(1) <> "/"c AndAlso url(1) <> "\"c))) OrElse (url.Length > 1 AndAlso url(0) = "~"c AndAlso url(1) = "/"c))
    End Function

    Public Shared Sub RedirectToReturnUrl(ByVal returnUrl As String, ByVal response As HttpResponse)
        ' Null, empty or non-local values all send the user to the application root instead.
        If Not String.IsNullOrEmpty(returnUrl) AndAlso IsLocalUrl(returnUrl) Then
            response.Redirect(returnUrl)
        Else
            response.Redirect("~/")
        End If
    End Sub
End Class
