Imports System.Web.UI

Public Class Contact
    Inherits Page

    ''' <summary>
    ''' Runs on every request for the page, postbacks included, and does nothing.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub

End Class
