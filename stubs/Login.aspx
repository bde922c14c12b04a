<%@ Page Language="VB" %>
<%-- Stand-in for the hospital sign-in: takes a user code and a hospital code, puts them in the
     session as UserCode and HoCode, and returns to ReturnUrl. The start command links it into
     the site as Login.aspx. --%>
<script runat="server">
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Session("UserCode") = txtUserCode.Text.Trim
        Session("HoCode") = txtHoCode.Text.Trim
        Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/"))
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        User code <asp:TextBox ID="txtUserCode" runat="server" />
        Hospital code <asp:TextBox ID="txtHoCode" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
