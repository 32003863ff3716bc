' Stand-in for SQL Server, which can't be had here: a small TDS 7.4 server on 127.0.0.1:1433 that
' speaks as much of the protocol as System.Data.SqlClient needs for Request's stored procedure calls
' (PRELOGIN without encryption, LOGIN7, RPC), and hands each call on to MariaDB by name.
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports MySqlConnector

Module TdsServidor

    ' Tipos de TDS que se atienden: enteros, bit, datetime y nvarchar.
    Const INTN As Byte = &H26
    Const BITN As Byte = &H68
    Const DATETIMN As Byte = &H6F
    Const NVARCHAR As Byte = &HE7
    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Colacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ReadOnly Fecha1900 As New Date(1900, 1, 1)

    Sub Main()
        Dim objEscucha As New TcpListener(IPAddress.Loopback, 1433)
        objEscucha.Start()
        Do
            Dim objCliente As TcpClient = objEscucha.AcceptTcpClient()
            Dim objHilo As New Thread(Sub() Atender(objCliente)) With {.IsBackground = True}
            objHilo.Start()
        Loop
    End Sub

    Sub Atender(ByVal objCliente As TcpClient)
        Dim objRed As NetworkStream = objCliente.GetStream()
        Dim objMaria As MySqlConnection = Nothing
        Try
            Do
                Dim bytTipo As Byte
                Dim bytMensaje As Byte() = LeerMensaje(objRed, bytTipo)
                Dim objRespuesta As New MemoryStream()
                Dim w As New BinaryWriter(objRespuesta, Encoding.Unicode)
                Select Case bytTipo
                    Case &H12
                        ' PRELOGIN: versión y cifrado no soportado (ENCRYPT_NOT_SUP).
                        w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        objMaria = Login(bytMensaje, w)
                    Case &H3
                        Try
                            Rpc(bytMensaje, objMaria, w)
                        Catch ex As Exception
                            ' Lo escrito a medias se descarta: el cliente recibe solo el error.
                            objRespuesta.SetLength(0)
                            ' The MariaDB error number goes out as the SQL error number, so
                            ' SqlException.Number holds MariaDB's codes, and any other failure
                            ' gives 50000; SQL Server reports its own error numbers.
                            EscribirError(w, If(TryCast(ex, MySqlException)?.Number, 50000), ex.Message)
                            EscribirDone(w, &HFE, 2, 0)
                        End Try
                    Case &H6
                        ' Atención: el cliente cancela; se confirma.
                        EscribirDone(w, &HFD, &H20, 0)
                    Case Else
                        ' Any message other than prelogin, login, RPC or attention gets an error
                        ' here, so a plain SQL batch fails, unlike SQL Server, which runs it.
                        EscribirError(w, 50000, "Solo se atienden llamadas a procedimientos.")
                        EscribirDone(w, &HFD, 2, 0)
                End Select
                Enviar(objRed, objRespuesta.ToArray())
            Loop
        Catch ex As Exception
            ' El cliente cerró la conexión, o envió lo que este sustituto no atiende.
        Finally
            If objMaria IsNot Nothing Then objMaria.Dispose()
            objCliente.Dispose()
        End Try
    End Sub

    ' Un mensaje puede venir en varios paquetes; el último lleva el bit EOM en su estado.
    Function LeerMensaje(ByVal objRed As Stream, ByRef bytTipo As Byte) As Byte()
        Dim objDatos As New MemoryStream()
        Dim bytCabecera(7) As Byte
        Do
            objRed.ReadExactly(bytCabecera)
            bytTipo = bytCabecera(0)
            Dim bytCuerpo((CInt(bytCabecera(2)) << 8 Or bytCabecera(3)) - 9) As Byte
            objRed.ReadExactly(bytCuerpo)
            objDatos.Write(bytCuerpo, 0, bytCuerpo.Length)
            If (bytCabecera(1) And 1) = 1 Then Return objDatos.ToArray()
        Loop
    End Function

    ' La respuesta sale como paquetes tabulares (tipo 4) de 4096 bytes a lo sumo.
    Sub Enviar(ByVal objRed As Stream, ByVal bytDatos As Byte())
        Dim intPos As Integer = 0
        Dim bytPaquete As Byte = 1
        Do
            Dim intLargo As Integer = Math.Min(4088, bytDatos.Length - intPos)
            Dim bitUltimo As Boolean = intPos + intLargo = bytDatos.Length
            Dim intTotal As Integer = intLargo + 8
            objRed.Write(New Byte() {4, If(bitUltimo, CByte(1), CByte(0)), CByte(intTotal >> 8), CByte(intTotal And &HFF), 0, 0, bytPaquete, 0}, 0, 8)
            objRed.Write(bytDatos, intPos, intLargo)
            intPos += intLargo
            bytPaquete = CByte((bytPaquete + 1) And &HFF)
            If bitUltimo Then Exit Do
        Loop
    End Sub

    ' LOGIN7: su usuario, contraseña y base abren la conexión a MariaDB, que revisa el ingreso.
    Function Login(ByVal m As Byte(), ByVal w As BinaryWriter) As MySqlConnection
        Dim strUsuario As String = TextoLogin(m, 40, False)
        Dim strClave As String = TextoLogin(m, 44, True)
        Dim strBase As String = TextoLogin(m, 68, False)
        Dim objMaria As New MySqlConnection(New MySqlConnectionStringBuilder With {
            .Server = "127.0.0.1", .UserID = strUsuario, .Password = strClave, .Database = strBase}.ConnectionString)
        Try
            objMaria.Open()
        Catch ex As MySqlException
            ' A failed login keeps SQL Server's number 18456 but carries MariaDB's message text
            ' instead of SQL Server's.
            EscribirError(w, 18456, ex.Message)
            EscribirDone(w, &HFD, 2, 0)
            Return Nothing
        End Try
        ' ENVCHANGE de la base y de la colación, LOGINACK (TDS 7.4) y DONE.
        ConLargo(w, &HE3, Sub(t)
                              t.Write(CByte(1))
                              BVarchar(t, strBase)
                              BVarchar(t, "")
                          End Sub)
        ConLargo(w, &HE3, Sub(t)
                              t.Write(CByte(7))
                              t.Write(CByte(5))
                              t.Write(Colacion)
                              t.Write(CByte(0))
                          End Sub)
        ConLargo(w, &HAD, Sub(t)
                              t.Write(New Byte() {1, &H74, 0, 0, 4})
                              BVarchar(t, "ElraVex SqlServer")
                              t.Write(New Byte() {16, 0, 0, 0})
                          End Sub)
        EscribirDone(w, &HFD, 0, 0)
        Return objMaria
    End Function

    Function TextoLogin(ByVal m As Byte(), ByVal intPos As Integer, ByVal bitClave As Boolean) As String
        Dim intInicio As Integer = BitConverter.ToUInt16(m, intPos)
        Dim bytTexto As Byte() = New Byte(BitConverter.ToUInt16(m, intPos + 2) * 2 - 1) {}
        Array.Copy(m, intInicio, bytTexto, 0, bytTexto.Length)
        If bitClave Then
            ' La contraseña viaja con cada byte xor A5 y sus mitades intercambiadas.
            For i As Integer = 0 To bytTexto.Length - 1
                Dim b As Integer = bytTexto(i) Xor &HA5
                bytTexto(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
            Next
        End If
        Return Encoding.Unicode.GetString(bytTexto)
    End Function

    ' RPC: el procedimiento y sus parámetros por nombre; un parámetro por defecto o nulo va como NULL.
    Sub Rpc(ByVal m As Byte(), ByVal objMaria As MySqlConnection, ByVal w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(m), Encoding.Unicode)
        r.BaseStream.Position = r.ReadUInt32()
        Dim intLargoNombre As Integer = r.ReadUInt16()
        ' SQL Server also takes its built-in procedures called by id number; here such a call
        ' throws and Atender answers with error 50000.
        If intLargoNombre = &HFFFF Then Throw New NotSupportedException("Procedimiento por número no soportado.")
        Dim Comm As New MySqlCommand(LeerUnicode(r, intLargoNombre), objMaria)
        Comm.CommandType = CommandType.StoredProcedure
        r.ReadUInt16()
        Dim lstSalida As New List(Of (Param As MySqlParameter, Tipo As Byte, Largo As Integer, Ordinal As Integer))
        Do While r.BaseStream.Position < m.Length
            Dim strNombre As String = LeerUnicode(r, r.ReadByte())
            Dim bytEstado As Byte = r.ReadByte()
            Dim bytTipo As Byte = r.ReadByte()
            Dim intLargo As Integer = If(bytTipo = NVARCHAR, CInt(r.ReadUInt16()), r.ReadByte())
            If bytTipo = NVARCHAR Then r.ReadBytes(5)
            Dim objParam As New MySqlParameter(strNombre.TrimStart("@"c), If(LeerValor(r, bytTipo), DBNull.Value))
            If (bytEstado And 2) = 2 Then objParam.Value = DBNull.Value
            If (bytEstado And 1) = 1 Then
                objParam.Direction = ParameterDirection.Output
                lstSalida.Add((objParam, bytTipo, intLargo, Comm.Parameters.Count))
            End If
            Comm.Parameters.Add(objParam)
        Loop

        Using dtr_Result As MySqlDataReader = Comm.ExecuteReader()
            Do
                If dtr_Result.FieldCount > 0 Then EscribirResultado(w, dtr_Result)
            Loop While dtr_Result.NextResult()
        End Using

        ' RETURNSTATUS, los parámetros de salida con el tipo que el cliente les dio, y DONEPROC.
        w.Write(CByte(&H79))
        ' The return status is always 0 here, whereas SQL Server sends the value the procedure
        ' returns.
        w.Write(0)
        For Each objSalida In lstSalida
            w.Write(CByte(&HAC))
            w.Write(CUShort(objSalida.Ordinal))
            BVarchar(w, "@" & objSalida.Param.ParameterName)
            w.Write(CByte(1))
            w.Write(0)
            w.Write(CUShort(0))
            EscribirTipo(w, objSalida.Tipo, objSalida.Largo)
            EscribirValor(w, objSalida.Tipo, objSalida.Largo, objSalida.Param.Value)
        Next
        EscribirDone(w, &HFE, 0, 0)
    End Sub

    Function LeerUnicode(ByVal r As BinaryReader, ByVal intCaracteres As Integer) As String
        Return Encoding.Unicode.GetString(r.ReadBytes(intCaracteres * 2))
    End Function

    Function LeerValor(ByVal r As BinaryReader, ByVal bytTipo As Byte) As Object
        If bytTipo = NVARCHAR Then
            Dim intBytes As Integer = r.ReadUInt16()
            If intBytes = &HFFFF Then Return Nothing
            Return Encoding.Unicode.GetString(r.ReadBytes(intBytes))
        End If
        Dim intLargo As Integer = r.ReadByte()
        If intLargo = 0 Then Return Nothing
        Select Case bytTipo
            Case INTN
                Return If(intLargo = 4, r.ReadInt32(), r.ReadInt64())
            Case BITN
                Return r.ReadByte() <> 0
            Case DATETIMN
                Return Fecha1900.AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() / 0.3))
        End Select
        ' Only int, bit, datetime and nvarchar parameters are read; any other type throws here,
        ' while SQL Server accepts every type.
        Throw New NotSupportedException("Tipo TDS no soportado: " & bytTipo.ToString("X2"))
    End Function

    ' Un conjunto de resultados: COLMETADATA, las filas (ROW) y DONEINPROC con su cuenta.
    Sub EscribirResultado(ByVal w As BinaryWriter, ByVal dtr_Result As MySqlDataReader)
        Dim intColumnas As Integer = dtr_Result.FieldCount
        Dim bytTipos(intColumnas - 1) As Byte
        Dim intLargos(intColumnas - 1) As Integer
        w.Write(CByte(&H81))
        w.Write(CUShort(intColumnas))
        For i As Integer = 0 To intColumnas - 1
            Select Case Type.GetTypeCode(dtr_Result.GetFieldType(i))
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32
                    bytTipos(i) = INTN : intLargos(i) = 4
                Case TypeCode.Int64, TypeCode.UInt32, TypeCode.UInt64
                    bytTipos(i) = INTN : intLargos(i) = 8
                Case TypeCode.Boolean
                    bytTipos(i) = BITN : intLargos(i) = 1
                Case TypeCode.DateTime
                    bytTipos(i) = DATETIMN : intLargos(i) = 8
                Case Else
                    ' Every column that is not an integer, boolean or date goes out as nvarchar
                    ' text through Convert.ToString, so decimals and other types reach the client
                    ' as strings, unlike SQL Server, which sends each column's own type.
                    bytTipos(i) = NVARCHAR : intLargos(i) = 8000
            End Select
            w.Write(0)
            w.Write(CUShort(1))
            EscribirTipo(w, bytTipos(i), intLargos(i))
            BVarchar(w, dtr_Result.GetName(i))
        Next
        Dim lngFilas As Long = 0
        Do While dtr_Result.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To intColumnas - 1
                EscribirValor(w, bytTipos(i), intLargos(i), dtr_Result.GetValue(i))
            Next
            lngFilas += 1
        Loop
        EscribirDone(w, &HFF, &H11, lngFilas)
    End Sub

    Sub EscribirTipo(ByVal w As BinaryWriter, ByVal bytTipo As Byte, ByVal intLargo As Integer)
        w.Write(bytTipo)
        If bytTipo = NVARCHAR Then
            w.Write(CUShort(intLargo))
            w.Write(Colacion)
        Else
            w.Write(CByte(intLargo))
        End If
    End Sub

    Sub EscribirValor(ByVal w As BinaryWriter, ByVal bytTipo As Byte, ByVal intLargo As Integer, ByVal objValor As Object)
        If objValor Is Nothing OrElse IsDBNull(objValor) Then
            If bytTipo = NVARCHAR Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
            Return
        End If
        Select Case bytTipo
            Case NVARCHAR
                Dim bytTexto As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(objValor))
                w.Write(CUShort(bytTexto.Length))
                w.Write(bytTexto)
            Case BITN
                w.Write(CByte(1))
                w.Write(If(Convert.ToBoolean(objValor), CByte(1), CByte(0)))
            Case DATETIMN
                Dim dtValor As Date = Convert.ToDateTime(objValor)
                w.Write(CByte(8))
                w.Write((dtValor.Date - Fecha1900).Days)
                w.Write(CUInt(Math.Round(dtValor.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Else
                w.Write(CByte(intLargo))
                If intLargo = 4 Then w.Write(Convert.ToInt32(objValor)) Else w.Write(Convert.ToInt64(objValor))
        End Select
    End Sub

    ' DONE (FD), DONEPROC (FE) o DONEINPROC (FF): estado, comando y cuenta de filas.
    Sub EscribirDone(ByVal w As BinaryWriter, ByVal bytToken As Byte, ByVal intEstado As Integer, ByVal lngFilas As Long)
        w.Write(bytToken)
        w.Write(CUShort(intEstado))
        w.Write(CUShort(0))
        w.Write(lngFilas)
    End Sub

    ' ERROR: el error de MariaDB, o uno propio, como lo da SQL Server, para que SqlClient lance SqlException.
    Sub EscribirError(ByVal w As BinaryWriter, ByVal intNumero As Integer, ByVal strMensaje As String)
        ConLargo(w, &HAA, Sub(t)
                              t.Write(intNumero)
                              t.Write(CByte(1))
                              t.Write(CByte(16))
                              t.Write(CUShort(strMensaje.Length))
                              t.Write(Encoding.Unicode.GetBytes(strMensaje))
                              BVarchar(t, "ElraVex")
                              BVarchar(t, "")
                              t.Write(0)
                          End Sub)
    End Sub

    Sub ConLargo(ByVal w As BinaryWriter, ByVal bytToken As Byte, ByVal escribir As Action(Of BinaryWriter))
        Dim objCuerpo As New MemoryStream()
        escribir(New BinaryWriter(objCuerpo, Encoding.Unicode))
        w.Write(bytToken)
        w.Write(CUShort(objCuerpo.Length))
        w.Write(objCuerpo.ToArray())
    End Sub

    Sub BVarchar(ByVal w As BinaryWriter, ByVal strTexto As String)
        w.Write(CByte(strTexto.Length))
        w.Write(Encoding.Unicode.GetBytes(strTexto))
    End Sub

End Module
