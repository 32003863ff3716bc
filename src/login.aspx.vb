''' <summary>
''' Web page whose Load handler runs no code on each request.
''' </summary>
Public Class login
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
