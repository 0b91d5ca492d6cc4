<%@ Control Inherits="AuctionSite_Starter_Kit.Categories" %>
<asp:LinqDataSource ID="LinqDataSource1" runat="server" ContextTypeName="AuctionSite_Starter_Kit.AuctionInfoDataContext" TableName="Categories" />
<asp:ListView ID="ListView1" runat="server" DataSourceID="LinqDataSource1">
    <LayoutTemplate>
        <h3>Categories</h3>
        <ul><asp:PlaceHolder ID="itemPlaceholder" runat="server" /></ul>
    </LayoutTemplate>
    <ItemTemplate>
        <li><a href='default.aspx?cat=<%# HttpUtility.UrlEncode(Eval("Name").ToString()) %>'><%# HttpUtility.HtmlEncode(Eval("Name").ToString()) %></a></li>
    </ItemTemplate>
</asp:ListView>
