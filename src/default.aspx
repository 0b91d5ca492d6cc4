<%@ Page Title="Auctions" %>
<%@ Register TagPrefix="uc" TagName="Categories" Src="~/Categories.ascx" %>
<%@ Register TagPrefix="uc" TagName="AuctionListing" Src="~/AuctionListing.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Auctions</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <p>
            <a href="Login.aspx">Sign in</a> |
            <a href="ListItem.aspx">List an item</a> |
            <a href="Members.aspx">Members</a> |
            <a href="Roles.aspx">Roles</a>
        </p>
        <uc:Categories ID="Categories1" runat="server" />
        <uc:AuctionListing ID="AuctionListing1" runat="server" />
    </form>
</body>
</html>
