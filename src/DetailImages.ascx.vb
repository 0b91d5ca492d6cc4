''' <summary>
''' Declares a user control whose empty load handler adds no behavior.
''' </summary>
Public Class DetailImages
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
