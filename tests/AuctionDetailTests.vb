Imports System.Text.RegularExpressions

Public Class AuctionDetailTests
    Private Shared ReadOnly Pictures As Byte()() = {New Byte() {4}, New Byte() {5}, New Byte() {6}}

    ''' <summary>
    ''' A seller lists an auction through ListItem.aspx and the browser opens its details page.
    ''' </summary>
    Private Shared Function Listed(ByVal seller As String, ByVal title As String) As Auction
        Dim b As New Browser()
        b.CreateMember(seller, "secret1", seller & "@example.com")
        b.SignIn(seller, "secret1")
        b.ListItem(title, "4", Pictures)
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
            dc.Feedbacks.InsertAllOnSubmit({New Feedback With {.auctionID = auction.auctionID, .score = 4}, New Feedback With {.auctionID = auction.auctionID, .score = 5}})
            dc.SubmitChanges()
        End Using
        b.Open("AuctionDetail.aspx?auctionID=" & auction.auctionID)
        Assert.Contains("Auction By vendor rating 4.5", b.Text())
    End Sub

    <Fact>
    Public Sub A_members_bids_are_stored_and_shown_with_the_highest_the_count_the_bidder_and_the_history()
        Dim auction = Listed("maker", "Banjo")
        Dim b As New Browser()
        b.CreateMember("bidder", "secret1", "bidder@example.com")
        b.SignIn("bidder", "secret1")
        For Each amount In {"15", "17.50"}
            b.Open("AuctionDetail.aspx?auctionID=" & auction.auctionID)
            b.PostBack("", "", "AuctionDetails1$textbox1", amount, "AuctionDetails1$button1", "Bid")
        Next
        Assert.Equal({15D, 17.5D}, Site.Data().Bids.Where(Function(bid) bid.auctionID = auction.auctionID).Select(Function(bid) bid.bidAmount).ToArray())
        Assert.Contains("Highest bid $17.50 Bids 2 bids View History Highest bidder bidder", b.Text())
        Assert.Contains("Bid history Bidder Amount bidder $15.00 bidder $17.50", b.Text())
    End Sub

    <Fact>
    Public Sub The_page_shows_the_pictures_of_its_auction_only()
        Dim shown = Listed("painter", "Easel")
        Listed("sculptor", "Chisel")
        Dim b As New Browser()
        b.Open("AuctionDetail.aspx?auctionID=" & shown.auctionID)
        Dim imageIDs = Regex.Matches(b.Html, "ImageHandler.ashx\?imageID=(\d+)").Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value))
        Assert.Equal(shown.Images.Select(Function(i) i.imageID), imageIDs)
    End Sub
End Class
