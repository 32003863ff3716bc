''' <summary>
''' Web page whose Load event is handled but performs no work.
''' </summary>
Public Class index
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
