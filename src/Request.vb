Imports System.Data.SqlClient


''' <summary>
''' API controller whose public functions each open a new connection from the "ElraVexs" connection
''' string, run one stored procedure and close it again; no connection or command is shared between
''' calls.
''' </summary>
Public Class Request
    Inherits System.Web.Http.ApiController
#Region "Funciones LANBETEC - Administrador"

    Public Function Registrar_Servicios_adm(ByVal strNombre_serv As String, ByVal strRegistro As String, Optional ByVal strDescrp_serv As String = Nothing, Optional ByVal bitActivo As Boolean = False) As Integer

        'Para retornar un códgo de error
        Dim Int_error As Integer = 0

        'Creamos un Objeto tipo SqlCommand
        '   para alamcenar en él una consulta
        Dim Comm As SqlCommand = New SqlCommand("sp_RegistroServicio")
        ' Every step from setting up the connection to reading the output value sits inside this
        ' Try, so any failure ends in the Catch and returns -1.
        Try

            ' Seleccionamos nuestro modo de comando 

            Comm.CommandType = System.Data.CommandType.StoredProcedure

            'Establecemos la conexión que requieremos 
            Comm.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)

            ' Parameter names must match those declared by sp_RegistroServicio; the order of these
            ' calls is not significant because they are matched by name.
            Comm.Parameters.AddWithValue("@SERV_NOMBRE", strNombre_serv)
            Comm.Parameters.AddWithValue("@SERV_OBSRV", strDescrp_serv)
            Comm.Parameters.AddWithValue("@SERV_ACTIVO", bitActivo)
            Comm.Parameters.AddWithValue("@SERV_REG", strRegistro)

            ' Abrimos la conexión de base de datos
            Comm.Connection.Open()

            ' The output parameter has to be in the collection before ExecuteNonQuery runs, or its
            ' Value is never filled in.
            Comm.Parameters.Add("@INT_ERROR", SqlDbType.Int)
            Comm.Parameters("@INT_ERROR").Direction = ParameterDirection.Output

            Comm.ExecuteNonQuery()

            ' If the procedure leaves @INT_ERROR unset, Value is DBNull and CType throws
            ' InvalidCastException, which the Catch turns into a return of -1.
            Int_error = CType(Comm.Parameters("@INT_ERROR").Value, Integer)


        Catch ex As Exception
            ' The connection is closed on the failure path too, because no Using block disposes
            ' it.
            Comm.Connection.Close()
            Return -1
        End Try
        Comm.Connection.Close()

        ' A caller sees -1 for a failure inside this method and the procedure's own code
        ' otherwise.
        Return Int_error
    End Function
    Public Function ListarServicios_adm(Optional ByVal idAliado As Integer = 0) As DataTable
        Dim dtr_Result As DataTable = New DataTable
        Dim Comm_Result As SqlCommand = New SqlCommand("sp_ListarServicios_Adm")

        ' The ExecuteNonQuery call and the adapter Fill both run against the connection opened
        ' here.
        Try
            Comm_Result.CommandType = System.Data.CommandType.StoredProcedure
            Comm_Result.Parameters.AddWithValue("@ALIADO", idAliado)
            Comm_Result.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)
            Comm_Result.Connection.Open()
            Comm_Result.ExecuteNonQuery()
            Dim da = New SqlDataAdapter(Comm_Result)
            ' Fill adds the columns and rows of the procedure's result set to the table; a
            ' procedure that returns no rows still yields a table with zero rows.
            da.Fill(dtr_Result)
        Catch ex As Exception
            Comm_Result.Connection.Close()
            ' Returning Nothing on failure lets the caller tell an error apart from an empty
            ' result, which comes back as a table with no rows.
            dtr_Result = Nothing
            Return dtr_Result
        End Try
        Comm_Result.Connection.Close()
        Return dtr_Result
    End Function
    ''' <summary>
    ''' Same flow as ListarServicios_adm, but it reads sp_ListarAliado_Adm and returns a DataTable
    ''' on success or Nothing on failure.
    ''' </summary>
    Public Function ListarAliados_adm(Optional ByVal idAliado As Integer = 0)
        Dim dtr_Result As DataTable = New DataTable
        Dim Comm_Result As SqlCommand = New SqlCommand("sp_ListarAliado_Adm")

        Try
            Comm_Result.CommandType = System.Data.CommandType.StoredProcedure
            Comm_Result.Parameters.AddWithValue("@ALIADO", idAliado)
            Comm_Result.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)
            Comm_Result.Connection.Open()
            Comm_Result.ExecuteNonQuery()
            Dim da = New SqlDataAdapter(Comm_Result)
            da.Fill(dtr_Result)
        Catch ex As Exception
            Comm_Result.Connection.Close()
            dtr_Result = Nothing
            Return dtr_Result
        End Try
        Comm_Result.Connection.Close()
        Return dtr_Result
    End Function
    Public Function Registrar_ServiciosxAliado_adm(ByVal idServicio As Integer, ByVal idAliado As Integer, ByVal intCantidad As Integer,
                                                   ByVal strRegistro As String, vig_desde As DateTime, vig_hasta As DateTime, Optional ByVal strObservaciones As String = Nothing)
        'Para retornar un códgo de error
        Dim Int_error As Integer = 0

        'Creamos un Objeto tipo SqlCommand
        '   para alamcenar en él una consulta
        Dim Comm As SqlCommand = New SqlCommand("sp_RegistroServicioxAliado_Adm")
        Try

            ' Seleccionamos nuestro modo de comando 

            Comm.CommandType = System.Data.CommandType.StoredProcedure

            'Establecemos la conexión que requieremos 
            Comm.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)

            Comm.Parameters.AddWithValue("@ID_SERVICIO", idServicio)
            Comm.Parameters.AddWithValue("@ID_ALIADO", idAliado)
            Comm.Parameters.AddWithValue("@INT_CANT", intCantidad)
            Comm.Parameters.AddWithValue("@OBSERVACION", strObservaciones)
            Comm.Parameters.AddWithValue("@REGISTRO", strRegistro)
            ' The vig_desde and vig_hasta dates are passed as given; no check here requires
            ' vig_desde to fall before vig_hasta.
            Comm.Parameters.AddWithValue("@VIG_DESDE", vig_desde)
            Comm.Parameters.AddWithValue("@VIG_HASTA", vig_hasta)


            ' Abrimos la conexión de base de datos
            Comm.Connection.Open()

            ' Added after the input parameters and before execution, matching the order used in
            ' the other registration methods.
            Comm.Parameters.Add("@INT_ERROR", SqlDbType.Int)
            Comm.Parameters("@INT_ERROR").Direction = ParameterDirection.Output

            Comm.ExecuteNonQuery()

            Int_error = CType(Comm.Parameters("@INT_ERROR").Value, Integer)


        Catch ex As Exception
            Comm.Connection.Close()
            Return -1
        End Try
        Comm.Connection.Close()

        Return Int_error
    End Function
#End Region


#Region "Funciones Aliado - Pasajero"

    Public Function ListarServicios_Aldo(ByVal idAliado As Integer, Optional ByVal bitServicios As Boolean = False, Optional ByVal bitServxPax As Boolean = False) As DataTable
        Dim dtr_Result As DataTable = New DataTable
        Dim Comm_Result As SqlCommand = New SqlCommand("sp_ListarServicios_Aldo")

        Try
            Comm_Result.CommandType = System.Data.CommandType.StoredProcedure
            Comm_Result.Parameters.AddWithValue("@ALIADO", idAliado)
            ' When the optional flags are omitted, both are sent as False.
            Comm_Result.Parameters.AddWithValue("@SERVICIOS", bitServicios)
            Comm_Result.Parameters.AddWithValue("@SERVICIO_PAX", bitServxPax)
            Comm_Result.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)
            Comm_Result.Connection.Open()
            Comm_Result.ExecuteNonQuery()
            Dim da = New SqlDataAdapter(Comm_Result)
            da.Fill(dtr_Result)
        Catch ex As Exception
            Comm_Result.Connection.Close()
            dtr_Result = Nothing
            Return dtr_Result
        End Try
        Comm_Result.Connection.Close()
        Return dtr_Result
    End Function

    Public Function Registrar_ServiciosxPax_Aldo(ByVal idServicioxAliado As Integer, ByVal Pax As String, ByVal intServCant As Integer, Optional ByVal intCedula As Integer = 0, Optional ByVal strPasaporte As String = Nothing,
                                                 Optional ByVal strEmail As String = Nothing, Optional ByVal strTelefono As String = Nothing, Optional ByVal strTkt As String = Nothing, Optional ByVal strNota As String = Nothing,
                                                 Optional ByVal strLocalizadorTkt As String = Nothing, Optional ByVal FechaSalida As Date = Nothing, Optional ByVal FechaLlegada As Date = Nothing,
                                                 Optional ByVal strRegistro As String = Nothing, Optional ByVal Fecha_Uso As Date = Nothing, Optional ByVal strLocalizadorServ As String = Nothing) As Integer
        'Para retornar un códgo de error
        Dim Int_error As Integer = 0

        'Creamos un Objeto tipo SqlCommand
        '   para alamcenar en él una consulta
        Dim Comm As SqlCommand = New SqlCommand("sp_RegistroServicioxPax_Aldo")
        Try

            ' Seleccionamos nuestro modo de comando 

            Comm.CommandType = System.Data.CommandType.StoredProcedure

            'Establecemos la conexión que requieremos 
            Comm.Connection = New SqlConnection(ConfigurationManager.ConnectionStrings("ElraVexs").ConnectionString)

            Comm.Parameters.AddWithValue("@ID_SERVXALDO", idServicioxAliado)
            Comm.Parameters.AddWithValue("@PAX", Pax)
            ' An omitted intCedula is sent as 0, not as a database null, unlike the optional dates
            ' below.
            Comm.Parameters.AddWithValue("@IDENTIF", intCedula)
            Comm.Parameters.AddWithValue("@PASAPORTE", strPasaporte)
            Comm.Parameters.AddWithValue("@EMAIL", strEmail)
            Comm.Parameters.AddWithValue("@TELEFONO", strTelefono)
            Comm.Parameters.AddWithValue("@TKT", strTkt)
            Comm.Parameters.AddWithValue("@NOTA", strNota)
            Comm.Parameters.AddWithValue("@LOCALIZADOR_Tkt", strLocalizadorTkt)
            ' An omitted Date parameter equals Date.MinValue, so it compares equal to Nothing and
            ' DBNull is sent. For example, leaving out FechaSalida stores NULL, and so does
            ' passing 01/01/0001 explicitly. CObj gives both branches of If the common type
            ' Object.
            Comm.Parameters.AddWithValue("@FECHA_SALIDA", If(FechaSalida = Nothing, DBNull.Value, CObj(FechaSalida)))
            Comm.Parameters.AddWithValue("@FECHA_LLEGADA", If(FechaLlegada = Nothing, DBNull.Value, CObj(FechaLlegada)))
            Comm.Parameters.AddWithValue("@SERV_CANT", intServCant)
            Comm.Parameters.AddWithValue("@REGISTRO", strRegistro)
            Comm.Parameters.AddWithValue("@LOCALIZADOR_Serv", strLocalizadorServ)
            ' Fecha_Uso follows the same rule, so a missing use date reaches the procedure as
            ' NULL.
            Comm.Parameters.AddWithValue("@FECHA_USO", If(Fecha_Uso = Nothing, DBNull.Value, CObj(Fecha_Uso)))

            ' Abrimos la conexión de base de datos
            Comm.Connection.Open()

            ' The output code is read only after ExecuteNonQuery succeeds; any exception before
            ' that point skips it and returns -1.
            Comm.Parameters.Add("@INT_ERROR", SqlDbType.Int)
            Comm.Parameters("@INT_ERROR").Direction = ParameterDirection.Output

            Comm.ExecuteNonQuery()

            Int_error = CType(Comm.Parameters("@INT_ERROR").Value, Integer)


        Catch ex As Exception
            Comm.Connection.Close()
            ' Any exception, whether from opening the connection, running the procedure or
            ' converting the output value, is reported only as -1, and the exception details are
            ' not returned to the caller.
            Return -1
        End Try
        Comm.Connection.Close()

        Return Int_error
    End Function

#End Region

End Class
