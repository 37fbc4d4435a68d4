Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' Shows the saved requisition whose number the query string's code gives, and opens the
''' browser's print dialog.
''' </summary>
Partial Class Indent_IndentRequisitionPrint
    Inherits System.Web.UI.Page

    Dim _IndentBLL As New IndentBLL
    Dim _genfun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genfun.CheckSession()
        Dim dt As DataTable = _IndentBLL.GetRequisitionPrint(Request.QueryString("code"))
        If dt.Rows.Count = 0 Then
            lblNotFound.Visible = True
            pnlRequisition.Visible = False
            Exit Sub
        End If
        With dt.Rows(0)
            lblSlno.Text = .Item("SRQ_SLNO").ToString()
            lblDate.Text = .Item("SRQ_DATE").ToString()
            lblOutlet.Text = .Item("SRQ_OUTLETCODE").ToString()
            lblStore.Text = .Item("ST_NAME").ToString()
            lblRqtBy.Text = .Item("SRQ_RQTBY").ToString()
            lblRemarks.Text = .Item("SRQ_REMARKS").ToString()
        End With
        RptrItems.DataSource = dt
        RptrItems.DataBind()
    End Sub

End Class
