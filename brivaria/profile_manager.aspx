<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.profile_manager" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: profile manager</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label1" runat="server" Font-Bold="True">Profile Manager</asp:Label>
  <asp:DropDownList id="DropDownList_Profile_Status" runat="server" AutoPostBack="True">
    <asp:ListItem>all profiles</asp:ListItem>
    <asp:ListItem>active profiles</asp:ListItem>
    <asp:ListItem>not active profiles</asp:ListItem>
  </asp:DropDownList>
  <asp:DataGrid id="DataGridService" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" CellPadding="3">
    <HeaderStyle Font-Bold="True" BackColor="#dcdcdc" />
    <PagerStyle Mode="NumericPages" />
    <Columns>
      <asp:BoundColumn DataField="login_name" HeaderText="Login" />
      <asp:BoundColumn DataField="user_name" HeaderText="Name" />
      <asp:BoundColumn DataField="user_type" HeaderText="Type" />
      <asp:BoundColumn DataField="mobile_number" HeaderText="Mobile" />
      <asp:BoundColumn DataField="credit_status" HeaderText="Credit" />
      <asp:BoundColumn DataField="account_status" HeaderText="Status" />
      <asp:TemplateColumn>
        <ItemTemplate>
          <asp:LinkButton runat="server" CommandName="edit" CommandArgument='<%# DataBinder.Eval(Container.DataItem, "key") %>'>edit</asp:LinkButton>
          <asp:LinkButton runat="server" CommandName="remove" CommandArgument='<%# DataBinder.Eval(Container.DataItem, "key") %>'>remove</asp:LinkButton>
          <asp:LinkButton runat="server" CommandName="reset" CommandArgument='<%# DataBinder.Eval(Container.DataItem, "key") %>'>reset</asp:LinkButton>
        </ItemTemplate>
      </asp:TemplateColumn>
    </Columns>
  </asp:DataGrid>
  <uc1:SiteFooter id="HeaderFooter1" runat="server" />
</form>
</body>
</html>
