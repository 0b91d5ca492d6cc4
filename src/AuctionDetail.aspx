<%@ Page Title="Auction" %>
<%@ Register TagPrefix="uc" TagName="AuctionDetails" Src="~/AuctionDetails.ascx" %>
<%@ Register TagPrefix="uc" TagName="DetailImages" Src="~/DetailImages.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Auction</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <p><a href="default.aspx">Back to the auctions</a> | <a href="Login.aspx">Sign in</a></p>
        <uc:AuctionDetails ID="AuctionDetails1" runat="server" />
        <uc:DetailImages ID="DetailImages1" runat="server" />
    </form>
</body>
</html>
