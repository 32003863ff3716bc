Imports System.Net.Http
Imports System.Text.RegularExpressions

' Lo que los tests comparten: nombres únicos, aliados y servicios nuevos, y el sitio en marcha (start.sh).
Module Datos

    Public ReadOnly objRequest As New Request
    ReadOnly objHttp As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    Public Function NombreUnico(ByVal strPrefijo As String) As String
        Return strPrefijo & " " & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ' Ningún procedimiento agrega aliados: se agrega uno con el cliente de MariaDB y se devuelve su id.
    Public Function NuevoAliado() As Integer
        Dim objProceso As Process = Process.Start(New ProcessStartInfo("mariadb",
            "ElraVexs -e ""INSERT INTO Aliados (NombreAliado) SELECT CONCAT('Aliado ', COUNT(*) + 1) FROM Aliados""") With {.UseShellExecute = False})
        objProceso.WaitForExit()
        Dim dtAliados As DataTable = objRequest.ListarAliados_adm(0)
        Return dtAliados.Rows(dtAliados.Rows.Count - 1)("id_aliado")
    End Function

    Public Function NuevoServicio(ByVal strNombre As String) As Integer
        Assert.Equal(0, objRequest.Registrar_Servicios_adm(strNombre, "TEST", "observación", True))
        Return objRequest.ListarServicios_adm(0).Select("Descripcion = '" & strNombre & "'")(0)("Id_Servicio")
    End Function

    Public Function Abrir(ByVal strPagina As String) As String
        Return objHttp.GetStringAsync(strPagina).Result
    End Function

    ' Devuelve la página como la deja la pulsación del botón, con los campos dados y el estado que la página entregó.
    Public Function Pulsar(ByVal strPagina As String, ByVal strHtml As String, ByVal strBoton As String, ByVal ParamArray strCampos As String()) As String
        Dim lstCampos As New List(Of KeyValuePair(Of String, String)) From {
            New KeyValuePair(Of String, String)("__EVENTTARGET", strBoton),
            New KeyValuePair(Of String, String)("__EVENTARGUMENT", "")}
        For Each objOculto As Match In Regex.Matches(strHtml, "name=""(__VIEWSTATE|__EVENTVALIDATION)"" id=""\w+"" value=""([^""]*)""")
            lstCampos.Add(New KeyValuePair(Of String, String)(objOculto.Groups(1).Value, objOculto.Groups(2).Value))
        Next
        For i As Integer = 0 To strCampos.Length - 1 Step 2
            lstCampos.Add(New KeyValuePair(Of String, String)(strCampos(i), strCampos(i + 1)))
        Next
        Dim objRespuesta As HttpResponseMessage = objHttp.PostAsync(strPagina, New FormUrlEncodedContent(lstCampos)).Result
        Return objRespuesta.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function

    ' El elemento con ese id (lista, grilla o pestaña) hasta su cierre.
    Public Function Elemento(ByVal strHtml As String, ByVal strId As String) As String
        Return Regex.Match(strHtml, "<(\w+)[^>]*id=""" & strId & """[\s\S]*?</\1>").Value
    End Function

End Module
