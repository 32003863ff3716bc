''' <summary>
''' User control whose Load handler runs no code, adding nothing on load.
''' </summary>
Public Class ctr_footerProv
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
