<%@ Page Title="Sign in" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Sign in</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Login ID="Login1" runat="server" />
        <p><a href="default.aspx">Back to the auctions</a></p>
    </form>
</body>
</html>
