' Stand-in for Syncfusion's Web Forms controls, which no registry serves: only the members that
' Default.aspx and its code use, rendered as plain HTML that posts back the usual Web Forms way.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ButtonEventArgs
    Inherits EventArgs
End Class

Public Class GridEventArgs
    Inherits EventArgs
    Public Property Arguments As New Dictionary(Of String, Object)
End Class

Public Class Button
    Inherits Control
    Implements IPostBackEventHandler

    Public Property Text As String
    Public Event Click As EventHandler(Of ButtonEventArgs)

    Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        RaiseEvent Click(Me, New ButtonEventArgs())
    End Sub

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        writer.Write("<input type=""submit"" name=""{0}"" value=""{1}"" />", UniqueID, HttpUtility.HtmlAttributeEncode(Text))
    End Sub
End Class

Public Class Column
    Public Property Field As String
    Public Property HeaderText As String
    Public Property ForeignKeyField As String
    Public Property ForeignKeyValue As String
    Public Property DataSource As Object

    ' The text a cell shows: with a DataSource, the ForeignKeyValue of the item whose ForeignKeyField equals the value.
    Friend Function Text(value As Object) As String
        If DataSource IsNot Nothing Then
            For Each item In DataSource
                If Equals(DataBinder.GetPropertyValue(item, ForeignKeyField), value) Then Return Convert.ToString(DataBinder.GetPropertyValue(item, ForeignKeyValue))
            Next
        End If
        Return Convert.ToString(value)
    End Function
End Class

Public Class Grid
    Inherits DataBoundControl
    Implements IPostBackEventHandler

    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Columns As New List(Of Column)
    Public Event ServerRowSelected As EventHandler(Of GridEventArgs)

    ' Each bound row's values, and the texts its cells show, kept in view state across postbacks.
    Private ReadOnly Property Rows As ArrayList
        Get
            Return If(ViewState("Rows"), New ArrayList())
        End Get
    End Property

    Private ReadOnly Property Cells As ArrayList
        Get
            Return If(ViewState("Cells"), New ArrayList())
        End Get
    End Property

    Protected Overrides Sub PerformDataBinding(data As IEnumerable)
        Dim rows As New ArrayList(), cells As New ArrayList()
        For Each item In If(data, New Object() {})
            Dim values = Columns.Select(Function(c) DataBinder.GetPropertyValue(item, c.Field)).ToArray()
            rows.Add(values)
            cells.Add(Columns.Select(Function(c, i) c.Text(values(i))).ToArray())
        Next
        ViewState("Rows") = rows
        ViewState("Cells") = cells
    End Sub

    Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        Dim values As Object() = Rows(Integer.Parse(eventArgument))
        Dim data As New Dictionary(Of String, Object)
        For i = 0 To Columns.Count - 1
            data(Columns(i).Field) = values(i)
        Next
        Dim args As New GridEventArgs()
        args.Arguments("data") = data
        RaiseEvent ServerRowSelected(Me, args)
    End Sub

    ''' <summary>
    ''' Renders a finished HTML table with every bound row and no paging, where Syncfusion's grid is
    ''' built in the browser by its own script.
    ''' </summary>
    Protected Overrides Sub Render(writer As HtmlTextWriter)
        writer.Write("<table id=""{0}"" class=""grid""><tr>", ClientID)
        For Each c In Columns
            writer.Write("<th>{0}</th>", HttpUtility.HtmlEncode(c.HeaderText))
        Next
        writer.Write("</tr>")
        For i = 0 To Cells.Count - 1
            writer.Write("<tr onclick=""{0}"">", HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(Me, i.ToString())))
            For Each text As String In Cells(i)
                writer.Write("<td>{0}</td>", HttpUtility.HtmlEncode(text))
            Next
            writer.Write("</tr>")
        Next
        writer.Write("</table>")
    End Sub
End Class

<ParseChildren(False)>
Public Class Dialog
    Inherits Control

    Public Property Title As String
    Public Property ShowOnInit As Boolean

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        ' A plain div that style hides when ShowOnInit is False, with a link that only hides it
        ' again; Syncfusion's dialog is instead a script widget created in the browser.
        writer.Write("<div id=""{0}"" class=""dialog""{1}><div class=""title"">{2} <a href=""#"" onclick=""this.parentNode.parentNode.style.display='none';return false"">&times;</a></div>",
                     ClientID, If(ShowOnInit, "", " style=""display:none"""), HttpUtility.HtmlEncode(Title))
        RenderChildren(writer)
        writer.Write("</div>")
    End Sub
End Class
