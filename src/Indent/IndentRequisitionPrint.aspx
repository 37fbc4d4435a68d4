<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="IndentRequisitionPrint.aspx.vb" Inherits="Indent_IndentRequisitionPrint" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Store Requisition</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="lblNotFound" runat="server" Text="Requisition not found" Visible="false" />
        <asp:Panel ID="pnlRequisition" runat="server">
            <table style="width: 100%;">
                <tr>
                    <td>Requisition No</td>
                    <td><asp:Label ID="lblSlno" runat="server" /></td>
                    <td>Date</td>
                    <td><asp:Label ID="lblDate" runat="server" /></td>
                </tr>
                <tr>
                    <td>Outlet</td>
                    <td><asp:Label ID="lblOutlet" runat="server" /></td>
                    <td>Store</td>
                    <td><asp:Label ID="lblStore" runat="server" /></td>
                </tr>
                <tr>
                    <td>Requested By</td>
                    <td><asp:Label ID="lblRqtBy" runat="server" /></td>
                    <td>Remarks</td>
                    <td><asp:Label ID="lblRemarks" runat="server" /></td>
                </tr>
            </table>
            <asp:Repeater ID="RptrItems" runat="server">
                <HeaderTemplate>
                    <table cellspacing="0" rules="all" border="1" style="width: 100%; border-collapse: collapse;">
                        <tr>
                            <th style="width: 5%;">S.No</th>
                            <th style="width: 15%;">Item Alias</th>
                            <th style="width: 60%;">Item Description</th>
                            <th style="width: 10%; text-align: right;">Qty</th>
                            <th style="width: 10%; text-align: right;">QOH</th>
                        </tr>
                </HeaderTemplate>
                <ItemTemplate>
                        <tr>
                            <td><%# Container.ItemIndex + 1 %></td>
                            <td><%# Container.DataItem("ITC_ALIAS") %></td>
                            <td><%# Container.DataItem("ITC_DESC") %></td>
                            <td style="text-align: right;"><%# Container.DataItem("SRN_QTY") %></td>
                            <td style="text-align: right;"><%# Container.DataItem("SRN_QOH") %></td>
                        </tr>
                </ItemTemplate>
                <FooterTemplate>
                    </table>
                </FooterTemplate>
            </asp:Repeater>
            <script type="text/javascript">window.print();</script>
        </asp:Panel>
    </form>
</body>
</html>
