' Lists auctions from a LINQ to SQL data context, filtered by the category named in the "cat"
' query-string value when one is given. The load handler runs the query into a list and stores it
' as the list control's data source. The pre-render handler then binds that source. Load must
' therefore set the source before pre-render binds it.
Imports System.Data.Linq

Public Class AuctionListing
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim context As New AuctionInfoDataContext
        'If the user doesn't select a category, no filter is applied.
        If String.IsNullOrEmpty(Request.QueryString("cat")) Then
            ' The query runs here: Mono's ListView pages only an ICollection.
            auctionList.DataSource = (From au In context.Auctions _
                                     Select au.auctionID, au.title, au.subTitle, au.startingPrice, _
                                            imageID = CType(au.Images.First.imageID, Integer?)).ToList()
        Else
            ' A name that matches no category gives an empty list. The Integer? cast in both
            ' branches lets an auction with no images yield Nothing for imageID.
            auctionList.DataSource = (From au In context.Auctions _
                                     Where au.Category.Name = Request.QueryString("cat") _
                                     Select au.auctionID, au.title, au.subTitle, au.startingPrice, _
                                            imageID = CType(au.Images.First.imageID, Integer?)).ToList()
        End If

    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender

        ' Binds the source that load just set, so the bound rows reflect this request's filter.
        auctionList.DataBind()

    End Sub

End Class
