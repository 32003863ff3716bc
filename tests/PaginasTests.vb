' Las páginas a través del sitio en marcha (start.sh), con sus postbacks como los hace un navegador.
Public Class PaginasTests

    ''' <summary>
    ''' Every admin test opens this page fresh and posts back to it, so the view state in each
    ''' postback comes from a page rendered in the same test.
    ''' </summary>
    Const Admin As String = "index1-dev.aspx"

    <Fact>
    Public Sub Paginas_RespondenConSuFormulario()
        ' The login page is only checked for its form; the two index pages must also render the
        ' navbar brand.
        Assert.Contains("id=""form1""", Abrir("login.aspx"))
        For Each strPagina As String In {"index.aspx", "index3.aspx"}
            Dim strHtml As String = Abrir(strPagina)
            Assert.Contains("id=""form1""", strHtml)
            Assert.Contains("navbar-brand", strHtml)
        Next
    End Sub

    <Fact>
    Public Sub Admin_AlAbrir_ListaAliadosYServicios()
        ' The ally and service are created before the page is opened, so the lists filled on load
        ' must already hold them, with their ids as option values.
        Dim intAliado As Integer = NuevoAliado()
        Dim intServicio As Integer = NuevoServicio(NombreUnico("Valet"))
        Dim strHtml As String = Abrir(Admin)
        Assert.Contains("<option value=""" & intAliado & """>", Elemento(strHtml, "lstAliado_admID"))
        Assert.Contains("<option value=""" & intAliado & """>", Elemento(strHtml, "lstRegServxaldo_aldoID"))
        Assert.Contains("<option value=""" & intServicio & """>", Elemento(strHtml, "lstRegServxaldo_serviciosID"))
        ' On first load the "all allies" choice of the query filter is the checked one.
        Assert.Matches("id=""chkAldo_todosID""[^>]*checked", strHtml)
    End Sub

    <Fact>
    Public Sub Admin_RegistrarServicio_LoGuarda()
        Dim strNombre As String = NombreUnico("Fast track")
        ' Field names and values are posted as a browser would send them; "on" is what a checked
        ' checkbox submits.
        Dim strHtml As String = Pulsar(Admin, Abrir(Admin), "btn_regServID",
            "inpRegServ_servicioNombID", strNombre, "inpRegServ_observacionesID", "control rápido", "chkRegServ_activoID", "on")
        Assert.Contains("Servicio agregado correctamente", strHtml)
        ' After the postback the registration tab is still the active one.
        Assert.Contains("tab-pane fade active in", Elemento(strHtml, "servReg_tabID"))
        Dim drServicio As DataRow = objRequest.ListarServicios_adm(0).Select("Descripcion = '" & strNombre & "'").Single()
        Assert.Equal("control rápido", drServicio("Observaciones"))
        Assert.True(drServicio("Activo"))
    End Sub

    <Fact>
    Public Sub Admin_RegistrarServicio_SinNombreORepetido_MuestraAlerta()
        ' An empty name shows the alert and stores nothing, so no service with an empty
        ' description exists afterwards.
        Assert.Contains("Debe ingresar un servicio.", Pulsar(Admin, Abrir(Admin), "btn_regServID", "inpRegServ_servicioNombID", ""))
        Assert.Empty(objRequest.ListarServicios_adm(0).Select("Descripcion = ''"))

        Dim strNombre As String = NombreUnico("Repetido")
        NuevoServicio(strNombre)
        ' NuevoServicio has already stored this name, so posting it again must show the error
        ' alert.
        Assert.Contains("Error agregando el servicio.", Pulsar(Admin, Abrir(Admin), "btn_regServID", "inpRegServ_servicioNombID", strNombre))
    End Sub

    <Fact>
    Public Sub Admin_AsignarServicioAAliado_LuegoSeConsulta()
        Dim intAliado As Integer = NuevoAliado()
        Dim strNombre As String = NombreUnico("Transfer")
        Dim intServicio As Integer = NuevoServicio(strNombre)
        ' The integer ids are passed as text in the ParamArray of field names and values.
        Dim strHtml As String = Pulsar(Admin, Abrir(Admin), "btn_regServxAldoID",
            "lstRegServxaldo_serviciosID", intServicio, "lstRegServxaldo_aldoID", intAliado, "inpRegServxAldo_cantServID", "4",
            "inpservxaldo_vigdsdID", "2026-01-01", "inpservxaldo_vighstID", "2026-06-30", "txtServxAldo_obsvID", "verano")
        Assert.Contains("Servicio agregado al aliado correctamente", strHtml)
        ' Each pair makes one invalid form: an empty quantity, then a word in place of the end
        ' date; both must show a danger alert.
        For Each strValores As String() In {New String() {"", "2026-06-30"}, New String() {"4", "junio"}}
            Assert.Contains("alert-danger", Pulsar(Admin, Abrir(Admin), "btn_regServxAldoID",
                "lstRegServxaldo_serviciosID", intServicio, "lstRegServxaldo_aldoID", intAliado, "inpRegServxAldo_cantServID", strValores(0),
                "inpservxaldo_vigdsdID", "2026-01-01", "inpservxaldo_vighstID", strValores(1)))
        Next

        ' This postback starts from the page left by the assignment, choosing one ally in the
        ' grpAldo group; the per-ally grid must show the service and its note, and the general
        ' grid must not render, so Elemento finds nothing and returns "".
        strHtml = Pulsar(Admin, strHtml, "btn_consServID", "grpAldo", "chkAldo_aliadoID", "lstAliado_admID", intAliado)
        Assert.Contains(strNombre, Elemento(strHtml, "grv_lstServxAldoID"))
        Assert.Contains("verano", Elemento(strHtml, "grv_lstServxAldoID"))
        Assert.Equal("", Elemento(strHtml, "grv_lstServID"))
    End Sub

    <Fact>
    Public Sub Admin_ConsultarServicios_TodosOAliadoSinServicios()
        Dim strNombre As String = NombreUnico("Consulta")
        NuevoServicio(strNombre)
        Dim intAliado As Integer = NuevoAliado()
        ' Choosing all allies lists every service in the general grid and switches to the query
        ' tab.
        Dim strHtml As String = Pulsar(Admin, Abrir(Admin), "btn_consServID", "grpAldo", "chkAldo_todosID")
        Assert.Contains(strNombre, Elemento(strHtml, "grv_lstServID"))
        Assert.Contains("tab-pane fade active in", Elemento(strHtml, "servCons_tabID"))

        strHtml = Pulsar(Admin, strHtml, "btn_consServID", "grpAldo", "chkAldo_aliadoID", "lstAliado_admID", intAliado)
        ' A newly created ally has no assignments, so the page shows the message and no general
        ' grid.
        Assert.Contains("No hay servicios registrados.", strHtml)
        Assert.Equal("", Elemento(strHtml, "grv_lstServID"))
    End Sub

End Class
