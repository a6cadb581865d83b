<%@ Page Language="C#" AutoEventWireup="false" Inherits="brivaria.credit_rule_manager" %>
<%@ Register TagPrefix="uc1" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title>netshell: credit rule manager</title></head>
<body style="font-family:Verdana">
<form id="Form1" runat="server">
  <asp:Panel id="Panel_Top" runat="server"></asp:Panel>
  <asp:Label id="Label1" runat="server" Font-Bold="True">Credit Rule Manager</asp:Label>
  <asp:DropDownList id="DropDownList_Profile_Status" runat="server" AutoPostBack="True">
    <asp:ListItem>all rules</asp:ListItem>
    <asp:ListItem>active rules</asp:ListItem>
    <asp:ListItem>not active rules</asp:ListItem>
  </asp:DropDownList>
  <asp:DataGrid id="DataGridService" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" CellPadding="3">
    <HeaderStyle Font-Bold="True" BackColor="#dcdcdc" />
    <PagerStyle Mode="NumericPages" />
    <Columns>
      <asp:BoundColumn DataField="id" HeaderText="Key" />
      <asp:BoundColumn DataField="mask" HeaderText="Mask" />
      <asp:BoundColumn DataField="credit" HeaderText="Credit" />
      <asp:BoundColumn DataField="note" HeaderText="Note" />
      <asp:BoundColumn DataField="is_rule_active" HeaderText="Active" />
      <asp:TemplateColumn>
        <ItemTemplate>
          <asp:LinkButton runat="server" CommandName="edit" CommandArgument='<%# DataBinder.Eval(Container.DataItem, "id") %>'>edit</asp:LinkButton>
          <asp:LinkButton runat="server" CommandName="remove" CommandArgument='<%# DataBinder.Eval(Container.DataItem, "id") %>'>remove</asp:LinkButton>
        </ItemTemplate>
      </asp:TemplateColumn>
    </Columns>
  </asp:DataGrid>
  <uc1:SiteFooter id="HeaderFooter1" runat="server" />
</form>
</body>
</html>
