<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="IndentOutletRequistion.aspx.vb" Inherits="Indent_IndentOutletRequistion" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Indent Outlet Requistion</title>
    <link rel="shortcut icon" href="../Img/favicon.ico" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <script src="../jqueryui/js/jquery.min.js" type="text/javascript"></script>
    <script src="../jqueryui/js/jquery-ui.min.js" type="text/javascript"></script>
    <script src="IndentOutletRequistion.js" type="text/javascript"></script>
    <style type="text/css">
        .button {
            padding: 5px 5px;
            color: #fff !important;
            border: 1px solid #4C7BA0;
            border-radius: 0.3em;
            background: #5e7585 !important;
            text-decoration: none;
            text-align: center !important;
            background-repeat: repeat-x !important;
            font-family: Calibri !important;
            font-weight: 500 !important;
            font-size: 15px !important;
            text-align: center !important;
            margin-left: 10px;
            height: 30px;
            width: 100px;
        }


        #ui-datepicker-div {
            height: 203px !important;
            width: 240px !important;
        }
    </style>
    <script type="text/javascript">
        var msgButtonId = '<%= MsgButton.ClientID %>';
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server">
        </asp:ScriptManager>
        <asp:UpdateProgress ID="updateProgress1" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus" style="top: 4px">
                    Working...Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel2" runat="server">
            <ContentTemplate>
                <div style="width: 100%;">
                    <table>
                        <tr>
                            <td>Store 
                                <input type="text" id="txtStore" autocomplete="off" style="width: 150px; margin-right: 15px;"
                                    autofocus class="serchdateclass Mandatory" tabindex="0" runat="server" />
                                <input type="hidden" id="hdnStore" runat="server" />
                                <input type="hidden" id="hdnStoreName" runat="server" />
                            </td>
                            <td>From Date
                            </td>
                            <td>
                                <input type="text" class='serchdateclass Mandatory  txtDisable' id="txtFromDate"
                                    disabled="disabled" style="width: 150px; margin-right: 15px; position: relative;"
                                    placeholder="From Date" title="From Date" autocomplete="off" runat="server" />
                            </td>
                            <td>To Date
                            </td>
                            <td>
                                <input type="text" class='serchdateclass Mandatory' id="txtToDate" style="width: 150px; margin-right: 15px; position: relative;"
                                    placeholder="To Date" title="To Date"
                                    readonly="readonly" tabindex="1" autocomplete="off" runat="server" />
                            </td>
                            <td>
                                <input type="button" class="NewButton" id="btnLoad" name="btnLoad" value="Process"
                                    style="margin-top: 0px; /*margin-bottom: -2px;*/" tabindex="2" runat="server" />
                            </td>
                        </tr>
                    </table>
                    <asp:Repeater ID="RptrOutletRequisition" runat="server">
                        <HeaderTemplate>
                            <table cellspacing="0" rules="all" border="1" style="width: 100%; border-collapse: collapse;"
                                id="tb_grdOutletRequistion">
                                <thead>
                                    <tr>
                                        <th scope="col" style="width: 5%;">S.No
                                        </th>
                                        <th scope="col" style="width: 15%;">Item Type
                                        </th>
                                        <th scope="col" style="width: 15%;">Item Alias
                                        </th>
                                        <th scope="col" style="width: 45%;">Item Description
                                        </th>
                                        <th scope="col" style="width: 10%; text-align: right;">Qty
                                        </th>
                                        <th scope="col" style="width: 10%; text-align: center;">
                                            <input type="checkbox" id="chkMActive" class="chkMActive" checked="checked" runat="server" />
                                            </th>
                                        </tr>
                                    </thead>
                                    <tbody>
                            </HeaderTemplate>
                            <ItemTemplate>
                                <tr>
                                    <td class='' style="width: 5%">
                                        <%# Container.ItemIndex + 1 %>
                                    </td>
                                    <td class='' style="width: 15%">
                                        <%# If(IsDBNull(Container.DataItem("MCC_DESC")), "", StrConv(Container.DataItem("MCC_DESC"), VbStrConv.ProperCase)) %>
                                    </td>
                                    <td class='' style="width: 15%">
                                        <%# If(IsDBNull(Container.DataItem("ITC_ALIAS")), "", StrConv(Container.DataItem("ITC_ALIAS"), VbStrConv.ProperCase)) %>
                                    </td>
                                    <td class='' style="width: 45%">
                                        <%# If(IsDBNull(Container.DataItem("ITC_DESC")), "", StrConv(Container.DataItem("ITC_DESC"), VbStrConv.ProperCase)) %>
                                        <input type="hidden" id="hdnItCode" runat="server" value='<%# Container.DataItem("IT_CODE") %>' />
                                    </td>
                                    <td class='' style="width: 10%; text-align: right; padding-right: 10px;">
                                        <%# Container.DataItem("QTY") %>
                                        <input type="hidden" id="hdnQty" runat="server" value='<%# Container.DataItem("QTY") %>' />
                                    </td>
                                    <td class='' style="width: 10%; text-align: center;">
                                        <input type="checkbox" id="chkActive" class="chkActive" checked="checked" runat="server" />
                                    </td>
                                </tr>
                            </ItemTemplate>
                            <FooterTemplate>
                                </tbody>
                                        </table>
                            </FooterTemplate>
                    </asp:Repeater>
                    <input name="btnBack" type="button" class="NewButton" id="btnBack" value="< Back" style="height: 30px; width: 100px; display: none;"
                        runat="server" />
                    <asp:Button ID="btnSave" runat="server" name="btnSave" Text="Save" class="NewButton"
                        Style="height: 30px; width: 100px; display: none;" />
                    <input name="btnDummySave" type="button" class="NewButton" id="btnDummySave" value="Save[Alt+S]"
                        style="height: 30px; width: 100px;" accesskey="S" runat="server" />
                    <input name="btnCancel" type="button" class="NewButton" id="btnCancel" value="Cancel [Alt+C]"
                        style="height: 30px; width: 100px;" accesskey="C" runat="server" />
                    <input name="btnClose" type="button" class="NewButton" id="btnClose" value=" Close [Alt+O]"
                        style="height: 30px; width: 100px;" accesskey="O" />
                    <input type="hidden" id="hdnActionState" runat="server" />
                    <asp:Button ID="MsgButton" runat="server" Text="" CssClass="NewButton" Style="display: none" />
                    <asp:Button ID="btnPrint" runat="server" name="btnPrint" Text="Print" class="NewButton"
                        Style="display: none;" />
                    <asp:Button ID="btnSetDate" runat="server" name="btnSetDate" Text="Set Date" class="NewButton"
                        Style="display: none;" />
                    
                    
                    
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
