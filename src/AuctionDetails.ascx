<%@ Control Inherits="AuctionSite_Starter_Kit.AuctionDetails" %>
<h2>Auction <asp:Label ID="label1" runat="server" />: <asp:Label ID="label2" runat="server" /></h2>
<h3><asp:Label ID="label3" runat="server" /></h3>
<p><asp:Label ID="label02" runat="server" /></p>
<table>
    <tr><td>Highest bid</td><td><asp:Label ID="label4" runat="server" /></td></tr>
    <tr><td>Bids</td><td><asp:Label ID="label5" runat="server" /> <asp:Label ID="linkbutton1" runat="server" style="cursor:pointer;text-decoration:underline" /></td></tr>
    <tr><td>Highest bidder</td><td><asp:Label ID="label6" runat="server" /></td></tr>
    <tr><td>Your bid</td><td><asp:TextBox ID="textbox1" runat="server" /> <asp:Button ID="button1" runat="server" Text="Bid" />
        <asp:RequiredFieldValidator ID="requiredfieldvalidator1" runat="server" ControlToValidate="textbox1" Display="Dynamic" ErrorMessage="Enter your bid" />
        <asp:CompareValidator ID="comparevalidator1" runat="server" ControlToValidate="textbox1" Display="Dynamic" Type="Double" Operator="GreaterThanEqual" ErrorMessage="Enter an amount no lower than the current price" /></td></tr>
    <tr><th colspan="2">Shipping</th></tr>
    <tr><td>Method</td><td><asp:Label ID="label7" runat="server" /></td></tr>
    <tr><td>Price</td><td><asp:Label ID="label8" runat="server" /></td></tr>
    <tr><td>Delivery time (days)</td><td><asp:Label ID="label9" runat="server" /></td></tr>
    <tr><td>Restrictions</td><td><asp:Label ID="label10" runat="server" /></td></tr>
</table>
<h3>Description</h3>
<p><asp:Label ID="label11" runat="server" /></p>
<asp:Panel ID="panel1" runat="server">
    <h3>Bid history</h3>
    <asp:Repeater ID="repeater1" runat="server">
        <HeaderTemplate><table><tr><th>Bidder</th><th>Amount</th></tr></HeaderTemplate>
        <ItemTemplate><tr><td><%# HttpUtility.HtmlEncode(Eval("bidder").ToString()) %></td><td><%# Eval("bidAmount", "{0:$0.00}") %></td></tr></ItemTemplate>
        <FooterTemplate></table></FooterTemplate>
    </asp:Repeater>
</asp:Panel>
<ajaxToolkit:ModalPopupExtender ID="ModalPopupExtender1" runat="server" TargetControlID="linkbutton1" PopupControlID="panel1" />
