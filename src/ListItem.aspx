<%@ Page Title="List an item" Inherits="AuctionSite_Starter_Kit.ListItem" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>List an item</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="lblLogin" runat="server" />
        <asp:LinqDataSource ID="catDropdown" runat="server" ContextTypeName="AuctionSite_Starter_Kit.AuctionInfoDataContext" TableName="Categories" />
        <table>
            <tr><td>Category</td><td><asp:DropDownList ID="DropDownList1" runat="server" DataSourceID="catDropdown" DataTextField="Name" DataValueField="categoryID" /></td></tr>
            <tr><td>Title</td><td><asp:TextBox ID="TextBox1" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="TextBox1" ErrorMessage="Required" /></td></tr>
            <tr><td>Subtitle</td><td><asp:TextBox ID="TextBox2" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="TextBox2" ErrorMessage="Required" /></td></tr>
            <tr><td>Condition</td><td><asp:DropDownList ID="DropDownList2" runat="server">
                <asp:ListItem>New</asp:ListItem>
                <asp:ListItem>Used</asp:ListItem>
                <asp:ListItem>Refurbished</asp:ListItem>
                <asp:ListItem>For parts</asp:ListItem>
            </asp:DropDownList></td></tr>
            <tr><th colspan="2"><asp:Label ID="Label1" runat="server" Text="Price and size" /></th></tr>
            <tr><td>Starting price</td><td><asp:TextBox ID="TextBox3" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="TextBox3" ErrorMessage="Required" /></td></tr>
            <tr><td>Reserve</td><td><asp:TextBox ID="TextBox4" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="TextBox4" ErrorMessage="Required" /></td></tr>
            <tr><td>Dimensions</td><td><asp:TextBox ID="TextBox5" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="TextBox5" ErrorMessage="Required" /></td></tr>
            <tr><th colspan="2"><asp:Label ID="Label2" runat="server" Text="Shipping" /></th></tr>
            <tr><td>Method</td><td><asp:TextBox ID="TextBox6" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="TextBox6" ErrorMessage="Required" /></td></tr>
            <tr><td>Price</td><td><asp:TextBox ID="TextBox7" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="TextBox7" ErrorMessage="Required" /></td></tr>
            <tr><td>Delivery time (days)</td><td><asp:TextBox ID="TextBox8" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator8" runat="server" ControlToValidate="TextBox8" ErrorMessage="Required" /></td></tr>
            <tr><td>Restrictions</td><td><asp:TextBox ID="TextBox9" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator9" runat="server" ControlToValidate="TextBox9" ErrorMessage="Required" /></td></tr>
            <tr><th colspan="2"><asp:Label ID="Label3" runat="server" Text="Description" /></th></tr>
            <tr><td>Description</td><td><asp:TextBox ID="txtDescription" runat="server" TextMode="MultiLine" Rows="5" Columns="60" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator10" runat="server" ControlToValidate="txtDescription" ErrorMessage="Required" /></td></tr>
            <tr><th colspan="2"><asp:Label ID="Label4" runat="server" Text="Pictures" /></th></tr>
            <tr><td>Picture 1</td><td><asp:FileUpload ID="Fileupload1" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator11" runat="server" ControlToValidate="Fileupload1" ErrorMessage="Required" /></td></tr>
            <tr><td>Picture 2</td><td><asp:FileUpload ID="Fileupload2" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator12" runat="server" ControlToValidate="Fileupload2" ErrorMessage="Required" /></td></tr>
            <tr><td>Picture 3</td><td><asp:FileUpload ID="Fileupload3" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator13" runat="server" ControlToValidate="Fileupload3" ErrorMessage="Required" /></td></tr>
        </table>
        <asp:Button ID="button2" runat="server" Text="List the item" />
        <p><a href="default.aspx">Back to the auctions</a></p>
    </form>
</body>
</html>
