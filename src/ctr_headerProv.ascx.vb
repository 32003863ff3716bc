''' <summary>
''' User control whose Load handler is empty, so loading runs no code.
''' </summary>
Public Class ctr_headerProv
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
