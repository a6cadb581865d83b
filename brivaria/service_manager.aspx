<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.server_manager" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: service manager</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label4" runat="server" ForeColor="Red"></asp:Label>
  <table>
    <tr><td><asp:Label id="Label1" runat="server">SMTP Server</asp:Label></td>
        <td><asp:TextBox id="TextBoxSMTP" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="TextBoxSMTP" ErrorMessage="the SMTP server is required" /></td></tr>
    <tr><td><asp:Label id="Label3" runat="server">Maximum Message Length</asp:Label></td>
        <td><asp:TextBox id="TextBoxMaxMsgLt" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator3" runat="server" ControlToValidate="TextBoxMaxMsgLt" ErrorMessage="the maximum length is required" />
            <asp:RangeValidator id="RangeValidator1" runat="server" ControlToValidate="TextBoxMaxMsgLt" Type="Integer" MinimumValue="1" MaximumValue="1600" ErrorMessage="from 1 to 1600" /></td></tr>
    <tr><td><asp:Label id="Label2" runat="server">Default Credit</asp:Label></td>
        <td><asp:TextBox id="TextBoxDefaultcredit" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator2" runat="server" ControlToValidate="TextBoxDefaultcredit" ErrorMessage="the default credit is required" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TextBoxDefaultcredit" ValidationExpression="-?\d+" ErrorMessage="a whole number" /></td></tr>
    <tr><td></td><td><asp:Button id="Button1" runat="server" Text="Save" /></td></tr>
  </table>
  <asp:Panel id="Panel1" runat="server"></asp:Panel>
  <uc1:SiteFooter id="HeaderFooter1" runat="server" />
</form>
</body>
</html>
