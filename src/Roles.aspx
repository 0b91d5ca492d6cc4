<%@ Page Title="Roles" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Roles</title>
</head>
<body>
    <form id="form1" runat="server">
        <p><a href="default.aspx">Back to the auctions</a> | <a href="Members.aspx">Members</a></p>

        <h3>Roles</h3>
        <asp:ObjectDataSource ID="odsRoles" runat="server" TypeName="AuctionSite_Starter_Kit.MembershipUtilities.RoleDataObject"
            SelectMethod="GetRoles" InsertMethod="Insert" DeleteMethod="Delete" />
        <asp:GridView ID="gvRoles" runat="server" DataSourceID="odsRoles" DataKeyNames="RoleName" AutoGenerateColumns="False">
            <Columns>
                <asp:CommandField ShowDeleteButton="True" />
                <asp:BoundField DataField="RoleName" HeaderText="Role" />
                <asp:BoundField DataField="NumberOfUsersInRole" HeaderText="Users" />
            </Columns>
        </asp:GridView>

        <h3>New role</h3>
        <asp:DetailsView ID="dvNewRole" runat="server" DataSourceID="odsRoles" DefaultMode="Insert" AutoGenerateRows="False">
            <Fields>
                <asp:BoundField DataField="RoleName" HeaderText="Role" />
                <asp:CommandField ShowInsertButton="True" />
            </Fields>
        </asp:DetailsView>

        <h3>A member's roles</h3>
        User name <asp:TextBox ID="txtUser" runat="server" />
        <asp:CheckBox ID="chkAssigned" runat="server" Text="Only the assigned roles" />
        <asp:Button ID="btnShow" runat="server" Text="Show" />
        <asp:ObjectDataSource ID="odsUserRoles" runat="server" TypeName="AuctionSite_Starter_Kit.MembershipUtilities.RoleDataObject" SelectMethod="GetRoles">
            <SelectParameters>
                <asp:ControlParameter Name="userName" ControlID="txtUser" PropertyName="Text" Type="String" />
                <asp:ControlParameter Name="showOnlyAssignedRolls" ControlID="chkAssigned" PropertyName="Checked" Type="Boolean" />
            </SelectParameters>
        </asp:ObjectDataSource>
        <asp:GridView ID="gvUserRoles" runat="server" DataSourceID="odsUserRoles" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="RoleName" HeaderText="Role" />
                <asp:CheckBoxField DataField="UserInRole" HeaderText="In role" />
                <asp:BoundField DataField="NumberOfUsersInRole" HeaderText="Users" />
            </Columns>
        </asp:GridView>
    </form>
</body>
</html>
