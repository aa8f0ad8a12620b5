Imports System
Imports System.IO
Imports System.Security
Imports System.Text
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
''' <summary>
''' Provides the data-access helpers used by the rest of the program. Each instance reads its SQL
''' Server connection string once, when the object is constructed. AbrirConexionDrabevio
''' deserializes an encrypted hex string from a file beside the executable, and DecryptString turns
''' it into plain text. Every helper opens its own SqlConnection for one call and closes it before
''' returning. The generic helpers (HelperQry, HelperMnt, HelperMntOutput, HelperEscalarParam2) ask
''' the server for a stored procedure's parameter list and fill it by position from a ParamArray.
''' The document helpers bind named header values plus one table-valued detail parameter, and return
''' the number the procedure writes to an output parameter.
''' </summary>
Public Class ClsHelper
    ''' <summary>
    ''' Filled by the field initializer at construction, before any helper runs; it stays empty when
    ''' the file is missing, which is why the query helpers check it and try again.
    ''' </summary>
    Dim conex As String = AbrirConexionDrabevio()

    ''' <summary>
    ''' Solo permite leer cadenas; rechaza cualquier otro tipo serializado.
    ''' </summary>
    Private NotInheritable Class BinderSoloCadena
        Inherits SerializationBinder

        ''' <summary>
        ''' Throws for every type the formatter asks it to resolve, so a payload that needs any type
        ''' lookup fails, and only a plain string can be read.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Throw New SerializationException("Tipo no permitido: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Returns the decrypted connection string read from Drabevio.dll in the application directory,
    ''' or an empty string when that file does not exist.
    ''' </summary>
    Function AbrirConexionDrabevio() As String
        Dim pathcomp As String = My.Application.Info.DirectoryPath & "\Drabevio.dll"

        Dim accessDrabevio As String = "" 'String.Empty 
        If File.Exists(pathcomp) Then
            Dim fs As New FileStream(pathcomp, FileMode.Open)
            Dim f As New BinaryFormatter()
            ' The binder has to be attached before Deserialize, otherwise the formatter would
            ' materialize whatever types the file names.
            f.Binder = New BinderSoloCadena()
            accessDrabevio = CType(f.Deserialize(fs), String)
            ' The file holds hex ciphertext rather than the connection string itself, so it is
            ' decrypted here with ECB mode.
            accessDrabevio = DecryptString(accessDrabevio, "<SECRET_KEY>", CipherMode.ECB)
            fs.Close()
        End If

        Return accessDrabevio

    End Function

    ''' <summary>
    ''' Decodes InputString as hex, two characters per byte, and decrypts it with Triple DES. The
    ''' key is the MD5 hash of SecretKey's ASCII bytes. The decrypted bytes are returned as text,
    ''' one character per byte.
    ''' </summary>
    Function DecryptString(ByVal InputString As String, ByVal SecretKey As String, Optional ByVal CyphMode As System.Security.Cryptography.CipherMode = CipherMode.ECB) As String
        ' Device a key triple DES
        ' out from a key secret string
        Dim m_objcrypto As New Security.Cryptography.TripleDESCryptoServiceProvider
        ' provider of data crypt
        Dim m_objmd5 As Security.Cryptography.MD5CryptoServiceProvider
        Dim intCounter As Integer
        Dim byteBuff As Byte()
        Dim objmemstream As System.IO.MemoryStream
        Dim objcryptstream As Security.Cryptography.CryptoStream
        Dim objstringbuilder As System.Text.StringBuilder
        Dim bytetemp As Byte()

        ' An empty input returns at once, before the hex buffer is sized.
        If InputString = String.Empty Then
            Return ""
        End If

        ' Function code
        ReDim byteBuff(((InputString.Length / 2) - 1))
        ' Device a cryptography of level MD5
        ' out from a key secret
        m_objmd5 = New Security.Cryptography.MD5CryptoServiceProvider
        ' MD5 yields 16 bytes, a valid two-key Triple DES key length, so a secret of any length
        ' produces a usable key.
        m_objcrypto.Key = m_objmd5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(SecretKey))
        m_objcrypto.Mode = CyphMode
        ' Each pass reads two hex characters; for "0A1B" the buffer has 2 bytes, and passes 0 and
        ' 1 store 10 and 27.
        For intCounter = 0 To byteBuff.Length - 1
            Dim intHex As Integer
            intHex = Convert.ToInt32(InputString.Substring(intCounter * 2, 2), 16)
            Dim inttemp As New ByteConverter()
            byteBuff(intCounter) = CType(inttemp.ConvertTo(intHex, GetType(Byte)), Byte)
        Next

        objmemstream = New IO.MemoryStream
        ' The decryptor wraps the memory stream in Write mode, so plaintext collects in
        ' objmemstream as ciphertext is written in.
        objcryptstream = New Security.Cryptography.CryptoStream(objmemstream, m_objcrypto.CreateDecryptor, System.Security.Cryptography.CryptoStreamMode.Write)
        objcryptstream.Write(byteBuff, 0, byteBuff.Length)
        ' FlushFinalBlock processes the last block and strips its padding; reading the memory
        ' stream before this call would miss the final bytes.
        objcryptstream.FlushFinalBlock()
        objstringbuilder = New System.Text.StringBuilder

        bytetemp = objmemstream.ToArray()
        objmemstream.Close()
        ' Chr maps each byte to one character, so the result only round-trips single-byte text.
        For intCounter = 0 To UBound(bytetemp)
            objstringbuilder.Append(Chr(bytetemp(intCounter)))
        Next

        Return objstringbuilder.ToString()
    End Function
    ''' <summary>
    ''' Funcion que realiza una seleccion segun al procedimiento solicitado y los parametros enviados.
    ''' </summary>
    ''' <param name="nompro">Nombre del Procedimiento Almacendo en BD.</param>
    ''' <param name="argu">Cantidad de Parametros enviados.</param>
    ''' <returns>Retorna un DataTable con la respuesta de la consulta.</returns>
    ''' <remarks></remarks>
    Public Function HelperQry(ByVal nompro As String, ByVal ParamArray argu() As Object) _
                    As DataTable
        ' Retries the file read when construction found no connection string, so a file added
        ' later is still picked up.
        If conex = String.Empty Then
            conex = AbrirConexionDrabevio()
        End If
        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim par As SqlParameter
        Dim dta As SqlDataAdapter
        Dim dtt As DataTable
        Dim cnt As Integer

        cmd.CommandType = CommandType.StoredProcedure
        ' The connection must be open before DeriveParameters, because that call queries the
        ' server for the procedure's parameter list.
        cnx.Open()
        Try
            ' The derived collection follows the procedure's declared order and includes
            ' @RETURN_VALUE, so argu values are matched by position. argu needs one value per
            ' remaining parameter; a shorter array throws IndexOutOfRangeException, and extra
            ' values are ignored.
            SqlCommandBuilder.DeriveParameters(cmd)
            cnt = 0


            For Each par In cmd.Parameters
                ' @RETURN_VALUE is skipped and does not consume an argu slot, so argu(0) goes to
                ' the first declared parameter.
                If par.ParameterName <> "@RETURN_VALUE" Then
                    par.Value = argu(cnt)
                    cnt += 1
                End If
            Next par

            dta = New SqlDataAdapter(cmd)
            dtt = New DataTable
            ' Fill returns every row of the procedure's first result set; the Finally block closes
            ' the connection even when the procedure raises an error.
            dta.Fill(dtt)
        Finally
            cnx.Close()
        End Try
        Return dtt

    End Function
    ''' <summary>
    ''' Funcion que realiza una insercion, actualizacion o eliminacion segun al procedimiento solicitado y sus parametros
    ''' </summary>
    ''' <param name="nompro">Nombre del Procedimiento Almacendo en BD.</param>
    ''' <param name="argu">Cantidad de Parametros enviados.</param>
    ''' <returns>Retorna un entero con el numero de filas afectadas</returns>
    ''' <remarks></remarks>
    Public Function HelperMnt(ByVal nompro As String, ByVal ParamArray argu() As Object) _
                    As Integer

        ' Binds parameters the same positional way as HelperQry, but uses conex exactly as it was
        ' set at construction.
        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim par As SqlParameter
        Dim cnt As Integer
        Dim ret As Integer

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            SqlCommandBuilder.DeriveParameters(cmd)
            cnt = 0

            For Each par In cmd.Parameters
                If par.ParameterName <> "@RETURN_VALUE" Then
                    par.Value = argu(cnt)
                    cnt += 1
                End If
            Next par

            ' The count returned is the one SQL Server reports; a procedure that sets NOCOUNT ON
            ' makes it -1.
            ret = cmd.ExecuteNonQuery
        Finally
            cnx.Close()
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' Funcion informa que retorna parametros de salida
    ''' como resultado de la ejecucion del procedimiento solicitado.
    ''' </summary>
    ''' <param name="nompro">Nombre del Procedimiento Almacendo en BD.</param>
    ''' <param name="argu">Cantidad de Parametros enviados.</param>
    ''' <returns>Retorna un entero con el numero de filas afectadas</returns>
    ''' <remarks></remarks>
    Public Function HelperMntOutput(ByVal nompro As String, ByVal ParamArray argu() As Object) _
                    As Integer

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim par As SqlParameter
        Dim cnt As Integer
        Dim ret As Integer
        Dim output As Integer

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            SqlCommandBuilder.DeriveParameters(cmd)
            ' output ends up as the argu index of the last InputOutput parameter, which is how SQL
            ' Server OUTPUT parameters come back from DeriveParameters.
            output = 0
            cnt = 0

            For Each par In cmd.Parameters
                If par.ParameterName <> "@RETURN_VALUE" Then
                    If par.Direction = ParameterDirection.InputOutput Then
                        output = cnt
                    End If
                    par.Value = argu(cnt)
                    cnt += 1

                End If
            Next par

            cmd.ExecuteNonQuery()
            ' The +1 steps over @RETURN_VALUE at index 0. With @RETURN_VALUE, @a and @b OUTPUT, @b
            ' is seen when cnt is 1, so Parameters(2) is read. With no output parameter, the first
            ' declared parameter is read. The row count from ExecuteNonQuery is discarded.
            ret = CInt(cmd.Parameters(output + 1).Value)
        Finally
            cnx.Close()
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Sends the header as named parameters and the detail as a table-valued parameter, and returns
    ''' the affected-row count instead of a generated number.
    ''' </summary>
    Public Function HelperMnt33(ByVal nompro As String, ByVal NroProforma As String, ByVal NroSerie As String, _
                                ByVal IdCliente As Integer, ByVal IdEmpleado As Integer, ByVal FormaPago As String, _
                                ByVal FechaVenc As String, ByVal Destino As String, ByVal IdEjecutivo As Integer, _
                                ByVal IdRevisado As Integer, ByRef dtDetalle As DataTable) As Integer

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As Integer

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            cmd.Parameters.AddWithValue("@NroProforma", NroProforma)
            cmd.Parameters.AddWithValue("@NroSerie", NroSerie)
            cmd.Parameters.AddWithValue("@IdCliente", IdCliente)
            cmd.Parameters.AddWithValue("@IdEmpleado", IdEmpleado)
            cmd.Parameters.AddWithValue("@FormaPago", FormaPago)
            cmd.Parameters.AddWithValue("@FechaVenc", FechaVenc)
            cmd.Parameters.AddWithValue("@Destino", Destino)
            cmd.Parameters.AddWithValue("@IdEjecutivo", IdEjecutivo)
            cmd.Parameters.AddWithValue("@IdRevisado", IdRevisado)
            ' The DataTable columns must match dbo.LocationTableType in count, order and type, or
            ' the server rejects the call.
            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationTableType"

            ' The ExecuteNonQuery row count is returned as is.
            retorno = cmd.ExecuteNonQuery
        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Helper que permite registrar una cotizacion a un cliente dando como retorno el numero de cotizacion generado.
    ''' </summary>
    ''' <param name="nompro">Nombre de procedimiento que registra la cotizacion.</param>
    ''' <param name="dtDetalle">Detalle de la cotizacion.</param>
    ''' <param name="argu">Parametro de cabecera de la cotizacion.</param>
    ''' <returns>Returna el NroCotizacion como resultado del procedimiento de registro.</returns>
    ''' <remarks></remarks>
    Public Function HelperMntRegistrarProforma(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                                ByVal ParamArray argu() As Object) As String

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As String

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            ' argu is positional: index 0 to 10 map to the names below, so callers must keep this
            ' order and supply at least 11 values.
            cmd.Parameters.AddWithValue("@NroProforma", argu(0))
            cmd.Parameters.AddWithValue("@NroSerie", argu(1))
            cmd.Parameters.AddWithValue("@IdCliente", argu(2))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(3))
            cmd.Parameters.AddWithValue("@FormaPago", argu(4))
            cmd.Parameters.AddWithValue("@FechaVenc", argu(5))
            cmd.Parameters.AddWithValue("@Destino", argu(6))
            cmd.Parameters.AddWithValue("@IdEjecutivo", argu(7))
            cmd.Parameters.AddWithValue("@IdRevisado", argu(8))
            cmd.Parameters.AddWithValue("@TipoMoneda", argu(9))
            cmd.Parameters.AddWithValue("@ValorMoneda", argu(10))

            ' The size of 8 limits how many characters of the generated number come back.
            cmd.Parameters.Add("@NroProf", SqlDbType.VarChar, 8)
            cmd.Parameters("@NroProf").Direction = ParameterDirection.Output


            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationTableType"

            cmd.ExecuteNonQuery()
            ' Output values are only available after execution; CStr throws if the procedure
            ' leaves @NroProf NULL.
            retorno = CStr(cmd.Parameters("@NroProf").Value)

        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Helper que permite registrar una cotizacion a proveedor, dando como retorno el numero de cotizacion generado.
    ''' </summary>
    ''' <param name="nompro">Nombre de procedimiento que registra la cotizacion.</param>
    ''' <param name="dtDetalle">Detalle de la cotizacion.</param>
    ''' <param name="argu">Parametro de cabecera de la cotizacion.</param>
    ''' <returns>Returna el NroCotizacion como resultado del procedimiento de registro.</returns>
    ''' <remarks></remarks>
    Public Function HelperMntRegistrarProformaProveedor(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                                ByVal ParamArray argu() As Object) As String

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As String

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            cmd.Parameters.AddWithValue("@NroProforma", argu(0))
            cmd.Parameters.AddWithValue("@NroSerie", argu(1))
            ' Same layout as the customer version, but index 2 is the supplier, and indexes 11 and
            ' 12 add discount and tax, so 13 values are required.
            cmd.Parameters.AddWithValue("@IdProveedor", argu(2))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(3))
            cmd.Parameters.AddWithValue("@FormaPago", argu(4))
            cmd.Parameters.AddWithValue("@FechaVenc", argu(5))
            cmd.Parameters.AddWithValue("@Destino", argu(6))
            cmd.Parameters.AddWithValue("@IdEjecutivo", argu(7))
            cmd.Parameters.AddWithValue("@IdRevisado", argu(8))
            cmd.Parameters.AddWithValue("@TipoMoneda", argu(9))
            cmd.Parameters.AddWithValue("@ValorMoneda", argu(10))
            cmd.Parameters.AddWithValue("@Descuento", argu(11))
            cmd.Parameters.AddWithValue("@Igv", argu(12))
            cmd.Parameters.Add("@NroProf", SqlDbType.VarChar, 8)
            cmd.Parameters("@NroProf").Direction = ParameterDirection.Output


            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            ' The detail table must match dbo.LocationDetProfProveedor, which differs from the
            ' customer quotation's table type.
            param.TypeName = "dbo.LocationDetProfProveedor"

            cmd.ExecuteNonQuery()
            retorno = CStr(cmd.Parameters("@NroProf").Value)

        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Helper que permite registrar una guia de remision, dando como retorno el numero de guia generado.
    ''' </summary>
    ''' <param name="nompro">Nombre de procedimiento que registra la guia.</param>
    ''' <param name="dtDetalle">Detalle de la guia.</param>
    ''' <param name="argu">Parametro de cabecera de la guia.</param>
    ''' <returns>Returna el NroGuiaRemision como resultado del procedimiento de registro.</returns>
    ''' <remarks></remarks>
    Public Function HelperRegitrarGuia(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                                ByVal ParamArray argu() As Object) As String

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As String

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            ' Six positional header values; the generated number returns through @NroGuiaRemision
            ' with a 6-character limit.
            cmd.Parameters.AddWithValue("@NroSerie", argu(0))
            cmd.Parameters.AddWithValue("@IdCliente", argu(1))
            cmd.Parameters.AddWithValue("@FechaTraslado", argu(2))
            cmd.Parameters.AddWithValue("@PuntoPartida", argu(3))
            cmd.Parameters.AddWithValue("@PuntoLlegada", argu(4))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(5))

            cmd.Parameters.Add("@NroGuiaRemision", SqlDbType.VarChar, 6)
            cmd.Parameters("@NroGuiaRemision").Direction = ParameterDirection.Output

            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationDetGuiaRemision"

            cmd.ExecuteNonQuery()
            retorno = CStr(cmd.Parameters("@NroGuiaRemision").Value)

        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function


    Public Function HelperMntA34(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                               ByVal ParamArray argu() As Object) As String

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As String

        cmd.CommandType = CommandType.StoredProcedure
        cnx.Open()
        Try
            cmd.Parameters.AddWithValue("@NroSerie", argu(0))
            cmd.Parameters.AddWithValue("@IdProveedor", argu(1))
            cmd.Parameters.AddWithValue("@FechaEmision", argu(2))
            cmd.Parameters.AddWithValue("@FormaPago", argu(3))
            cmd.Parameters.AddWithValue("@IdProyecto", argu(4))
            cmd.Parameters.AddWithValue("@Igv", argu(5))
            cmd.Parameters.AddWithValue("@TipoMoneda", argu(6))
            cmd.Parameters.AddWithValue("@ValorMoneda", argu(7))
            cmd.Parameters.AddWithValue("@Estado", argu(8))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(9))
            cmd.Parameters.AddWithValue("@Descuento", argu(10))
            cmd.Parameters.AddWithValue("@NroProforma", argu(11))
            cmd.Parameters.Add("@NroOC", SqlDbType.VarChar, 8)
            cmd.Parameters("@NroOC").Direction = ParameterDirection.Output

            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationTableTypeOC"

            cmd.ExecuteNonQuery()
            retorno = CStr(cmd.Parameters("@NroOC").Value)

        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function

   
    Public Function HelperMntA35(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                              ByVal ParamArray argu() As Object) As String

        Dim param As SqlParameter
        Dim retorno As String = ""
        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        cmd.CommandType = CommandType.StoredProcedure
        ' The transaction is started only after the connection opens, since BeginTransaction needs
        ' an open connection.
        cnx.Open()

        ' manejo de excepciones, transac para insertar 
        Dim tran As SqlTransaction = cnx.BeginTransaction()
        Try
            cmd.Parameters.AddWithValue("@NroSerie", argu(0))
            cmd.Parameters.AddWithValue("@IdCliente", argu(1))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(2))
            cmd.Parameters.AddWithValue("@FechaEmision", argu(3))
            cmd.Parameters.AddWithValue("@NroGuiaRemision", argu(4))
            cmd.Parameters.AddWithValue("@Igv", argu(5))
            cmd.Parameters.AddWithValue("@TipoMoneda", argu(6))
            cmd.Parameters.AddWithValue("@ValorMoneda", argu(7))
            cmd.Parameters.AddWithValue("@Estado", argu(8))
            cmd.Parameters.Add("@NroFactura", SqlDbType.VarChar, 6)
            cmd.Parameters("@NroFactura").Direction = ParameterDirection.Output

            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationTableTypeFAC"

            ' A command on a connection with a pending transaction must be enlisted in it,
            ' otherwise ExecuteNonQuery throws InvalidOperationException.
            cmd.Transaction = tran 'realizo transaccion
            cmd.ExecuteNonQuery()
            ' The output value is still readable after Commit, because it was filled in when
            ' ExecuteNonQuery completed.
            tran.Commit()
            retorno = CStr(cmd.Parameters("@NroFactura").Value)
        Catch ex As Exception
            ' Any failure, including a short argu array before execution, rolls back, and Throw
            ' rethrows with the original stack trace.
            tran.Rollback()
            Throw
        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function


    Public Function HelperMntA36(ByVal nompro As String, ByVal dtDetalle As DataTable, _
                               ByVal ParamArray argu() As Object) As String

        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(nompro, cnx)
        Dim param As SqlParameter
        Dim retorno As String = ""
        cmd.CommandType = CommandType.StoredProcedure

        cnx.Open()
        ' manejo de excepciones, transac para insertar 
        Dim tran As SqlTransaction = cnx.BeginTransaction()
        Try

            cmd.Parameters.AddWithValue("@NroSerie", argu(0))
            cmd.Parameters.AddWithValue("@IdCliente", argu(1))
            cmd.Parameters.AddWithValue("@IdEmpleado", argu(2))
            cmd.Parameters.AddWithValue("@FechaEmision", argu(3))
            cmd.Parameters.AddWithValue("@NroGuiaRemision", argu(4))
            cmd.Parameters.AddWithValue("@Igv", argu(5))
            cmd.Parameters.AddWithValue("@TipoMoneda", argu(6))
            cmd.Parameters.AddWithValue("@ValorMoneda", argu(7))
            cmd.Parameters.AddWithValue("@Estado", argu(8))

            cmd.Parameters.Add("@NroBoleta", SqlDbType.VarChar, 6)
            cmd.Parameters("@NroBoleta").Direction = ParameterDirection.Output

            param = cmd.Parameters.AddWithValue("@DETALLE", dtDetalle)
            param.SqlDbType = SqlDbType.Structured
            param.TypeName = "dbo.LocationTableTypeBol"

            ' Must be set before execution for the same reason as in HelperMntA35.
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()
            retorno = CStr(cmd.Parameters("@NroBoleta").Value)
        Catch ex As Exception
            tran.Rollback()
            Throw
        Finally
            cnx.Close()
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Runs a fixed text query with no parameters and returns every subcategory row whose estado is
    ''' 1.
    ''' </summary>
    Public Function HelperQryText() As DataTable
        If conex = String.Empty Then
            conex = AbrirConexionDrabevio()
        End If
        Dim Qry As String = " SELECT idSubCategoria,Nombre,idLinea FROM SUB_CATEGORIA WHERE estado =1"
        Dim cnx As New SqlConnection(conex)
        Dim cmd As New SqlCommand(Qry, cnx)
        Dim dta As SqlDataAdapter
        Dim dtt As DataTable


        cmd.CommandType = CommandType.Text


        cnx.Open()

        dta = New SqlDataAdapter(cmd)
        dtt = New DataTable
        dta.Fill(dtt)
        cnx.Close()
        Return dtt

    End Function
    ''' <summary>
    ''' Runs caller-supplied SQL text, with optional parameters, and returns the first result set.
    ''' The Using blocks close and dispose the connection even when Fill throws.
    ''' </summary>
    Public Function HelperQryTextParam(ByVal Qry As String, ByVal ParamArray parametros() As SqlParameter) As DataTable
        If conex = String.Empty Then
            conex = AbrirConexionDrabevio()
        End If
        Dim dta As New DataTable

        Using cnx As New SqlConnection(conex)
            Using cmd As New SqlCommand(Qry, cnx)
                cmd.CommandType = CommandType.Text
                If Not parametros Is Nothing AndAlso parametros.Length > 0 Then
                    ' A SqlParameter can belong to only one command's collection, so callers need
                    ' fresh parameter objects for each call.
                    cmd.Parameters.AddRange(parametros)
                End If

                cnx.Open()
                Using sda As New SqlDataAdapter(cmd)
                    sda.Fill(dta)
                End Using
            End Using
        End Using

        Return dta
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, Nothing when no row comes back, or DBNull.Value
    ''' when that cell is NULL.
    ''' </summary>
    Public Function HelperEscalarParam(ByVal Qry As String, ByVal ParamArray parametros() As SqlParameter) As Object
        If conex = String.Empty Then
            conex = AbrirConexionDrabevio()
        End If
        Dim resultado As Object = Nothing

        Using cnx As New SqlConnection(conex)
            Using cmd As New SqlCommand(Qry, cnx)
                cmd.CommandType = CommandType.Text
                If Not parametros Is Nothing AndAlso parametros.Length > 0 Then
                    cmd.Parameters.AddRange(parametros)
                End If

                cnx.Open()
                ' Only the first cell is kept; any other columns or rows are discarded.
                resultado = cmd.ExecuteScalar()
            End Using
        End Using

        Return resultado
    End Function

    ''' <summary>
    ''' Binds a stored procedure's parameters by position, as HelperQry does, and returns its scalar
    ''' result as a Decimal.
    ''' </summary>
    Public Function HelperEscalarParam2(ByVal nompro As String, ByVal ParamArray argu() As Object) As Object
        If conex = String.Empty Then
            conex = AbrirConexionDrabevio()
        End If
        Dim par As SqlParameter
        Dim cnt As Integer
        Dim resultado As Object = Nothing
        Dim retorno As Object = Nothing

        Using cnx As New SqlConnection(conex)
            Using cmd As New SqlCommand(nompro, cnx)
                cmd.CommandType = CommandType.StoredProcedure
                cnx.Open()

                SqlCommandBuilder.DeriveParameters(cmd)
                cnt = 0
                For Each par In cmd.Parameters
                    If par.ParameterName <> "@RETURN_VALUE" Then
                        par.Value = argu(cnt)
                        cnt += 1
                    End If
                Next par

                resultado = cmd.ExecuteScalar()
                ' A missing row or a NULL cell both become 0D; a result of 12 becomes 12D, and
                ' non-numeric text makes Convert.ToDecimal throw.
                If resultado Is DBNull.Value OrElse resultado Is Nothing Then
                    retorno = Decimal.Zero
                Else
                    retorno = Convert.ToDecimal(resultado)
                End If
            End Using
        End Using

       
        Return retorno


    End Function

    ''' <summary>
    ''' Funcion que devuelve la cadena de conexion
    ''' </summary>
    ''' <returns>Devuelve la Cadena de Conexion</returns>
    ''' <remarks></remarks>
    Public Function DevolverCadenaConexionCsa() As String
        ' Reads and decrypts the file again on each call instead of returning the cached conex
        ' value.
        Return AbrirConexionDrabevio()
    End Function

End Class
