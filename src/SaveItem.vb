' Saves a new auction with its shipping option and images in one SubmitChanges on a fresh context;
' returns True, failures surface as exceptions.
Imports Microsoft.VisualBasic
Public Class SaveItem
    Public Function Save(ByVal item As Auction, ByVal ship As Shipping, ByVal img As List(Of Image)) As Boolean
        Dim dc As New AuctionInfoDataContext
        item.Shippings.Add(ship)
        For Each i As Image In img
            item.Images.Add(i)
        Next

        dc.Auctions.InsertOnSubmit(item)
        dc.SubmitChanges()
        Return True
    End Function

End Class
