Option Strict On
Option Explicit On

Partial Public Class _Default

    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    Protected WithEvents btnNovo As Global.Syncfusion.JavaScript.Web.Button

    Protected WithEvents OrdersGrid As Global.Syncfusion.JavaScript.Web.Grid

    Protected WithEvents dialogMaterijal As Global.Syncfusion.JavaScript.Web.Dialog

    Protected WithEvents lblID As Global.System.Web.UI.WebControls.Label

    Protected WithEvents ddlGrupaMaterijala As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents txtMaterijal As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtSB As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtCijena As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtPopust As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtZalihe As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtOpis As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents btnSave As Global.Syncfusion.JavaScript.Web.Button

    Protected WithEvents imgMat As Global.System.Web.UI.WebControls.Image

    Protected WithEvents FileUpload1 As Global.System.Web.UI.WebControls.FileUpload

    Protected WithEvents btnUpload As Global.System.Web.UI.WebControls.Button

    Protected WithEvents dropData As Global.System.Web.UI.WebControls.SqlDataSource

    Protected WithEvents OrderData As Global.System.Web.UI.WebControls.SqlDataSource
End Class
