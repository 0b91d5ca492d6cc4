''' <summary>
''' Lists an item through ListItem.aspx with a Browser, then reads what was stored back through
''' Site.Data. The first test signs in and checks the stored fields, the shipping row, the category
''' listing and the pictures. The second posts without a member and checks that nothing was stored.
''' </summary>
Public Class ListItemTests

    <Fact>
    Public Sub A_members_item_is_stored_with_its_shipping_and_three_pictures_and_ends_on_itemlisted()
        Dim pictures As Byte()() = {New Byte() {1, 1}, New Byte() {2, 2}, New Byte() {3, 3}}
        Dim b As New Browser()
        b.CreateMember("seller", "secret1", "seller@example.com")
        b.SignIn("seller", "secret1")
        ' Category "1" and the fixed form values that Browser.ListItem fills (12.50, 20, 30x20,
        ' Courier and so on) are the values asserted below.
        b.ListItem("Gramophone", "1", pictures)
        Assert.Equal("/itemlisted.aspx", b.Url.AbsolutePath)
        Assert.Contains("Your item is listed", b.Text())

        Dim saved = Site.Data().Auctions.Single(Function(a) a.title = "Gramophone")
        Assert.Equal({"Gramophone sub", "Used", "30x20", "About Gramophone"}, {saved.subTitle, saved.condition, saved.dimensions, saved.description})
        Assert.Equal({12.5D, 20D}, {saved.startingPrice, saved.reserveAmount})
        Dim ship = saved.Shippings.Single()
        Assert.Equal({"Courier", "4.25", "3", "Fragile"}, {ship.Method, ship.Price.ToString("0.00"), ship.DeliveryTime.ToString(), ship.Restrictions})

        b.Open("default.aspx?cat=Antiques")
        Assert.Contains("Gramophone", ListingTests.Titles(b))
        ' Ordering by imageID relies on ids rising in upload order (Fileupload1 to 3), so each
        ' served image lines up with its picture.
        Assert.Equal(pictures, saved.Images.OrderBy(Function(i) i.imageID).Select(Function(i) b.GetBytes("ImageHandler.ashx?imageID=" & i.imageID)))
    End Sub

    <Fact>
    Public Sub A_post_without_a_signed_in_member_is_sent_to_Login_and_stores_nothing()
        Dim b As New Browser()
        ' With no page fetched, Hidden finds no fields, so the post carries no view state and goes
        ' straight to ListItem.aspx.
        b.Html = ""
        b.Url = New Uri("http://localhost:49447/ListItem.aspx")
        b.PostFiles({"TextBox1", "Unsigned", "button2", "List the item"}, {})
        Assert.Equal("/Login.aspx", b.Url.AbsolutePath)
        Assert.False(Site.Data().Auctions.Any(Function(a) a.title = "Unsigned"))
    End Sub
End Class
