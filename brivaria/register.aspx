<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.register" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: new profile</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label_user_registration" runat="server" Font-Bold="True">New Profile</asp:Label>
  <asp:Label id="Label_message" runat="server" ForeColor="Red"></asp:Label>
  <table>
    <tr><td><asp:Label id="Label_Email" runat="server">Login (e-mail)</asp:Label></td>
        <td><asp:TextBox id="TextBoxLogin" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator_Login" runat="server" ControlToValidate="TextBoxLogin" ErrorMessage="login is required" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator_email" runat="server" ControlToValidate="TextBoxLogin" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*" ErrorMessage="login must be an e-mail address" /></td></tr>
    <tr><td><asp:Label id="Label_Password" runat="server">Password</asp:Label></td>
        <td><asp:TextBox id="TextBox_Password" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator_Password" runat="server" ControlToValidate="TextBox_Password" ErrorMessage="password is required" /></td></tr>
    <tr><td><asp:Label id="Label2" runat="server">Retype Password</asp:Label></td>
        <td><asp:TextBox id="TextBox_retype_password" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator id="RequiredFieldValidatorRetype_Password" runat="server" ControlToValidate="TextBox_retype_password" ErrorMessage="retype the password" />
            <asp:CompareValidator id="CompareValidator1" runat="server" ControlToValidate="TextBox_retype_password" ControlToCompare="TextBox_Password" ErrorMessage="the passwords differ" /></td></tr>
    <tr><td><asp:Label id="Label_User_Name" runat="server">Name</asp:Label></td>
        <td><asp:TextBox id="TextBox_User_Name" runat="server" />
            <asp:RequiredFieldValidator id="RequiredFieldValidator_User_name" runat="server" ControlToValidate="TextBox_User_Name" ErrorMessage="name is required" /></td></tr>
    <tr><td><asp:Label id="Label_Address" runat="server">Address</asp:Label></td>
        <td><asp:TextBox id="TextBox_Address" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_City" runat="server">City</asp:Label></td>
        <td><asp:TextBox id="TextBox_City" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_State" runat="server">State</asp:Label></td>
        <td><asp:TextBox id="TextBox_State" runat="server" /></td></tr>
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
        <td><asp:TextBox id="TextBox_Postal_Code" runat="server" />
            <asp:RegularExpressionValidator id="RegularExpressionValidatorPostalCode" runat="server" ControlToValidate="TextBox_Postal_Code" ValidationExpression="[\w -]{2,10}" ErrorMessage="not a postal code" /></td></tr>
    <tr><td><asp:Label id="Label_Phone_Number" runat="server">Phone Number</asp:Label></td>
        <td><asp:TextBox id="TextBox_Phone_Number" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_fax_number" runat="server">Fax Number</asp:Label></td>
        <td><asp:TextBox id="TextBox_Fax_Number" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label_mobile_number" runat="server">Mobile Number</asp:Label></td>
        <td><asp:TextBox id="TextBox_Mobile_Number" runat="server" />
            <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TextBox_Mobile_Number" ValidationExpression="[\d +()-]+" ErrorMessage="not a phone number" /></td></tr>
    <tr><td></td><td><asp:CheckBox id="CheckBox1" runat="server" Text="send the new user an alert mail" /></td></tr>
    <tr><td></td><td><asp:Button id="Button_Register" runat="server" Text="Register" /></td></tr>
  </table>
  <uc1:SiteFooter id="Siteheaderfooter1" runat="server" />
</form>
</body>
</html>
