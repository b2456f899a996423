Imports System.Web.UI
Imports Syncfusion.JavaScript.Web

Public Class _Default
    Inherits Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Fills the dropdown column only on the first request, and postbacks skip this block.
        If Not (Page.IsPostBack) Then
            Dim dt As DataTable

            ' Runs the dropData source's select with empty arguments and casts the result to a
            ' DataView, so the cast throws if that source returns anything else.
            Dim dv As DataView = CType(dropData.Select(DataSourceSelectArguments.Empty), DataView)
            dt = dv.ToTable()

            Dim ddldata = (From rw As DataRow In dt
                           Select
                               ' Each row becomes an object with an integer EmployeeID and a
                               ' string FirstName for the dropdown.
                               EmployeeID = Convert.ToInt32(rw.Item("EmployeeID")),
                               FirstName = Convert.ToString(rw.Item("FirstName"))).ToList()

            ' The third grid column (index 2) takes this list as its dropdown data.
            OrdersGrid.Columns(2).DataSource = ddldata


        End If

    End Sub

    Protected Sub btnNovo_Click(sender As Object, e As ButtonEventArgs)
        ' Clearing the label opens the dialog with no order ID, unlike row selection below.
        lblID.Text = ""
        dialogMaterijal.ShowOnInit = True
    End Sub

    Protected Sub OnServerRowSelected(sender As Object, e As GridEventArgs)
        ' Copies the selected row's OrderID into the label before showing the same dialog.
        lblID.Text = e.Arguments("data")("OrderID")
        dialogMaterijal.ShowOnInit = True
    End Sub

End Class
