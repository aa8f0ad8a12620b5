' Pieces of the TDS protocol (MS-TDS) that the stand-in reads and writes: the type of a value, a
' reader over a received message and a writer of answer tokens.

''' <summary>
''' The TYPE_INFO of a parameter, a table-valued parameter's column or an answer column.
''' </summary>
Public Class InfoTipo
    Public Tipo As Byte
    Public Largo As Integer
    Public Precision As Byte
    Public Escala As Byte
    Public Colacion As Byte() = Tds.ColacionLatin1
    Public EsPlp As Boolean
    Public Columnas As List(Of InfoTipo)

    Public ReadOnly Property EsTexto As Boolean
        Get
            Return Tipo = &HA7 OrElse Tipo = &HAF OrElse Tipo = &HE7 OrElse Tipo = &HEF
        End Get
    End Property

    Public ReadOnly Property EsUnicode As Boolean
        Get
            Return Tipo = &HE7 OrElse Tipo = &HEF
        End Get
    End Property

    ''' <summary>
    ''' The TDS type that carries a column of this .NET type in an answer.
    ''' </summary>
    Public Shared Function DeTipoNet(t As Type, escala As Integer) As InfoTipo
        If t Is GetType(Integer) OrElse t Is GetType(Short) OrElse t Is GetType(SByte) OrElse t Is GetType(Byte) OrElse t Is GetType(UShort) Then
            Return New InfoTipo With {.Tipo = &H26, .Largo = If(t Is GetType(Short), 2, 4)}
        ElseIf t Is GetType(Long) OrElse t Is GetType(UInteger) OrElse t Is GetType(ULong) Then
            Return New InfoTipo With {.Tipo = &H26, .Largo = 8}
        ElseIf t Is GetType(Decimal) Then
            ' Precision is always 38, with MariaDB's scale clamped to the range 0 to 38, whereas
            ' SQL Server describes a decimal column by its declared precision.
            Return New InfoTipo With {.Tipo = &H6A, .Largo = 17, .Precision = 38, .Escala = CByte(Math.Max(0, Math.Min(escala, 38)))}
        ElseIf t Is GetType(Double) OrElse t Is GetType(Single) Then
            Return New InfoTipo With {.Tipo = &H6D, .Largo = 8}
        ElseIf t Is GetType(DateTime) Then
            ' Every DateTime goes out as this one type, and Valor keeps its time only to 1/300
            ' second, so finer fractions are rounded away.
            Return New InfoTipo With {.Tipo = &H6F, .Largo = 8}
        ElseIf t Is GetType(Boolean) Then
            Return New InfoTipo With {.Tipo = &H68, .Largo = 1}
        ElseIf t Is GetType(Byte()) Then
            Return New InfoTipo With {.Tipo = &HA5, .Largo = 8000}
        End If
        ' Any other .NET type, such as String or Guid, is described as the Unicode text type of
        ' 8000 bytes, and Valor writes it as its invariant text.
        Return New InfoTipo With {.Tipo = &HE7, .Largo = 8000}
    End Function
End Class

Public Module Tds
    ' SQL_Latin1_General_CP1_CI_AS: code page 1252.
    Public ReadOnly ColacionLatin1 As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public ReadOnly Latin1 As Encoding = Encoding.GetEncoding(1252)
    Private ReadOnly Base1900 As New DateTime(1900, 1, 1)

    ''' <summary>
    ''' Reads the fields of one received message.
    ''' </summary>
    Public Class Lector
        Public ReadOnly Datos As Byte()
        Public Pos As Integer

        Public Sub New(datos As Byte())
            Me.Datos = datos
        End Sub

        Public ReadOnly Property Quedan As Boolean
            Get
                Return Pos < Datos.Length
            End Get
        End Property

        Public Function U8() As Byte
            Pos += 1
            Return Datos(Pos - 1)
        End Function

        Public Function U16() As Integer
            Pos += 2
            Return BitConverter.ToUInt16(Datos, Pos - 2)
        End Function

        Public Function U32() As UInteger
            Pos += 4
            Return BitConverter.ToUInt32(Datos, Pos - 4)
        End Function

        Public Function Bytes(n As Integer) As Byte()
            Dim b(n - 1) As Byte
            Array.Copy(Datos, Pos, b, 0, n)
            Pos += n
            Return b
        End Function

        Public Function Unicode(caracteres As Integer) As String
            Return Encoding.Unicode.GetString(Bytes(caracteres * 2))
        End Function

        Public Function BVarchar() As String
            Return Unicode(U8())
        End Function

        ''' <summary>
        ''' Skips ALL_HEADERS, which starts every request.
        ''' </summary>
        Public Sub SaltarCabeceras()
            Pos = CInt(BitConverter.ToUInt32(Datos, 0))
        End Sub

        Public Function LeerInfoTipo() As InfoTipo
            Dim info As New InfoTipo With {.Tipo = U8()}
            Select Case info.Tipo
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                    info.Largo = U8()
                Case &H6A, &H6C
                    info.Largo = U8()
                    info.Precision = U8()
                    info.Escala = U8()
                Case &H28
                    info.Largo = 3
                Case &H29, &H2A, &H2B
                    info.Escala = U8()
                Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                    info.Largo = U16()
                    info.EsPlp = info.Largo = &HFFFF
                    If info.EsTexto Then info.Colacion = Bytes(5)
                Case &HF3
                    LeerTablaTipo(info)
                Case Else
                    Throw New NotSupportedException("TDS type 0x" & Hex(info.Tipo))
            End Select
            Return info
        End Function

        ' A table-valued parameter: its type name, its columns, then the optional metadata tokens.
        Private Sub LeerTablaTipo(info As InfoTipo)
            BVarchar()
            BVarchar()
            BVarchar()
            info.Columnas = New List(Of InfoTipo)
            Dim cuenta As Integer = U16()
            If cuenta = &HFFFF Then cuenta = 0
            For i As Integer = 1 To cuenta
                U32()
                U16()
                info.Columnas.Add(LeerInfoTipo())
                BVarchar()
            Next
            Do
                Select Case U8()
                    Case 0 : Exit Do
                    Case &H10 : Pos += U16() * 3
                    Case &H11 : Pos += U16() * 2
                End Select
            Loop
        End Sub

        Public Function LeerValor(info As InfoTipo) As Object
            Select Case info.Tipo
                Case &HF3
                    Return LeerFilasTabla(info)
                Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                    Dim b As Byte() = If(info.EsPlp, LeerPlp(), LeerCorto())
                    If b Is Nothing Then Return DBNull.Value
                    If info.EsUnicode Then Return Encoding.Unicode.GetString(b)
                    ' Non-Unicode text is decoded as code page 1252 whatever collation came with
                    ' it, while SQL Server uses that collation's code page.
                    If info.EsTexto Then Return Latin1.GetString(b)
                    Return b
            End Select
            Dim n As Integer = U8()
            If n = 0 Then Return DBNull.Value
            Dim inicio As Integer = Pos
            Pos += n
            Select Case info.Tipo
                Case &H26
                    Select Case n
                        Case 1 : Return CInt(Datos(inicio))
                        Case 2 : Return CInt(BitConverter.ToInt16(Datos, inicio))
                        Case 4 : Return BitConverter.ToInt32(Datos, inicio)
                        Case Else : Return BitConverter.ToInt64(Datos, inicio)
                    End Select
                Case &H68
                    Return Datos(inicio) <> 0
                Case &H6D
                    Return If(n = 4, CDbl(BitConverter.ToSingle(Datos, inicio)), BitConverter.ToDouble(Datos, inicio))
                Case &H6E
                    Dim dinero As Long = If(n = 4, BitConverter.ToInt32(Datos, inicio),
                        (CLng(BitConverter.ToInt32(Datos, inicio)) << 32) Or BitConverter.ToUInt32(Datos, inicio + 4))
                    Return dinero / 10000D
                Case &H6A, &H6C
                    Dim partes(3) As Integer
                    For i As Integer = 0 To Math.Min(n - 1, 16) \ 4 - 1
                        partes(i) = BitConverter.ToInt32(Datos, inicio + 1 + i * 4)
                    Next
                    Return New Decimal(partes(0), partes(1), partes(2), Datos(inicio) = 0, info.Escala)
                Case &H6F
                    If n = 4 Then Return Base1900.AddDays(BitConverter.ToUInt16(Datos, inicio)).AddMinutes(BitConverter.ToUInt16(Datos, inicio + 2))
                    Return Base1900.AddDays(BitConverter.ToInt32(Datos, inicio)).AddMilliseconds(BitConverter.ToUInt32(Datos, inicio + 4) * 10 / 3.0)
                Case &H28
                    Return DateTime.MinValue.AddDays(Dias(inicio))
                Case &H2A, &H29, &H2B
                    Dim largoHora As Integer = If(info.Escala <= 2, 3, If(info.Escala <= 4, 4, 5))
                    Dim unidades As Long = 0
                    For i As Integer = largoHora - 1 To 0 Step -1
                        unidades = (unidades << 8) Or Datos(inicio + i)
                    Next
                    Dim hora As TimeSpan = TimeSpan.FromTicks(unidades * CLng(10 ^ (7 - info.Escala)))
                    If info.Tipo = &H29 Then Return hora
                    ' For &H2B, any bytes after the date (its offset) were already skipped by the
                    ' Pos advance above, so the returned value carries no offset.
                    Return DateTime.MinValue.AddDays(Dias(inicio + largoHora)).Add(hora)
                Case Else
                    ' Any type not matched above, such as &H24, reaches MariaDB as BitConverter's
                    ' hyphen-separated hex of its bytes, not as a value of its own type.
                    Return BitConverter.ToString(Datos, inicio, n)
            End Select
        End Function

        Private Function Dias(inicio As Integer) As Integer
            Return Datos(inicio) Or (CInt(Datos(inicio + 1)) << 8) Or (CInt(Datos(inicio + 2)) << 16)
        End Function

        Private Function LeerCorto() As Byte()
            Dim n As Integer = U16()
            If n = &HFFFF Then Return Nothing
            Return Bytes(n)
        End Function

        ' PLP: a total length (all ones for NULL), then chunks, each with its length, until an empty one.
        Private Function LeerPlp() As Byte()
            Dim total As ULong = BitConverter.ToUInt64(Datos, Pos)
            Pos += 8
            If total = ULong.MaxValue Then Return Nothing
            Dim ms As New MemoryStream
            Do
                Dim n As Integer = CInt(U32())
                If n = 0 Then Exit Do
                ms.Write(Datos, Pos, n)
                Pos += n
            Loop
            Return ms.ToArray()
        End Function

        ' The rows of a table-valued parameter, as a JSON array of rows, each an array of its values.
        Private Function LeerFilasTabla(info As InfoTipo) As String
            ' MariaDB has no table-valued parameters, so the procedure receives this JSON text
            ' where SQL Server would receive a table.
            Dim json As New StringBuilder("[")
            Do While U8() = 1
                If json.Length > 1 Then json.Append(","c)
                json.Append("["c)
                For i As Integer = 0 To info.Columnas.Count - 1
                    If i > 0 Then json.Append(","c)
                    json.Append(AJson(LeerValor(info.Columnas(i))))
                Next
                json.Append("]"c)
            Loop
            Return json.Append("]"c).ToString()
        End Function
    End Class

    Public Function AJson(valor As Object) As String
        If valor Is Nothing OrElse TypeOf valor Is DBNull Then Return "null"
        If TypeOf valor Is Boolean Then Return If(CBool(valor), "true", "false")
        If TypeOf valor Is DateTime Then Return """" & CDate(valor).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & """"
        If TypeOf valor Is String OrElse TypeOf valor Is TimeSpan OrElse TypeOf valor Is Byte() Then
            Dim sb As New StringBuilder("""")
            For Each c As Char In valor.ToString()
                Select Case c
                    Case """"c, "\"c : sb.Append("\"c).Append(c)
                    Case Is < " "c : sb.Append("\u").Append(AscW(c).ToString("x4"))
                    Case Else : sb.Append(c)
                End Select
            Next
            Return sb.Append(""""c).ToString()
        End If
        Return Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Writes the tokens of one answer.
    ''' </summary>
    Public Class Escritor
        Public ReadOnly Ms As New MemoryStream
        Private ReadOnly W As New BinaryWriter(Ms)

        Public Sub U8(v As Integer)
            W.Write(CByte(v))
        End Sub

        Public Sub U16(v As Integer)
            W.Write(CUShort(v))
        End Sub

        Public Sub I32(v As Integer)
            W.Write(v)
        End Sub

        Public Sub Bytes(b As Byte())
            W.Write(b)
        End Sub

        Public Sub BVarchar(s As String)
            U8(s.Length)
            W.Write(Encoding.Unicode.GetBytes(s))
        End Sub

        Public Sub Done(token As Integer, estado As Integer, comando As Integer, filas As Long)
            U8(token)
            U16(estado)
            U16(comando)
            W.Write(filas)
        End Sub

        ''' <summary>
        ''' ENVCHANGE: a type, then its new and old values, each already with its length.
        ''' </summary>
        Public Sub CambioEntorno(tipo As Integer, nuevo As Byte(), viejo As Byte())
            U8(&HE3)
            U16(1 + nuevo.Length + viejo.Length)
            U8(tipo)
            Bytes(nuevo)
            Bytes(viejo)
        End Sub

        Public Sub ErrorSql(numero As Integer, clase As Integer, mensaje As String)
            Dim cuerpo As New Escritor
            cuerpo.I32(numero)
            cuerpo.U8(1)
            cuerpo.U8(clase)
            cuerpo.U16(mensaje.Length)
            cuerpo.Bytes(Encoding.Unicode.GetBytes(mensaje))
            ' The server name is fixed, the procedure name is empty and the line number is 1. SQL
            ' Server reports its own name, the failing procedure and the line.
            cuerpo.BVarchar("STANDIN")
            cuerpo.BVarchar("")
            cuerpo.I32(1)
            Dim b As Byte() = cuerpo.Ms.ToArray()
            U8(&HAA)
            U16(b.Length)
            Bytes(b)
        End Sub

        Public Sub InfoTipo(info As InfoTipo)
            U8(info.Tipo)
            Select Case info.Tipo
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                    U8(info.Largo)
                Case &H6A, &H6C
                    U8(17)
                    U8(info.Precision)
                    U8(info.Escala)
                Case &H29, &H2A, &H2B
                    U8(info.Escala)
                Case &H28
                Case Else
                    ' A PLP type is described back with length 8000, and Valor writes its value
                    ' with a two-byte length rather than in PLP chunks as SQL Server does for a
                    ' max type.
                    U16(If(info.EsPlp, 8000, info.Largo))
                    If info.EsTexto Then Bytes(info.Colacion)
            End Select
        End Sub

        Public Sub Valor(info As InfoTipo, v As Object)
            Dim nulo As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
            Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Select Case info.Tipo
                Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                    If nulo Then
                        U16(&HFFFF)
                        Return
                    End If
                    Dim b As Byte()
                    If TypeOf v Is Byte() AndAlso Not info.EsTexto Then
                        b = CType(v, Byte())
                    Else
                        Dim s As String = If(TypeOf v Is DateTime, CDate(v).ToString("yyyy-MM-dd HH:mm:ss", ci), Convert.ToString(v, ci))
                        b = If(info.EsUnicode, Encoding.Unicode.GetBytes(s), Latin1.GetBytes(s))
                    End If
                    U16(b.Length)
                    Bytes(b)
                    Return
            End Select
            If nulo Then
                U8(0)
                Return
            End If
            Select Case info.Tipo
                Case &H26
                    U8(info.Largo)
                    Dim n As Long = Convert.ToInt64(v, ci)
                    Select Case info.Largo
                        Case 1 : U8(CInt(n))
                        Case 2 : W.Write(CShort(n))
                        Case 4 : W.Write(CInt(n))
                        Case Else : W.Write(n)
                    End Select
                Case &H68
                    U8(1)
                    U8(If(Convert.ToBoolean(v, ci), 1, 0))
                Case &H6D
                    U8(8)
                    W.Write(Convert.ToDouble(v, ci))
                Case &H6A, &H6C
                    Dim d As Decimal = Decimal.Round(Convert.ToDecimal(v, ci), info.Escala)
                    Dim entero As Decimal = Decimal.Truncate(Math.Abs(d) * CDec(10 ^ info.Escala))
                    Dim partes As Integer() = Decimal.GetBits(entero)
                    U8(17)
                    U8(If(d < 0, 0, 1))
                    I32(partes(0))
                    I32(partes(1))
                    I32(partes(2))
                    I32(0)
                Case &H6F
                    Dim f As DateTime = Convert.ToDateTime(v, ci)
                    U8(8)
                    I32(CInt((f.Date - Base1900).TotalDays))
                    W.Write(CUInt(Math.Round(f.TimeOfDay.TotalMilliseconds * 3 / 10)))
                Case &H28
                    Dim f As DateTime = Convert.ToDateTime(v, ci)
                    Dim dias As Integer = CInt((f.Date - DateTime.MinValue).TotalDays)
                    U8(3)
                    U8(dias And &HFF)
                    U8((dias >> 8) And &HFF)
                    U8((dias >> 16) And &HFF)
                Case Else
                    ' An output value of a type not handled above, such as money or time, throws
                    ' here, and the whole request becomes an error answer where SQL Server would
                    ' return the value.
                    Throw New NotSupportedException("TDS type 0x" & Hex(info.Tipo))
            End Select
        End Sub

        ''' <summary>
        ''' One result set: COLMETADATA, a ROW for each row, then DONE or DONEINPROC with its count.
        ''' </summary>
        Public Sub Tabla(nombres As IList(Of String), tipos As IList(Of InfoTipo), filas As List(Of Object()), tokenFin As Integer)
            U8(&H81)
            U16(nombres.Count)
            For i As Integer = 0 To nombres.Count - 1
                ' Every column is sent with user type 0 and the nullable flag, whatever MariaDB
                ' knows of it.
                I32(0)
                U16(1)
                InfoTipo(tipos(i))
                BVarchar(nombres(i))
            Next
            For Each fila As Object() In filas
                U8(&HD1)
                For i As Integer = 0 To fila.Length - 1
                    Valor(tipos(i), fila(i))
                Next
            Next
            Done(tokenFin, &H11, &HC1, filas.Count)
        End Sub
    End Class
End Module
