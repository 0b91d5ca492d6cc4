Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Tests of the auction listing on default.aspx, the category links, access to ListItem, the
''' Scheduler and ImageHandler.ashx.
''' </summary>
Public Class ListingTests
    ''' <summary>
    ''' Bytes saved as a picture; they are only stored and compared.
    ''' </summary>
    Private Shared ReadOnly Picture As Byte() = {137, 80, 78, 71}

    Public Shared Function Titles(ByVal b As Browser) As List(Of String)
        ' The picture link holds an <img> tag, so [^<]* skips it and each auction is counted once,
        ' by its title link.
        Return Regex.Matches(b.Html, "<a href='AuctionDetail.aspx\?auctionID=\d+'>([^<]*)</a>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    <Fact>
    Public Sub Listing_shows_every_saved_auction_ten_a_page_with_its_fields_link_and_picture()
        ' Eleven auctions in one category force at least a second page when pages hold ten.
        Dim saved = Enumerable.Range(1, 11).Select(Function(i) Site.SaveAuction("Racket " & i, 5, Picture)).ToList()
        Dim b As New Browser()
        b.Open("default.aspx")
        Dim seen As New List(Of String)
        Dim pages As New List(Of Integer)
        Dim saved11 = saved.Last()
        Do
            pages.Add(Titles(b).Count)
            seen.AddRange(Titles(b))
            ' Field and link markup is checked only on the page where Racket 11 shows; 9.5D from
            ' SaveAuction renders as $9.50.
            If Titles(b).Contains(saved11.title) Then
                Assert.Contains("Racket 11 sub Starting at $9.50", b.Text())
                Assert.Contains("<a href='AuctionDetail.aspx?auctionID=" & saved11.auctionID & "'><img src='ImageHandler.ashx?imageID=" & saved11.Images.First().imageID & "'", b.Html)
            End If
            ' After n pages pages.Count is n, so the pager link read is "n+1"; after page 1 it
            ' looks for "2". An empty target means no further page and ends the loop.
            Dim nextPage = b.LinkTarget((pages.Count + 1).ToString())
            If nextPage = "" Then Exit Do
            b.PostBack(nextPage, "")
        Loop
        Assert.Equal(10, pages(0))
        Assert.All(pages, Sub(n) Assert.InRange(n, 1, 10))
        ' Every saved title must appear on some visited page; other auctions in the shared
        ' database may appear as well.
        Assert.Subset(New HashSet(Of String)(seen), New HashSet(Of String)(saved.Select(Function(a) a.title)))
    End Sub

    <Fact>
    Public Sub Every_category_links_to_a_listing_of_its_auctions_only_with_or_without_a_picture()
        ' Atlas has no picture and Laptop has one; the Books listing must show only Atlas.
        Site.SaveAuction("Atlas", 2)
        Site.SaveAuction("Laptop", 3, Picture)
        Dim b As New Browser()
        b.Open("default.aspx")
        For Each c In Site.Data().Categories
            ' Each category in the database must link to default.aspx with its name as cat.
            Assert.Contains("<a href='default.aspx?cat=" & c.Name & "'>" & c.Name & "</a>", b.Html)
        Next
        b.Open("default.aspx?cat=Books")
        Assert.Contains("Atlas", Titles(b))
        Assert.DoesNotContain("Laptop", Titles(b))
    End Sub

    <Fact>
    Public Sub Only_a_signed_in_member_reaches_ListItem()
        Dim b As New Browser()
        b.Open("ListItem.aspx")
        Assert.Equal("/Login.aspx", b.Url.AbsolutePath)
        b.CreateMember("lister", "secret1", "lister@example.com")
        ' A wrong password must still leave the page behind the redirect to Login.
        b.SignIn("lister", "wrong1")
        b.Open("ListItem.aspx")
        Assert.Equal("/Login.aspx", b.Url.AbsolutePath)
        b.SignIn("lister", "secret1")
        b.Open("ListItem.aspx")
        Assert.Equal("/ListItem.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub A_started_Scheduler_requests_default_aspx()
        Dim log = Path.Combine(Site.Root, ".run", "access.log")
        ' Browser sends the AuctionSiteTests user agent, so GET lines ending with "-" referer and
        ' "-" agent are counted as the Scheduler's.
        Dim schedulerHits = Function() File.ReadAllLines(log).Count(Function(l) l.Contains("""GET /default.aspx ") AndAlso l.EndsWith("""-"" ""-"""))
        Dim before = schedulerHits()
        Dim scheduler As New Scheduler()
        scheduler.Start(1)
        ' The wait gives the started Scheduler time for at least one request before StopMe.
        Thread.Sleep(2500)
        scheduler.StopMe()
        Assert.True(schedulerHits() > before)
    End Sub

    <Fact>
    Public Sub The_image_handler_sends_the_saved_bytes_of_each_picture()
        ' Two pictures of different lengths show that each imageID serves its own bytes.
        Dim first As Byte() = {1, 2, 3, 250}
        Dim second As Byte() = {9}
        Dim saved = Site.SaveAuction("Vase", 1, first, second)
        Dim b As New Browser()
        Assert.Equal(first, b.GetBytes("ImageHandler.ashx?imageID=" & saved.Images(0).imageID))
        Assert.Equal(second, b.GetBytes("ImageHandler.ashx?imageID=" & saved.Images(1).imageID))
    End Sub
End Class
