<%@ Control Inherits="AuctionSite_Starter_Kit.DetailImages" %>
<asp:LinqDataSource ID="LinqDataSource1" runat="server" ContextTypeName="AuctionSite_Starter_Kit.AuctionInfoDataContext" TableName="Images" />
<asp:ListView ID="imageList" runat="server" DataSourceID="LinqDataSource1">
    <LayoutTemplate>
        <h3>Pictures</h3>
        <asp:PlaceHolder ID="itemPlaceholder" runat="server" />
    </LayoutTemplate>
    <ItemTemplate>
        <asp:PlaceHolder runat="server" Visible='<%# Eval("auctionID").ToString().Equals(Request.QueryString.Get("auctionID")) %>'>
            <img src='ImageHandler.ashx?imageID=<%# Eval("imageID") %>' alt="" width="300" />
        </asp:PlaceHolder>
    </ItemTemplate>
</asp:ListView>
