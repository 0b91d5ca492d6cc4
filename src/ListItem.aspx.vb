' Turns the listing form into an auction when button2 is clicked: it fills an Auction, a Shipping
' record and three Image objects from the page controls, passes them to SaveItem.Save, then
' redirects.
Imports System.Web.Security

Public Class ListItem
    Inherits System.Web.UI.Page

    Protected Sub button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button2.Click
        Dim auction As New Auction
        Dim Shipping As New Shipping
        Dim images As New List(Of Image)

        ' The owner comes from the signed-in member's provider key, so a user must be logged in.
        auction.ownerID = Membership.GetUser().ProviderUserKey
        auction.title = TextBox1.Text
        auction.subTitle = TextBox2.Text
        auction.condition = DropDownList2.SelectedValue
        auction.categoryID = DropDownList1.SelectedValue
        ' The start date is the server clock at submission, not a form value.
        auction.startingDate = DateTime.Now()
        auction.startingPrice = TextBox3.Text
        auction.reserveAmount = TextBox4.Text
        auction.dimensions = TextBox5.Text
        auction.description = txtDescription.Text

        'Shipping
        Shipping.Method = TextBox6.Text
        Shipping.Price = TextBox7.Text
        Shipping.DeliveryTime = TextBox8.Text
        Shipping.Restrictions = TextBox9.Text

        'Images
        Dim i1 As New Image
        Dim i2 As New Image
        Dim i3 As New Image

        i1.image = Fileupload1.FileBytes
        i2.image = Fileupload2.FileBytes
        i3.image = Fileupload3.FileBytes

        ' All three images are added even if an upload control had no file chosen.
        images.Add(i1)
        images.Add(i2)
        images.Add(i3)

        'save
        Dim sc As New SaveItem
        sc.Save(auction, Shipping, images)

        ' Reached only when Save returns without throwing.
        Response.Redirect("itemlisted.aspx")
    End Sub


End Class
