''' <summary>
''' Sends the bytes of one Image row, chosen by the imageID query value.
''' </summary>
Public Class ImageHandler
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim dc As New AuctionInfoDataContext
        Dim picture As Image = dc.Images.FirstOrDefault(Function(i) i.imageID = CInt(context.Request.QueryString("imageID")))
        If picture Is Nothing Then
            context.Response.StatusCode = 404
            Return
        End If
        context.Response.ContentType = "image/jpeg"
        context.Response.BinaryWrite(picture.image)
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

End Class
