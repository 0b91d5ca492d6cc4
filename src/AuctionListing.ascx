<%@ Control Inherits="AuctionSite_Starter_Kit.AuctionListing" %>
<asp:UpdatePanel ID="update1" runat="server">
    <ContentTemplate>
        <asp:Label ID="lblLogin" runat="server" />
        <asp:ListView ID="auctionList" runat="server">
            <LayoutTemplate>
                <h3>Auctions</h3>
                <table><asp:PlaceHolder ID="itemPlaceholder" runat="server" /></table>
            </LayoutTemplate>
            <ItemTemplate>
                <tr>
                    <td><a href='AuctionDetail.aspx?auctionID=<%# Eval("auctionID") %>'><img src='ImageHandler.ashx?imageID=<%# Eval("imageID") %>' alt="" width="100" /></a></td>
                    <td>
                        <a href='AuctionDetail.aspx?auctionID=<%# Eval("auctionID") %>'><%# HttpUtility.HtmlEncode(Eval("title").ToString()) %></a><br />
                        <%# HttpUtility.HtmlEncode(Eval("subTitle").ToString()) %><br />
                        Starting at <%# Eval("startingPrice", "{0:$0.00}") %>
                    </td>
                </tr>
            </ItemTemplate>
            <EmptyDataTemplate>No auctions.</EmptyDataTemplate>
        </asp:ListView>
        <asp:DataPager ID="pgr1" runat="server" PagedControlID="auctionList" PageSize="10">
            <Fields>
                <asp:NumericPagerField />
            </Fields>
        </asp:DataPager>
    </ContentTemplate>
</asp:UpdatePanel>
