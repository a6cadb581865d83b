<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.credit_rule" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: credit rule</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label_user_registration" runat="server" Font-Bold="True">Credit Rule</asp:Label>
  <asp:Label id="Label_message" runat="server" ForeColor="Red"></asp:Label>
  <table>
    <tr><td><asp:Label id="LabelKey" runat="server">Key</asp:Label></td>
        <td><asp:DropDownList id="DropDownListKey" runat="server" AutoPostBack="True" CausesValidation="False" /></td></tr>
    <tr><td><asp:Label id="Label_User_Name" runat="server">Mask</asp:Label></td>
        <td><asp:TextBox id="TextBoxMsak" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator_User_name" runat="server" ControlToValidate="TextBoxMsak" ErrorMessage="the mask is required" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator2" runat="server" ControlToValidate="TextBoxMsak" ValidationExpression="\S+" ErrorMessage="no spaces in a mask" /></td></tr>
    <tr><td><asp:Label id="Label2" runat="server">Credit</asp:Label></td>
        <td><asp:TextBox id="TextBoxCredit" runat="server" />
            <asp:RequiredFieldValidator id="Requiredfieldvalidator1" runat="server" ControlToValidate="TextBoxCredit" ErrorMessage="the credit is required" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TextBoxCredit" ValidationExpression="\d+" ErrorMessage="a whole number" /></td></tr>
    <tr><td><asp:Label id="Label_Address" runat="server">Note</asp:Label></td>
        <td><asp:TextBox id="TextBoxNotes" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label1" runat="server">Status</asp:Label></td>
        <td><asp:RadioButtonList id="RadioButtonListIsActive" runat="server" RepeatDirection="Horizontal">
              <asp:ListItem Value="true">active</asp:ListItem>
              <asp:ListItem Value="false">not active</asp:ListItem>
            </asp:RadioButtonList></td></tr>
    <tr><td></td><td><asp:Button id="Button_Register" runat="server" Text="Save" /></td></tr>
  </table>
  <asp:Panel id="Panelbot" runat="server"></asp:Panel>
  <uc1:SiteFooter id="HeaderFooter1" runat="server" />
</form>
</body>
</html>
