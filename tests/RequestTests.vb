' Las llamadas de Request, contra el SQL Server sustituto y MariaDB que start.sh pone en marcha.
Public Class RequestTests

    ''' <summary>
    ''' One validity range, shared by every assignment these tests register.
    ''' </summary>
    ReadOnly dtDesde As New Date(2026, 1, 1)
    ReadOnly dtHasta As New Date(2026, 12, 31)

    <Fact>
    Public Sub RegistrarServicio_LoListaConSuIdYDescripcion()
        Dim strNombre As String = NombreUnico("Traslado")
        ' A return of 0 means success here; the unique name lets Single fail if the service is
        ' missing or was stored more than once.
        Assert.Equal(0, objRequest.Registrar_Servicios_adm(strNombre, "TEST", "aeropuerto", True))
        Dim drServicio As DataRow = objRequest.ListarServicios_adm(0).Select("Descripcion = '" & strNombre & "'").Single()
        Assert.True(drServicio("Id_Servicio") > 0)
        Assert.Equal("aeropuerto", drServicio("Observaciones"))
        Assert.True(drServicio("Activo"))
    End Sub

    <Fact>
    Public Sub RegistrarServicio_NombreRepetido_DaError()
        Dim strNombre As String = NombreUnico("Sala VIP")
        Assert.Equal(0, objRequest.Registrar_Servicios_adm(strNombre, "TEST"))
        ' The first registration succeeds and the second with the same name returns a nonzero
        ' code.
        Assert.NotEqual(0, objRequest.Registrar_Servicios_adm(strNombre, "TEST"))
    End Sub

    <Fact>
    Public Sub ListarAliados_TodosOUnoSolo()
        Dim intAliado As Integer = NuevoAliado()
        ' A nonzero id narrows the list to that ally; 0 lists all of them, as the check below
        ' uses.
        Dim dtUno As DataTable = objRequest.ListarAliados_adm(intAliado)
        Assert.Equal(1, dtUno.Rows.Count)
        Assert.Equal(intAliado, dtUno.Rows(0)("id_aliado"))
        Assert.Equal(1, objRequest.ListarAliados_adm(0).Select("id_aliado = " & intAliado & " AND NombreAliado = '" & dtUno.Rows(0)("NombreAliado") & "'").Length)
    End Sub

    <Fact>
    Public Sub AsignarServicioAAliado_LoListaPorEseAliado()
        Dim intAliado As Integer = NuevoAliado()
        Dim strNombre As String = NombreUnico("Equipaje")
        Dim intServicio As Integer = NuevoServicio(strNombre)
        Assert.Equal(0, objRequest.Registrar_ServiciosxAliado_adm(intServicio, intAliado, 5, "TEST", dtDesde, dtHasta, "temporada"))
        ' Passing an ally id lists only that ally's assignments; the ally is new, so exactly one
        ' row is expected.
        Dim drAsignado As DataRow = objRequest.ListarServicios_adm(intAliado).Rows.Cast(Of DataRow).Single()
        Assert.Equal(strNombre, drAsignado("Descripcion"))
        Assert.Equal(5, drAsignado("Cantidad"))
        ' The end date has no time of day, so it must come back equal.
        Assert.Equal(dtHasta, drAsignado("Vigencia_Hasta"))
    End Sub

    <Fact>
    Public Sub AsignarServicio_AliadoOServicioDesconocido_DaError()
        Dim intServicio As Integer = NuevoServicio(NombreUnico("Lounge"))
        ' Integer.MaxValue is used as an id that no row has, first for the ally and then for the
        ' service.
        Assert.NotEqual(0, objRequest.Registrar_ServiciosxAliado_adm(intServicio, Integer.MaxValue, 1, "TEST", dtDesde, dtHasta))
        Assert.NotEqual(0, objRequest.Registrar_ServiciosxAliado_adm(Integer.MaxValue, NuevoAliado(), 1, "TEST", dtDesde, dtHasta))
    End Sub

    <Fact>
    Public Sub RegistrarPasajero_LoListaEnLosServiciosDelAliado()
        Dim intAliado As Integer = NuevoAliado()
        Dim strNombre As String = NombreUnico("Asistencia")
        Assert.Equal(0, objRequest.Registrar_ServiciosxAliado_adm(NuevoServicio(strNombre), intAliado, 3, "TEST", dtDesde, dtHasta))
        ' bitServicios lists the ally's assigned services and bitServxPax lists the passengers
        ' registered on them.
        Dim drAsignado As DataRow = objRequest.ListarServicios_Aldo(intAliado, bitServicios:=True).Rows.Cast(Of DataRow).Single()
        Assert.Equal(strNombre, drAsignado("Descripcion"))

        ' The Id_ServxAldo from that listing ties the passenger to the assignment.
        Assert.Equal(0, objRequest.Registrar_ServiciosxPax_Aldo(drAsignado("Id_ServxAldo"), "Ana Pérez", 2, 12345, "P123", "ana@example.com", "555", "TKT1", "nota",
                                                               "LOC1", dtDesde, dtDesde.AddDays(7), "TEST", dtDesde.AddDays(1), "LOCS"))
        Dim drPax As DataRow = objRequest.ListarServicios_Aldo(intAliado, bitServxPax:=True).Rows.Cast(Of DataRow).Single()
        Assert.Equal("Ana Pérez", drPax("Pax"))
        Assert.Equal(2, drPax("Cantidad"))
        Assert.Equal("LOCS", drPax("Localizador_Serv"))
        Assert.Equal(dtDesde.AddDays(1), drPax("Fecha_Uso"))

        ' Only the required arguments are given here, so the omitted use date must be stored as
        ' NULL and read back as DBNull.
        Assert.Equal(0, objRequest.Registrar_ServiciosxPax_Aldo(drAsignado("Id_ServxAldo"), "Luis Gómez", 1))
        drPax = objRequest.ListarServicios_Aldo(intAliado, bitServxPax:=True).Select("Pax = 'Luis Gómez'").Single()
        Assert.Equal(DBNull.Value, drPax("Fecha_Uso"))
    End Sub

    <Fact>
    Public Sub RegistrarPasajero_AsignacionDesconocida_DaError()
        ' An assignment id that no row has gives a nonzero code even with all dates supplied.
        Assert.NotEqual(0, objRequest.Registrar_ServiciosxPax_Aldo(Integer.MaxValue, "Pax", 1, FechaSalida:=dtDesde, FechaLlegada:=dtHasta, Fecha_Uso:=dtDesde))
    End Sub

End Class
