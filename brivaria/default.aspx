<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.WebFormDefault" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell</title></head>
<body style="font-family:Verdana">
<form id="Form2" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Panel id="Panel_Welcome" runat="server">
    <asp:Label id="Welcome" runat="server" Font-Bold="True"></asp:Label>
    <asp:LinkButton id="MyProfile" runat="server">My Profile</asp:LinkButton>
    <asp:LinkButton id="ChagePassword" runat="server">Change Password</asp:LinkButton>
    <asp:LinkButton id="Signout" runat="server">Sign out</asp:LinkButton>
  </asp:Panel>
  <asp:Panel id="Panel1" runat="server">
    <asp:Label id="Label3" runat="server"></asp:Label>
  </asp:Panel>
  <asp:Panel id="Panel_bot" runat="server">
    <uc1:SiteFooter id="HeaderFooter1" runat="server" />
  </asp:Panel>
</form>
</body>
</html>
