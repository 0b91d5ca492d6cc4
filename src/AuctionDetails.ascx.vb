Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Linq
Imports System.Data.Linq
Partial Public Class AuctionDetails
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Shows one auction, chosen by the auctionID query-string value, and takes new bids on it.
    ''' Page_Load runs separate LINQ queries for the auction, its bids, its shipping rows and its
    ''' feedback. It then fills the labels, the bid-history repeater and the compare validator's
    ''' threshold from them. button1_Click stores a bid for the signed-in member and redirects back
    ''' to the same auction, so the next load reads the new highest bid.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim AIDC As New AuctionInfoDataContext


        ' The queries are deferred, so each Any, Count or First call below queries the database
        ' again.
        Dim auction =
            From au In AIDC.Auctions
            Where au.auctionID = CDbl(Request.QueryString("auctionID"))
            Select au

        ' With no matching auction the control returns 404 and hides itself, so the First calls
        ' below never run on an empty result.
        If Not auction.Any() Then
            Response.StatusCode = 404
            Visible = False
            Return
        End If

        ' Grab Feedbacks TOTAL SCORE /  NO OF SCORES =  AVERAGE SCORE

        Dim bidsTotal =
          From bid In AIDC.Bids
          Where bid.auctionID = CDbl(Request.QueryString("auctionId"))
          Order By bid.bidAmount Descending
          Select bid


        Dim bids =
            From bd In AIDC.Bids
            Where bd.auctionID = CDbl(Request.QueryString("auctionID"))
            Select bd


        Dim shippingMethods =
            From method In AIDC.Shippings
            Where method.AuctionID = CDbl(Request.QueryString("auctionid"))
            Select method

        Dim feedback =
            From rating In AIDC.Feedbacks
            Where rating.auctionID = CDbl(Request.QueryString("auctionId"))
            Select rating


        '//////////////  RATING
        Dim rate As Decimal = Nothing

        ' The rating is the mean feedback score, so scores 4 and 5 give (4 + 5) / 2 = 4.5.
        If feedback.Count > 0 Then

            For Each rating As Feedback In feedback

                rate += CDec(rating.score)

            Next

            ' The division only happens when Count is above zero, so it never divides by zero.
            rate = rate / feedback.Count()


            label02.Text = "Auction By " & HttpUtility.HtmlEncode(Membership.GetUser(auction.First().ownerID)?.UserName) & "<br> rating " & rate

        Else

            label02.Text = "Auction By " & HttpUtility.HtmlEncode(Membership.GetUser(auction.First().ownerID)?.UserName) & "<br> rating [unrated]"


        End If


        Dim at = auction.FirstOrDefault()

        label1.Text = at.auctionID

        label2.Text = HttpUtility.HtmlEncode(at.title)

        label3.Text = HttpUtility.HtmlEncode(at.subTitle)


        ' bidsTotal is sorted by amount descending, so its first row is the highest bid. That bid,
        ' or the starting price when there are no bids, becomes the compare validator's value; a
        ' top bid of 12.5 shows as "$12.50".
        If bidsTotal.Count() = 0 Then

            label4.Text = "No Bids"

            comparevalidator1.ValueToCompare = at.startingPrice

        Else

            label4.Text = String.Format("{0:$0.00}", bidsTotal.FirstOrDefault.bidAmount)

            comparevalidator1.ValueToCompare = bidsTotal.FirstOrDefault.bidAmount


        End If


        ' When there are no bids, neither branch runs, so label5 and linkbutton1 keep the values
        ' they already had.
        If bids.Count() = 1 Then

            label5.Text = bids.Count & " bid"

            linkbutton1.Text = "View History"

        ElseIf bids.Count() > 0 Then

            label5.Text = bids.Count & " bids"

            linkbutton1.Text = "View History"


        End If

        If bids.Count > 0 Then

            ' The first row of bidsTotal is the highest bid, so this label names its bidder.
            label6.Text = HttpUtility.HtmlEncode(Membership.GetUser(bidsTotal.FirstOrDefault.ownerID)?.UserName)


        Else
            label6.Text = "N / A"
        End If


        ' Only the first shipping row is shown; with none, s is Nothing and the labels get
        ' Nothing.
        Dim s = shippingMethods.FirstOrDefault()

        label7.Text = HttpUtility.HtmlEncode(s?.Method)

        label8.Text = String.Format("{0:$0.00}", s?.Price)

        label9.Text = HttpUtility.HtmlEncode(s?.DeliveryTime)

        label10.Text = HttpUtility.HtmlEncode(s?.Restrictions)


        label11.Text = HttpUtility.HtmlEncode(auction.FirstOrDefault.description)

        ' Convert.ToString gives a member's UserName, and "" for a member since deleted.
        Dim bidHistory = From bh In AIDC.Bids Where bh.auctionID = Request.QueryString("auctionID") Select bidder = Convert.ToString(Membership.GetUser(bh.ownerID)), bh.bidAmount

        repeater1.DataSource = bidHistory

        repeater1.DataBind()

    End Sub


    Protected Sub button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button1.Click


        ' A bid needs a signed-in member and an amount that the validators accept.
        If Membership.GetUser() Is Nothing Then
            FormsAuthentication.RedirectToLoginPage()
            Return
        End If

        ' This stops a bid that the page's validators reject.
        If Not Page.IsValid Then
            Return
        End If

        Dim ADCB As New AuctionInfoDataContext

        Dim bidadd As New Bid

        ' An empty box leaves bidAmount at its default value.
        If Not (String.IsNullOrEmpty(textbox1.Text)) Then

            bidadd.bidAmount = CDec(textbox1.Text)

        End If

        bidadd.auctionID = CInt(Request.QueryString("auctionId"))

        bidadd.ownerID = Membership.GetUser().ProviderUserKey


        ADCB.Bids.InsertOnSubmit(bidadd)
        ADCB.SubmitChanges()

        ' Redirecting makes the browser reload the page, so Page_Load runs again and shows the new
        ' bid.
        Response.Redirect(Request.FilePath & "?auctionID=" & Request.QueryString("auctionId"))


    End Sub


End Class
