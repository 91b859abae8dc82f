<%@ Page Language="VB" AutoEventWireup="false" Inherits="Apps_ManageUser" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Manage User</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Panel ID="pnlForm" runat="server">
            <table>
                <tr>
                    <th id="tclHead" runat="server" colspan="2">Manage User</th>
                </tr>
                <tr>
                    <td>Username</td>
                    <td>
                        <asp:TextBox ID="txtUsername" runat="server" />
                        <asp:RequiredFieldValidator ID="rfvalUsername" runat="server" ControlToValidate="txtUsername" ErrorMessage="Username is required" Text="*" />
                    </td>
                </tr>
                <tr>
                    <td>Role</td>
                    <td>
                        <asp:RadioButtonList ID="rblRole" runat="server" RepeatDirection="Horizontal">
                            <asp:ListItem Text="Administrator" Value="admin" />
                            <asp:ListItem Text="User" Value="user" />
                        </asp:RadioButtonList>
                    </td>
                </tr>
                <tr id="trwPassword1" runat="server">
                    <td>Password</td>
                    <td>
                        <asp:TextBox ID="txtPassword1" runat="server" TextMode="Password" />
                        <asp:RequiredFieldValidator ID="rfValPassword" runat="server" ControlToValidate="txtPassword1" ErrorMessage="Password is required" Text="*" />
                    </td>
                </tr>
                <tr id="trwPassword2" runat="server">
                    <td>Confirm Password</td>
                    <td>
                        <asp:TextBox ID="txtPassword2" runat="server" TextMode="Password" />
                        <asp:CompareValidator ID="CompareValidator1" runat="server" ControlToValidate="txtPassword2" ControlToCompare="txtPassword1" ErrorMessage="The passwords do not match" Text="*" />
                    </td>
                </tr>
                <tr>
                    <td>Email</td>
                    <td>
                        <asp:TextBox ID="txtEmail" runat="server" />
                        <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail" ErrorMessage="The email address is not valid" Text="*"
                            ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" />
                    </td>
                </tr>
                <tr>
                    <td>First Name</td>
                    <td><asp:TextBox ID="txtFName" runat="server" /></td>
                </tr>
                <tr>
                    <td>Last Name</td>
                    <td><asp:TextBox ID="txtLName" runat="server" /></td>
                </tr>
                <tr id="trwReset1" runat="server">
                    <td></td>
                    <td><asp:Button ID="btnResetPassword" runat="server" Text="Reset Password" CausesValidation="false" /></td>
                </tr>
                <tr id="trwReset2" runat="server">
                    <td>New Password</td>
                    <td><asp:Label ID="lblNewPassword" runat="server" /></td>
                </tr>
                <tr>
                    <td>Status</td>
                    <td>
                        <asp:CheckBox ID="chkAccountActive" runat="server" Text="Active" />
                        <asp:CheckBox ID="chkAccountLocked" runat="server" Text="Locked" />
                    </td>
                </tr>
                <tr>
                    <td>Access Level</td>
                    <td><asp:RadioButtonList ID="rblAccessLevel" runat="server" /></td>
                </tr>
                <tr>
                    <td>Signer</td>
                    <td>
                        <asp:CheckBox ID="chkEpolstSigner" runat="server" Text="Signs EpolstForms" />
                        <asp:DropDownList ID="ddlCert" runat="server" />
                    </td>
                </tr>
                <tr>
                    <td>License</td>
                    <td><asp:TextBox ID="txtLicense" runat="server" /></td>
                </tr>
                <tr>
                    <td>Phone</td>
                    <td><telerik:RadMaskedTextBox ID="txtPhoneNumber" runat="server" /></td>
                </tr>
                <tr>
                    <td colspan="2">
                        <asp:Button ID="btnSubmit" runat="server" Text="Submit" />
                        <asp:Button ID="btnCancel" runat="server" Text="Cancel" CausesValidation="false" />
                    </td>
                </tr>
            </table>
            <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
            <asp:Label ID="lblMessage" runat="server" Visible="false" />
            <input type="hidden" id="txtMode" runat="server" />
        </asp:Panel>
    </form>
</body>
</html>
