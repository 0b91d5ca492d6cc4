<%@ Page Title="Members" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Members</title>
</head>
<body>
    <form id="form1" runat="server">
        <p><a href="default.aspx">Back to the auctions</a> | <a href="Roles.aspx">Roles</a></p>

        <h3>All members</h3>
        <asp:ObjectDataSource ID="odsAll" runat="server" TypeName="AuctionSite_Starter_Kit.MembershipUtilities.MembershipUserODS"
            SelectMethod="GetMembers" SortParameterName="sortData" InsertMethod="Insert" UpdateMethod="Update" DeleteMethod="Delete">
            <UpdateParameters>
                <asp:Parameter Name="lastActivityDate" Type="DateTime" DefaultValue="2000-01-01" />
                <asp:Parameter Name="lastLoginDate" Type="DateTime" DefaultValue="2000-01-01" />
            </UpdateParameters>
            <InsertParameters>
                <asp:Parameter Name="lastLockoutDate" Type="DateTime" DefaultValue="2000-01-01" />
                <asp:Parameter Name="creationDate" Type="DateTime" DefaultValue="2000-01-01" />
                <asp:Parameter Name="lastActivityDate" Type="DateTime" DefaultValue="2000-01-01" />
                <asp:Parameter Name="providerName" Type="String" />
                <asp:Parameter Name="isLockedOut" Type="Boolean" DefaultValue="False" />
                <asp:Parameter Name="lastLoginDate" Type="DateTime" DefaultValue="2000-01-01" />
                <asp:Parameter Name="isOnline" Type="Boolean" DefaultValue="False" />
                <asp:Parameter Name="lastPasswordChangedDate" Type="DateTime" DefaultValue="2000-01-01" />
            </InsertParameters>
        </asp:ObjectDataSource>
        <asp:GridView ID="gvAll" runat="server" DataSourceID="odsAll" DataKeyNames="UserName" AutoGenerateColumns="False" AllowSorting="True">
            <Columns>
                <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" />
                <asp:BoundField DataField="UserName" HeaderText="User name" SortExpression="UserName" ReadOnly="True" />
                <asp:BoundField DataField="Email" HeaderText="Email" SortExpression="Email" />
                <asp:BoundField DataField="Comment" HeaderText="Comment" />
                <asp:CheckBoxField DataField="IsApproved" HeaderText="Approved" SortExpression="IsApproved" />
                <asp:CheckBoxField DataField="IsOnline" HeaderText="Online" SortExpression="IsOnline" ReadOnly="True" />
                <asp:BoundField DataField="CreationDate" HeaderText="Created" SortExpression="CreationDate" ReadOnly="True" />
                <asp:BoundField DataField="LastLoginDate" HeaderText="Last login" SortExpression="LastLoginDate" ReadOnly="True" />
            </Columns>
        </asp:GridView>

        <h3>New member</h3>
        <asp:DetailsView ID="dvNew" runat="server" DataSourceID="odsAll" DefaultMode="Insert" AutoGenerateRows="False">
            <Fields>
                <asp:BoundField DataField="UserName" HeaderText="User name" />
                <asp:TemplateField HeaderText="Password">
                    <InsertItemTemplate><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" Text='<%# Bind("Password") %>' /></InsertItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="Email" HeaderText="Email" />
                <asp:BoundField DataField="PasswordQuestion" HeaderText="Question" />
                <asp:BoundField DataField="PasswordAnswer" HeaderText="Answer" />
                <asp:CheckBoxField DataField="IsApproved" HeaderText="Approved" />
                <asp:BoundField DataField="Comment" HeaderText="Comment" />
                <asp:CommandField ShowInsertButton="True" />
            </Fields>
        </asp:DetailsView>

        <h3>Find a member</h3>
        <asp:TextBox ID="txtFind" runat="server" /> <asp:Button ID="btnFind" runat="server" Text="Find" />
        <asp:ObjectDataSource ID="odsFind" runat="server" TypeName="AuctionSite_Starter_Kit.MembershipUtilities.MembershipUserODS" SelectMethod="GetMembers">
            <SelectParameters>
                <asp:Parameter Name="returnAllApprovedUsers" Type="Boolean" DefaultValue="False" />
                <asp:Parameter Name="returnAllNotApprovedUsers" Type="Boolean" DefaultValue="False" />
                <asp:ControlParameter Name="usernameToFind" ControlID="txtFind" PropertyName="Text" Type="String" />
                <asp:Parameter Name="sortData" Type="String" />
            </SelectParameters>
        </asp:ObjectDataSource>
        <asp:GridView ID="gvFind" runat="server" DataSourceID="odsFind" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="UserName" HeaderText="User name" />
                <asp:BoundField DataField="Email" HeaderText="Email" />
                <asp:BoundField DataField="Comment" HeaderText="Comment" />
                <asp:CheckBoxField DataField="IsApproved" HeaderText="Approved" />
                <asp:BoundField DataField="CreationDate" HeaderText="Created" />
            </Columns>
        </asp:GridView>

        <h3>Members by approval</h3>
        <asp:DropDownList ID="ddlApproved" runat="server" AutoPostBack="True">
            <asp:ListItem Value="True">Approved</asp:ListItem>
            <asp:ListItem Value="False">Not approved</asp:ListItem>
        </asp:DropDownList>
        <asp:ObjectDataSource ID="odsApproval" runat="server" TypeName="AuctionSite_Starter_Kit.MembershipUtilities.MembershipUserODS"
            SelectMethod="GetMembers" SortParameterName="sortData" UpdateMethod="Update">
            <SelectParameters>
                <asp:ControlParameter Name="approvalStatus" ControlID="ddlApproved" PropertyName="SelectedValue" Type="Boolean" />
            </SelectParameters>
        </asp:ObjectDataSource>
        <asp:GridView ID="gvApproval" runat="server" DataSourceID="odsApproval" DataKeyNames="UserName" AutoGenerateColumns="False" AllowSorting="True">
            <Columns>
                <asp:CommandField ShowEditButton="True" EditText="Approve / unapprove" />
                <asp:BoundField DataField="UserName" HeaderText="User name" SortExpression="UserName" ReadOnly="True" />
                <asp:CheckBoxField DataField="IsApproved" HeaderText="Approved" />
            </Columns>
        </asp:GridView>
    </form>
</body>
</html>
