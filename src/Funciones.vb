Public Class Funciones

    ''' <summary>
    ''' Devuelve el HTML de una alerta de Bootstrap 3 con el mensaje: 1 peligro, 2 advertencia,
    ''' 3 información, 4 éxito.
    ''' </summary>
    Public Function Alerts(ByVal intTipoAlert As Integer, ByVal strMensaje As String) As String
        Dim strClase As String = "alert-info"
        Select Case intTipoAlert
            Case 1
                strClase = "alert-danger"
            Case 2
                strClase = "alert-warning"
            Case 4
                strClase = "alert-success"
        End Select
        Return "<div class=""alert " & strClase & """ role=""alert"">" & strMensaje & "</div>"
    End Function

End Class
