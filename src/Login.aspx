<%@ Page Language="VB" %>
<%-- Stand-in for the larger program's sign-in, which this site does not hold: it checks nothing, keeps
     the user code, user name and outlet code in the session and returns to the page that sent the
     user here. --%>
<script runat="server">
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Session("UserCode") = txtUserCode.Text
        Session("UserName") = txtUserName.Text
        Session("IndentOutletCode") = txtOutletCode.Text
        Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/Indent/IndentOutletRequistion.aspx"))
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Sign in</title>
</head>
<body>
    <form id="form1" runat="server">
        User code <asp:TextBox ID="txtUserCode" runat="server" />
        User name <asp:TextBox ID="txtUserName" runat="server" />
        Outlet code <asp:TextBox ID="txtOutletCode" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
