' The controls of IndentRequisitionPrint.aspx.

Partial Public Class Indent_IndentRequisitionPrint
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents lblNotFound As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pnlRequisition As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblSlno As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDate As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblOutlet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblStore As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblRqtBy As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RptrItems As Global.System.Web.UI.WebControls.Repeater
End Class
