<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria._error" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: error</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Label id="Label1" runat="server" Font-Bold="True">netshell</asp:Label>
  <asp:Label id="Label4" runat="server">The page could not do what was asked.</asp:Label>
  <asp:Label id="Label5" runat="server"></asp:Label>
  <uc1:SiteFooter id="HeaderFooter1" runat="server" />
</form>
</body>
</html>
