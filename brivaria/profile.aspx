<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.new_profile" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: profile</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label_user_registration" runat="server" Font-Bold="True"></asp:Label>
  <asp:Label id="Label_message" runat="server" ForeColor="Red"></asp:Label>
  <table>
    <tr><td><asp:Label id="Label_Email" runat="server">Login</asp:Label></td>
        <td><asp:DropDownList id="DropDownListlogin" runat="server" AutoPostBack="True" /></td></tr>
    <tr><td><asp:Label id="Label4" runat="server">Title</asp:Label></td>
        <td><asp:DropDownList id="DropDownListTitle" runat="server">
              <asp:ListItem Value="">-</asp:ListItem>
              <asp:ListItem>Mr.</asp:ListItem>
              <asp:ListItem>Mrs.</asp:ListItem>
              <asp:ListItem>Ms.</asp:ListItem>
              <asp:ListItem>Dr.</asp:ListItem>
            </asp:DropDownList></td></tr>
    <tr><td><asp:Label id="Label_User_Name" runat="server">Name</asp:Label></td>
        <td><asp:TextBox id="TextBoxUserName" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator_User_name" runat="server" ControlToValidate="TextBoxUserName" ErrorMessage="name is required" /></td></tr>
    <tr><td><asp:Label id="Label3" runat="server">Company</asp:Label></td>
        <td><asp:TextBox id="TextBoxCompany" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_Address" runat="server">Address</asp:Label></td>
        <td><asp:TextBox id="TextBoxAddress" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_City" runat="server">City</asp:Label></td>
        <td><asp:TextBox id="TextBoxCity" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_State" runat="server">State</asp:Label></td>
        <td><asp:TextBox id="TextBoxState" runat="server" /></td></tr>
    <tr><td><asp:Label id="LabelCountry" runat="server">Country</asp:Label></td>
        <td><asp:DropDownList id="DropDownListCountry" runat="server">
              <asp:ListItem Value="">[select country]</asp:ListItem>
              <asp:ListItem Value="">----------------</asp:ListItem>
              <asp:ListItem>Australia</asp:ListItem>
              <asp:ListItem>Canada</asp:ListItem>
              <asp:ListItem>France</asp:ListItem>
              <asp:ListItem>Germany</asp:ListItem>
              <asp:ListItem>India</asp:ListItem>
              <asp:ListItem>Italy</asp:ListItem>
              <asp:ListItem>Spain</asp:ListItem>
              <asp:ListItem>United Kingdom</asp:ListItem>
              <asp:ListItem>United States</asp:ListItem>
            </asp:DropDownList></td></tr>
    <tr><td><asp:Label id="Label_Postal_Code" runat="server">Postal Code</asp:Label></td>
        <td><asp:TextBox id="TextBoxPostalCode" runat="server" />
            <asp:RegularExpressionValidator id="RegularExpressionValidatorPostalCode" runat="server" ControlToValidate="TextBoxPostalCode" ValidationExpression="[\w -]{2,10}" ErrorMessage="not a postal code" /></td></tr>
    <tr><td><asp:Label id="Label_Phone_Number" runat="server">Work Phone, Extension</asp:Label></td>
        <td><asp:TextBox id="TextBoxWorkPhoneNumber" runat="server" /> <asp:TextBox id="TextboxWorkPhoneExt" runat="server" Columns="5" /></td></tr>
    <tr><td><asp:Label id="Label2" runat="server">Home Phone</asp:Label></td>
        <td><asp:TextBox id="TextBoxHomePhoneNumber" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_fax_number" runat="server">Fax Number</asp:Label></td>
        <td><asp:TextBox id="TextBoxFaxNumber" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_mobile_number" runat="server">Mobile Number</asp:Label></td>
        <td><asp:TextBox id="TextBoxMobileNumber" runat="server" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TextBoxMobileNumber" ValidationExpression="[\d +()-]+" ErrorMessage="not a phone number" /></td></tr>
  </table>
  <asp:Panel id="PanelAdmin" runat="server">
    <table>
      <tr><td><asp:Label id="Label8" runat="server">Active</asp:Label></td>
          <td><asp:CheckBox id="CheckBoxIsProfileActive" runat="server" /></td></tr>
      <tr><td><asp:Label id="Label1" runat="server">Connection Mode</asp:Label></td>
          <td><asp:RadioButtonList id="RadioButtonListConnectionMode" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem>transmiter</asp:ListItem>
                <asp:ListItem>receiver</asp:ListItem>
                <asp:ListItem>transceiver</asp:ListItem>
              </asp:RadioButtonList></td></tr>
      <tr><td><asp:Label id="Label5" runat="server">Allowed Credits</asp:Label></td>
          <td><asp:DropDownList id="DropDownListAllowCredits" runat="server">
                <asp:ListItem Value="-1">no limit</asp:ListItem>
                <asp:ListItem>10</asp:ListItem>
                <asp:ListItem>50</asp:ListItem>
                <asp:ListItem>100</asp:ListItem>
                <asp:ListItem>500</asp:ListItem>
                <asp:ListItem>1000</asp:ListItem>
              </asp:DropDownList></td></tr>
      <tr><td><asp:Label id="Label7" runat="server">Inbox Redirect Keyword</asp:Label></td>
          <td><asp:TextBox id="TextBoxInboxRedirectKeyword" runat="server" /></td></tr>
      <tr><td><asp:Label id="Label6" runat="server">Notes</asp:Label></td>
          <td><asp:TextBox id="TextboxNotes" runat="server" /></td></tr>
    </table>
  </asp:Panel>
  <asp:Button id="Button_Register" runat="server" Text="Save" />
  <asp:Panel id="Panelbot" runat="server"></asp:Panel>
  <uc1:SiteFooter id="Siteheaderfooter1" runat="server" />
</form>
</body>
</html>
