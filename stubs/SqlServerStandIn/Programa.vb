' STAND-IN FOR MICROSOFT SQL SERVER. SQL Server can't be had on these machines: this small listener
' speaks the part of TDS that System.Data.SqlClient uses, on 127.0.0.1, and hands every call to
' MariaDB, where the project's schema lives. Every answer comes from MariaDB.
'
' Usage: SqlServerStandIn.exe [port]   (1433 when none is given)
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Programa
    ' Where the MariaDB server listens; the user, password and database come from each login.
    Public SocketMariaDb As String = "/run/mysqld/mysqld.sock"

    Sub Main(args As String())
        Dim puerto As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        If args.Length > 1 Then SocketMariaDb = args(1)
        Dim escucha As New TcpListener(IPAddress.Loopback, puerto)
        escucha.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & puerto)
        Do
            Dim cliente As TcpClient = escucha.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Call New ConexionTds(cliente).Atender())
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Sub
End Module

''' <summary>
''' One client connection and the MariaDB session that answers it.
''' </summary>
Public Class ConexionTds
    Private ReadOnly cliente As TcpClient
    Private ReadOnly red As NetworkStream
    Private tamPaquete As Integer = 4096
    Private bd As MySqlConnection
    Private descriptorTransaccion As Long

    Public Sub New(cliente As TcpClient)
        Me.cliente = cliente
        red = cliente.GetStream()
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo As Byte
                Dim datos As Byte() = LeerMensaje(tipo)
                If datos Is Nothing Then Exit Do
                Dim r As New Lector(datos)
                Select Case tipo
                    Case &H12 : Enviar(&H4, PreLogin())
                    Case &H10 : If Not Login(r) Then Exit Do
                    Case &H1 : Enviar(&H4, Responder(Sub(w) Lote(r, w)))
                    Case &H3 : Enviar(&H4, Responder(Sub(w) Rpc(r, w)))
                    Case &HE : Enviar(&H4, Responder(Sub(w) Transaccion(r, w)))
                    ' An attention only gets a DONE with its acknowledgement bit. Each message is
                    ' handled to the end before the next one is read, so nothing is cancelled
                    ' here, unlike SQL Server, which stops the running request.
                    Case &H6
                        Dim w As New Escritor
                        w.Done(&HFD, &H20, 0, 0)
                        Enviar(&H4, w.Ms.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If bd IsNot Nothing Then bd.Dispose()
            cliente.Close()
        End Try
    End Sub

    ' A message: its packets' payloads, up to the one with the end-of-message bit.
    Private Function LeerMensaje(ByRef tipo As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            If Not LeerTodo(cabecera, 8) Then Return Nothing
            tipo = cabecera(0)
            Dim largo As Integer = (CInt(cabecera(2)) << 8) Or cabecera(3)
            Dim cuerpo(largo - 9) As Byte
            If Not LeerTodo(cuerpo, largo - 8) Then Return Nothing
            ms.Write(cuerpo, 0, cuerpo.Length)
            If (cabecera(1) And 1) = 1 Then Return ms.ToArray()
        Loop
    End Function

    Private Function LeerTodo(b As Byte(), n As Integer) As Boolean
        Dim leidos As Integer = 0
        Do While leidos < n
            Dim k As Integer = red.Read(b, leidos, n - leidos)
            If k = 0 Then Return False
            leidos += k
        Loop
        Return True
    End Function

    Private Sub Enviar(tipo As Byte, datos As Byte())
        Dim pos As Integer = 0
        Dim numero As Integer = 1
        Do
            Dim n As Integer = Math.Min(tamPaquete - 8, datos.Length - pos)
            Dim ultimo As Boolean = pos + n >= datos.Length
            Dim paquete(n + 7) As Byte
            paquete(0) = tipo
            paquete(1) = CByte(If(ultimo, 1, 0))
            paquete(2) = CByte((n + 8) >> 8)
            paquete(3) = CByte((n + 8) And &HFF)
            paquete(5) = 51
            paquete(6) = CByte(numero And &HFF)
            Array.Copy(datos, pos, paquete, 8, n)
            red.Write(paquete, 0, paquete.Length)
            pos += n
            numero += 1
            If ultimo Then Exit Do
        Loop
    End Sub

    ' Runs a request; a failure answers ERROR, with MariaDB's message, and DONE with the error bit.
    Private Function Responder(trabajo As Action(Of Escritor)) As Byte()
        Dim w As New Escritor
        Try
            trabajo(w)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            w = New Escritor
            ' Every MariaDB failure is reported as error 50000 and any other exception as 50001,
            ' both at class 16. SQL Server sends its own number and severity for each error.
            w.ErrorSql(If(TypeOf ex Is MySqlException, 50000, 50001), 16, ex.Message)
            w.Done(&HFD, &H2, 0, 0)
        End Try
        Return w.Ms.ToArray()
    End Function

    Private Function PreLogin() As Byte()
        Dim w As New Escritor
        Dim opciones As Byte()() = {New Byte() {11, 0, 12, 56, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim desplazamiento As Integer = opciones.Length * 5 + 1
        For i As Integer = 0 To opciones.Length - 1
            w.U8(i)
            w.U8(desplazamiento >> 8)
            w.U8(desplazamiento And &HFF)
            w.U8(0)
            w.U8(opciones(i).Length)
            desplazamiento += opciones(i).Length
        Next
        w.U8(&HFF)
        For Each o As Byte() In opciones
            w.Bytes(o)
        Next
        Return w.Ms.ToArray()
    End Function

    ' LOGIN7: the user, password and database open the MariaDB session.
    Private Function Login(r As Lector) As Boolean
        Dim tamPedido As Integer = CInt(BitConverter.ToUInt32(r.Datos, 8))
        Dim usuario As String = Campo(r, 40)
        Dim clave As Byte() = Encoding.Unicode.GetBytes(Campo(r, 44))
        For i As Integer = 0 To clave.Length - 1
            Dim x As Integer = clave(i) Xor &HA5
            clave(i) = CByte(((x And &HF) << 4) Or (x >> 4))
        Next
        Dim baseDatos As String = Campo(r, 68)
        Dim w As New Escritor
        Try
            Dim cadena As New MySqlConnectionStringBuilder With {
                .Server = SocketMariaDb, .ConnectionProtocol = MySqlConnectionProtocol.UnixSocket,
                .UserID = usuario, .Password = Encoding.Unicode.GetString(clave), .Database = baseDatos,
                .AllowUserVariables = True, .Pooling = False, .TreatTinyAsBoolean = False}
            bd = New MySqlConnection(cadena.ConnectionString)
            bd.Open()
        Catch ex As MySqlException
            w.ErrorSql(18456, 14, "Login failed for user '" & usuario & "'. " & ex.Message)
            w.Done(&HFD, &H2, 0, 0)
            Enviar(&H4, w.Ms.ToArray())
            Return False
        End Try
        If tamPedido >= 512 AndAlso tamPedido <= 32767 Then tamPaquete = tamPedido
        w.CambioEntorno(1, ConLargo(baseDatos), ConLargo("master"))
        w.CambioEntorno(7, New Byte() {5}.Concat(ColacionLatin1).ToArray(), New Byte() {0})
        w.CambioEntorno(4, ConLargo(tamPaquete.ToString()), ConLargo("4096"))
        Dim ack As New Escritor
        ack.U8(1)
        ack.Bytes(New Byte() {&H73, &HB, &H0, &H3})
        ack.BVarchar("Microsoft SQL Server")
        ack.Bytes(New Byte() {11, 0, 12, 56})
        Dim b As Byte() = ack.Ms.ToArray()
        w.U8(&HAD)
        w.U16(b.Length)
        w.Bytes(b)
        w.Done(&HFD, 0, 0, 0)
        Enviar(&H4, w.Ms.ToArray())
        Return True
    End Function

    Private Shared Function Campo(r As Lector, posicion As Integer) As String
        r.Pos = BitConverter.ToUInt16(r.Datos, posicion)
        Return r.Unicode(BitConverter.ToUInt16(r.Datos, posicion + 2))
    End Function

    Private Shared Function ConLargo(s As String) As Byte()
        Dim w As New Escritor
        w.BVarchar(s)
        Return w.Ms.ToArray()
    End Function

    ' Transaction manager request: 5 begin, 7 commit, 8 rollback.
    Private Sub Transaccion(r As Lector, w As Escritor)
        r.SaltarCabeceras()
        Dim pedido As Integer = r.U16()
        If pedido = 5 Then descriptorTransaccion += 1
        Dim descriptor As Byte() = New Byte() {8}.Concat(BitConverter.GetBytes(descriptorTransaccion)).ToArray()
        ' A begin ignores the isolation level and name that follow the request type, which SQL
        ' Server applies. Any other request type gets only a DONE, and nothing is run on MariaDB.
        Select Case pedido
            Case 5
                Ejecutar("START TRANSACTION")
                w.CambioEntorno(8, descriptor, New Byte() {0})
            Case 7
                Ejecutar("COMMIT")
                w.CambioEntorno(9, New Byte() {0}, descriptor)
            Case 8
                Ejecutar("ROLLBACK")
                w.CambioEntorno(10, New Byte() {0}, descriptor)
        End Select
        w.Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub Ejecutar(sql As String)
        Using cmd As New MySqlCommand(sql, bd)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' SQLBatch: the text runs on MariaDB as given.
    Private Sub Lote(r As Lector, w As Escritor)
        r.SaltarCabeceras()
        ' The batch text reaches MariaDB unchanged, so T-SQL that MariaDB rejects comes back as an
        ' error answer instead of running as it would on SQL Server.
        Dim texto As String = r.Unicode((r.Datos.Length - r.Pos) \ 2)
        Using cmd As New MySqlCommand(texto, bd)
            w.Done(&HFD, &H10, 0, Math.Max(EnviarResultados(cmd, w, &HFD), 0))
        End Using
    End Sub

    Private Class Parametro
        Public Nombre As String
        Public Salida As Boolean
        Public Info As InfoTipo
        Public Valor As Object
    End Class

    ' RPC: a stored procedure by name, sp_executesql (id 10), or the parameters of a procedure.
    Private Sub Rpc(r As Lector, w As Escritor)
        r.SaltarCabeceras()
        Dim largo As Integer = r.U16()
        Dim nombre As String = If(largo = &HFFFF, "sp_executesql", r.Unicode(largo))
        ' Only sp_executesql is accepted by procedure id. Any other id that SQL Server accepts
        ' throws here, and the client gets an error answer.
        If largo = &HFFFF AndAlso r.U16() <> 10 Then Throw New NotSupportedException("RPC id")
        r.U16()
        Dim parametros As New List(Of Parametro)
        Do While r.Quedan
            Dim p As New Parametro With {.Nombre = r.BVarchar()}
            p.Salida = (r.U8() And 1) = 1
            p.Info = r.LeerInfoTipo()
            p.Valor = r.LeerValor(p.Info)
            parametros.Add(p)
        Loop
        nombre = nombre.Split("."c).Last().Trim("["c, "]"c)
        If nombre.Equals("sp_procedure_params_100_managed", StringComparison.OrdinalIgnoreCase) Then
            ParametrosDeProcedimiento(CStr(parametros(0).Valor), w)
        ElseIf nombre.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Using cmd As New MySqlCommand(CStr(parametros(0).Valor), bd)
                ' The second parameter is skipped; it is the declaration list that SQL Server uses
                ' to type the parameters. The rest bind to MariaDB by their names with
                ' AddWithValue.
                For Each p As Parametro In parametros.Skip(2)
                    cmd.Parameters.AddWithValue(p.Nombre, p.Valor)
                Next
                w.Done(&HFE, &H10, &HE0, Math.Max(EnviarResultados(cmd, w, &HFF), 0))
            End Using
        Else
            Procedimiento(nombre, parametros, w)
        End If
    End Sub

    ' The procedure's parameters as MariaDB declares them: name, mode, type, length, precision, scale.
    Private Function Declarados(procedimiento As String) As List(Of Object())
        Dim filas As New List(Of Object())
        Using cmd As New MySqlCommand("SELECT p.PARAMETER_NAME, p.PARAMETER_MODE, p.DATA_TYPE, p.CHARACTER_MAXIMUM_LENGTH, p.NUMERIC_PRECISION, p.NUMERIC_SCALE " &
                                      "FROM information_schema.PARAMETERS p WHERE p.SPECIFIC_SCHEMA = DATABASE() AND p.SPECIFIC_NAME = @n " &
                                      "AND p.ROUTINE_TYPE = 'PROCEDURE' AND p.ORDINAL_POSITION > 0 ORDER BY p.ORDINAL_POSITION", bd)
            cmd.Parameters.AddWithValue("@n", procedimiento)
            Using rd As MySqlDataReader = cmd.ExecuteReader()
                Do While rd.Read()
                    Dim fila(5) As Object
                    rd.GetValues(fila)
                    filas.Add(fila)
                Loop
            End Using
        End Using
        Return filas
    End Function

    ' What SqlCommandBuilder.DeriveParameters reads: @RETURN_VALUE first, then one row a parameter.
    Private Sub ParametrosDeProcedimiento(procedimiento As String, w As Escritor)
        Dim filas As New List(Of Object())
        Using cmd As New MySqlCommand("SELECT COUNT(*) FROM information_schema.ROUTINES r WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_NAME = @n AND r.ROUTINE_TYPE = 'PROCEDURE'", bd)
            cmd.Parameters.AddWithValue("@n", procedimiento)
            If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then filas.Add(New Object() {"@RETURN_VALUE", 4S, 8S, DBNull.Value, 10S, 0S})
        End Using
        If filas.Count > 0 Then
            For Each d As Object() In Declarados(procedimiento)
                Dim tipo As Short
                ' Unlike SQL Server, which reports each parameter's own type, every smaller
                ' integer type falls into the first case. Any type not listed takes the Case Else
                ' type, and its length is sent as 0 when it is over 8000.
                Select Case CStr(d(2)).ToLowerInvariant()
                    Case "int", "mediumint", "smallint", "tinyint" : tipo = 8
                    Case "bigint" : tipo = 0
                    Case "decimal" : tipo = 5
                    Case "double", "float" : tipo = 6
                    Case "date" : tipo = 31
                    Case "datetime", "timestamp" : tipo = 4
                    Case "char" : tipo = 3
                    Case Else : tipo = 22
                End Select
                Dim largo As Object = If(tipo = 22 OrElse tipo = 3, CObj(CInt(Math.Min(Convert.ToInt64(d(3)), 8000))), DBNull.Value)
                If tipo = 22 AndAlso Convert.ToInt64(d(3)) > 8000 Then largo = 0
                filas.Add(New Object() {"@" & CStr(d(0)), If(CStr(d(1)) = "IN", 1S, 2S), tipo, largo,
                                        If(d(4) Is DBNull.Value, 0S, Convert.ToInt16(d(4))), If(d(5) Is DBNull.Value, 0S, Convert.ToInt16(d(5)))})
            Next
        End If
        Dim corto As New InfoTipo With {.Tipo = &H26, .Largo = 2}
        Dim entero As New InfoTipo With {.Tipo = &H26, .Largo = 4}
        w.Tabla({"PARAMETER_NAME", "PARAMETER_TYPE", "MANAGED_DATA_TYPE", "CHARACTER_MAXIMUM_LENGTH", "NUMERIC_PRECISION", "NUMERIC_SCALE"},
                {InfoTipo.DeTipoNet(GetType(String), 0), corto, corto, entero, corto, corto}, filas, &HFF)
        w.U8(&H79)
        w.I32(0)
        w.Done(&HFE, &H10, &HE0, filas.Count)
    End Sub

    ' A stored procedure: the values bind by name to its parameters (one not sent is NULL); OUT and
    ' INOUT parameters go through session variables and come back as RETURNVALUE.
    Private Sub Procedimiento(nombre As String, parametros As List(Of Parametro), w As Escritor)
        Dim lista As List(Of Object()) = Declarados(nombre)
        Dim argumentos As New List(Of String)
        Dim salidas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using cmd As New MySqlCommand("", bd)
            For i As Integer = 0 To lista.Count - 1
                Dim nombreParametro As String = CStr(lista(i)(0))
                ' A sent parameter whose name matches no declared one is silently dropped, and a
                ' declared one that is not sent is NULL. SQL Server would raise an error or use
                ' the declared default.
                Dim enviado As Parametro = parametros.FirstOrDefault(Function(p) p.Nombre.TrimStart("@"c).Equals(nombreParametro, StringComparison.OrdinalIgnoreCase))
                cmd.Parameters.AddWithValue("@p" & i, If(enviado Is Nothing, DBNull.Value, enviado.Valor))
                If CStr(lista(i)(1)) = "IN" Then
                    argumentos.Add("@p" & i)
                Else
                    cmd.CommandText &= "SET @_o" & i & " = @p" & i & "; "
                    argumentos.Add("@_o" & i)
                    salidas(nombreParametro) = "@_o" & i
                End If
            Next
            If cmd.CommandText <> "" Then cmd.ExecuteNonQuery()
            cmd.CommandText = "CALL `" & nombre.Replace("`", "") & "`(" & String.Join(", ", argumentos) & ")"
            Dim cambiadas As Integer = EnviarResultados(cmd, w, &HFF)
            Dim ordinal As Integer = 0
            For Each p As Parametro In parametros
                If p.Salida Then
                    Dim valor As Object = DBNull.Value
                    Dim variable As String = Nothing
                    If salidas.TryGetValue(p.Nombre.TrimStart("@"c), variable) Then
                        Using leer As New MySqlCommand("SELECT " & variable, bd)
                            valor = leer.ExecuteScalar()
                        End Using
                    End If
                    w.U8(&HAC)
                    w.U16(ordinal)
                    w.BVarchar(p.Nombre)
                    w.U8(1)
                    w.I32(0)
                    w.U16(0)
                    w.InfoTipo(p.Info)
                    w.Valor(p.Info, valor)
                End If
                ordinal += 1
            Next
            ' The return status is always 0 here, whereas SQL Server sends the procedure's RETURN
            ' value, so @RETURN_VALUE always reads 0.
            w.U8(&H79)
            w.I32(0)
            w.Done(&HFE, &H10, &HE0, Math.Max(cambiadas, 0))
        End Using
    End Sub

    ' Sends every result set of the command; returns the count of changed rows.
    Private Function EnviarResultados(cmd As MySqlCommand, w As Escritor, tokenFin As Integer) As Integer
        Using rd As MySqlDataReader = cmd.ExecuteReader()
            Do
                If rd.FieldCount > 0 Then
                    Dim esquema = rd.GetColumnSchema()
                    Dim nombres As New List(Of String)
                    Dim tipos As New List(Of InfoTipo)
                    For i As Integer = 0 To rd.FieldCount - 1
                        nombres.Add(rd.GetName(i))
                        ' Column types come from the .NET type that MariaDB's reader gives, passed
                        ' through DeTipoNet, not from the declared column type. The widths and
                        ' exact types that SQL Server would describe are therefore lost.
                        tipos.Add(InfoTipo.DeTipoNet(rd.GetFieldType(i), If(esquema(i).NumericScale, 0)))
                    Next
                    Dim filas As New List(Of Object())
                    Do While rd.Read()
                        Dim fila(rd.FieldCount - 1) As Object
                        For i As Integer = 0 To fila.Length - 1
                            fila(i) = If(rd.IsDBNull(i), DBNull.Value, rd.GetValue(i))
                        Next
                        filas.Add(fila)
                    Loop
                    w.Tabla(nombres, tipos, filas, tokenFin)
                End If
            Loop While rd.NextResult()
            Return rd.RecordsAffected
        End Using
    End Function
End Class
