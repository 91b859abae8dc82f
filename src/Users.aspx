<%@ Page Language="VB" AutoEventWireup="false" Inherits="Apps_Users" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Users</title>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
        <asp:Label ID="lblMessage" runat="server" Visible="false" />
        <asp:Panel ID="pnlForm" runat="server">
            <asp:DropDownList ID="ddlUserType" runat="server" AutoPostBack="true">
                <asp:ListItem Text="Active" Value="1" />
                <asp:ListItem Text="Inactive" Value="0" />
            </asp:DropDownList>
            <asp:Button ID="btnlNew" runat="server" Text="New" />
            <telerik:RadGrid ID="RadGrid1" runat="server" DataSourceID="ObjectDataSource1" AutoGenerateColumns="false"
                AllowPaging="true" PageSize="10">
                <MasterTableView>
                    <Columns>
                        <telerik:GridTemplateColumn HeaderText="Username">
                            <ItemTemplate>
                                <asp:LinkButton ID="lnkEdit" runat="server" CommandName="Edit"
                                    CommandArgument='<%# Eval("UserName") %>' Text='<%# Eval("UserName") %>' />
                            </ItemTemplate>
                        </telerik:GridTemplateColumn>
                        <telerik:GridBoundColumn DataField="FirstName" HeaderText="First Name" />
                        <telerik:GridBoundColumn DataField="LastName" HeaderText="Last Name" />
                        <telerik:GridBoundColumn DataField="Email" HeaderText="Email" />
                        <telerik:GridBoundColumn DataField="Role" HeaderText="Role" />
                    </Columns>
                </MasterTableView>
            </telerik:RadGrid>
        </asp:Panel>
        <asp:ObjectDataSource ID="ObjectDataSource1" runat="server" TypeName="Polst.BusinessLogic.UserProvider" SelectMethod="GetUsers">
            <SelectParameters>
                <asp:ControlParameter Name="status" ControlID="ddlUserType" PropertyName="SelectedValue" Type="Int32" />
            </SelectParameters>
        </asp:ObjectDataSource>
    </form>
</body>
</html>
