<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.login" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: sign in</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Label id="Label2" runat="server" Font-Bold="True">netshell</asp:Label>
  <asp:Panel id="Panel_Login" runat="server">
    <asp:Label id="Label1" runat="server" ForeColor="Red"></asp:Label>
    <table>
      <tr><td><asp:Label id="Label4" runat="server">Login</asp:Label></td>
          <td><input id="UserName" type="text" runat="server" /></td></tr>
      <tr><td><asp:Label id="Label3" runat="server">Password</asp:Label></td>
          <td><input id="UserPass" type="password" runat="server" /></td></tr>
      <tr><td></td><td><asp:Button id="ButtonLogin" runat="server" Text="Sign in" />
          <asp:LinkButton id="Forgot_Password" runat="server" CausesValidation="False">Forgot password?</asp:LinkButton></td></tr>
    </table>
  </asp:Panel>
  <asp:Panel id="Panel_SiteFooter" runat="server">
    <uc1:SiteFooter id="HeaderFooter1" runat="server" />
  </asp:Panel>
</form>
</body>
</html>
