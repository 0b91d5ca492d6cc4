Imports System.Text.RegularExpressions

Public Class AuctionDetailTests
    ''' <summary>
    ''' Each listing uploads these three one-byte pictures, so every auction listed in these tests
    ''' gets three Image rows.
    ''' </summary>
    Private Shared ReadOnly Pictures As Byte()() = {New Byte() {4}, New Byte() {5}, New Byte() {6}}

    ''' <summary>
    ''' A browser signed in as a new member.
    ''' </summary>
    Private Shared Function SignedIn(ByVal member As String) As Browser
        Dim b As New Browser()
        b.CreateMember(member, "secret1", member & "@example.com")
        b.SignIn(member, "secret1")
        Return b
    End Function

    ''' <summary>
    ''' A seller lists an auction through ListItem.aspx.
    ''' </summary>
    Private Shared Function Listed(ByVal seller As String, ByVal title As String) As Auction
        ' The auction is read back by title through a fresh context. Single throws unless exactly
        ' one auction has that title, so each test lists under its own title.
        SignedIn(seller).ListItem(title, "4", Pictures)
        Return Site.Data().Auctions.Single(Function(a) a.title = title)
    End Function

    <Fact>
    Public Sub The_page_shows_the_auction_its_shipping_and_the_average_feedback()
        Dim auction = Listed("vendor", "Telescope")
        Dim b As New Browser()
        b.Open("AuctionDetail.aspx?auctionID=" & auction.auctionID)
        Assert.Contains("Auction " & auction.auctionID & " : Telescope Telescope sub Auction By vendor rating [unrated]", b.Text())
        Assert.Contains("Highest bid No Bids Bids Highest bidder N / A", b.Text())
        Assert.Contains("Method Courier Price $4.25 Delivery time (days) 3 Restrictions Fragile Description About Telescope", b.Text())

        Using dc = Site.Data()
            ' The two scores, 4 and 5, average to the 4.5 the page is expected to show; before
            ' they exist the rating reads [unrated].
            dc.Feedbacks.InsertAllOnSubmit({New Feedback With {.auctionID = auction.auctionID, .score = 4}, New Feedback With {.auctionID = auction.auctionID, .score = 5}})
            dc.SubmitChanges()
        End Using
        b.Open("AuctionDetail.aspx?auctionID=" & auction.auctionID)
        Assert.Contains("Auction By vendor rating 4.5", b.Text())
    End Sub

    <Fact>
    Public Sub A_members_bids_are_stored_and_shown_with_the_highest_the_count_the_bidder_and_the_history()
        Dim auction = Listed("maker", "Banjo")
        Dim b = SignedIn("bidder")
        Dim anonymous As New Browser()
        anonymous.Bid(auction.auctionID, "30")
        ' A bid from a browser that isn't signed in ends on the login page instead of being
        ' stored.
        Assert.Equal("/Login.aspx", anonymous.Url.AbsolutePath)
        ' Empty, not a number, below the starting price of 12.50, below the highest bid: refused.
        For Each amount In {"", "abc", "12", "15", "17.50", "16"}
            b.Bid(auction.auctionID, amount)
        Next
        ' Trace: "15" becomes the highest bid, "17.50" beats it, and "16" then falls below 17.50.
        ' Only two rows remain, in that order.
        Assert.Equal({15D, 17.5D}, Site.Data().Bids.Where(Function(bid) bid.auctionID = auction.auctionID).Select(Function(bid) bid.bidAmount).ToArray())
        Assert.Contains("Highest bid $17.50 Bids 2 bids View History Highest bidder bidder Your bid Enter an amount no lower than the current price", b.Text())
        Assert.Contains("Bid history Bidder Amount bidder $15.00 bidder $17.50", b.Text())
    End Sub

    <Fact>
    Public Sub An_auction_shows_without_shipping_or_its_deleted_members_and_an_unknown_one_is_not_found()
        Dim auction = Listed("leaver", "Kettle")
        Dim b = SignedIn("quitter")
        b.Bid(auction.auctionID, "20")
        Using dc = Site.Data()
            dc.Shippings.DeleteAllOnSubmit(dc.Shippings.Where(Function(s) s.AuctionID = auction.auctionID))
            dc.SubmitChanges()
        End Using
        For Each member In {"leaver", "quitter"}
            b.Open("Members.aspx")
            ' Each member is deleted through the Members.aspx grid by posting that member's Delete
            ' command with its row index.
            b.PostBack("gvAll", "Delete$" & MembershipTests.RowIndex(b, "gvAll", member))
        Next
        b.Open("AuctionDetail.aspx?auctionID=" & auction.auctionID)
        ' With seller and bidder deleted, their names render empty, yet the bid still counts and
        ' is shown.
        Assert.Contains("Auction By rating [unrated] Highest bid $20.00 Bids 1 bid View History Highest bidder Your bid", b.Text())
        Assert.Contains("Method Price Delivery time (days) Restrictions Description About Kettle Bid history Bidder Amount $20.00", b.Text())
        ' This request goes outside Browser to the site's fixed port, and an auction ID of 0
        ' answers 404.
        Assert.Equal(Net.HttpStatusCode.NotFound, New Net.Http.HttpClient().GetAsync("http://localhost:49447/AuctionDetail.aspx?auctionID=0").Result.StatusCode)
    End Sub

    <Fact>
    Public Sub The_page_shows_the_pictures_of_its_auction_only()
        Dim shown = Listed("painter", "Easel")
        Listed("sculptor", "Chisel")
        Dim b As New Browser()
        b.Open("AuctionDetail.aspx?auctionID=" & shown.auctionID)
        ' Image IDs are read from the handler links in page order. Assert.Equal compares sequences
        ' in order, so the page must list them as shown.Images does and leave out the Chisel
        ' auction's pictures.
        Dim imageIDs = Regex.Matches(b.Html, "ImageHandler.ashx\?imageID=(\d+)").Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value))
        Assert.Equal(shown.Images.Select(Function(i) i.imageID), imageIDs)
    End Sub
End Class
