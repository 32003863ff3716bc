''' <summary>
''' Web page whose Load handler is empty, so loading runs nothing.
''' </summary>
Public Class index3
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
