<%-- Stand-in for the hospital system's sign-in page, which is not part of this project: it checks no password and
     puts what the form gives into the session, then returns to the page that sent the visitor. --%>
<%@ Page Language="VB" AutoEventWireup="false" %>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack Then
            Session("UserCode") = txtUserCode.Text.Trim
            Session("UserName") = txtUserName.Text.Trim
            Session("HoCode") = txtHoCode.Text.Trim
            Session("StoreCounter") = txtStoreCounter.Text.Trim
            Dim strReturnUrl As String = Request.QueryString("ReturnUrl")
            Response.Redirect(If(String.IsNullOrEmpty(strReturnUrl), "~/src/PharmacyStore/StoreToStoreRequisition.aspx", strReturnUrl))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form id="frmLogin" runat="server">
        <p>User code <asp:TextBox ID="txtUserCode" runat="server" /></p>
        <p>User name <asp:TextBox ID="txtUserName" runat="server" /></p>
        <p>Hospital code <asp:TextBox ID="txtHoCode" runat="server" /></p>
        <p>Store code <asp:TextBox ID="txtStoreCounter" runat="server" /></p>
        <asp:Button ID="btnLogin" runat="server" Text="Sign in" />
    </form>
</body>
</html>
