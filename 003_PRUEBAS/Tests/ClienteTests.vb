''' <summary>
''' Exercises D_Cliente: customer registration, search by name or document, update and state change,
''' account registration and editing, reference lists, and the caller-written queries run through
''' ClsHelper. NuevoCliente registers a customer and keeps the key that RegistrarClientesDAL
''' returns, so later calls can target it. Each test depends on the order of its own steps, since
''' every check reads what the calls before it stored.
''' </summary>
Public Class ClienteTests
    Private ReadOnly datos As New D_Cliente

    Private Function NuevoCliente(nombre As String, nroDoc As String) As E_Cliente
        Dim cliente As New E_Cliente With {.TipoDoc = 1, .NroDoc = nroDoc, .Nombre = nombre, .Direccion = "Av. Lima 123",
            .Represen = "", .Telefono = "014445555", .Celular = "999888777", .Email = "cliente@correo.pe", .Estado = 1}
        cliente.Codigo = datos.RegistrarClientesDAL(cliente)
        Return cliente
    End Function

    ''' <summary>
    ''' Shortcut for MostrarClientesDAL with only the three search fields set.
    ''' </summary>
    Private Function Buscar(tipoFiltro As Integer, filtro As String, estado As Integer) As DataTable
        Return datos.MostrarClientesDAL(New E_Cliente With {.TipoFiltro = tipoFiltro, .Filtro = filtro, .Estado = estado})
    End Function

    <Fact>
    Public Sub RegistraBuscaActualizaYCambiaEstado()
        Dim cliente As E_Cliente = NuevoCliente("Comercial Rimac SAC", "20111222333")
        Assert.True(cliente.Codigo > 0)

        Assert.Equal(cliente.Codigo, CInt(Buscar(1, "Rimac", 1).Rows(0)("Codigo")))
        Assert.Equal("Comercial Rimac SAC", CStr(Buscar(2, "20111222333", 1).Rows(0)("Nombre")))
        ' Mode 1 finds a word inside the name, not only at its start; a name that matches nothing
        ' gives an empty table, not an error.
        Assert.Equal(0, Buscar(1, "NoExiste", 1).Rows.Count)

        cliente.Nombre = "Comercial Rimac EIRL"
        Assert.Equal(1, datos.ActualizarClientesDAL(cliente))
        Assert.Equal("Comercial Rimac EIRL", CStr(Buscar(2, "20111222333", 1).Rows(0)("Nombre")))

        ' Only Codigo and Estado are filled in, and CambiarEstadoDAL needs nothing else.
        Assert.Equal(1, datos.CambiarEstadoDAL(New E_Cliente With {.Codigo = cliente.Codigo, .Estado = 0}))
        Assert.Equal(0, Buscar(2, "20111222333", 1).Rows.Count)
        Assert.Equal(1, Buscar(2, "20111222333", 0).Rows.Count)
    End Sub

    <Fact>
    Public Sub ListaTiposDeDocumentoYBancos()
        Assert.Equal("DNI", CStr(datos.ListarTipoDocDAL().Rows(0)("Descripcion")))
        Assert.True(New D_Banco().Datos_Listar_Bancos().Rows.Count >= 5)
    End Sub

    <Fact>
    Public Sub RegistraListaYEditaCuentas()
        Dim cliente As E_Cliente = NuevoCliente("Ferreteria Sur", "10444555666")
        cliente.CodigoBanco = 1
        cliente.TipoCuenta = 1
        cliente.NroCuenta = "191-0001"
        Assert.Equal(1, datos.RegistrarNroCuentaClienteDAL(cliente))
        cliente.NroCuenta = "200-0002"
        Assert.Equal(1, datos.Registrar_Cliente_cuentasDAL(cliente))

        Dim cuentas As DataTable = datos.MostrarCuentasClientesDAL(cliente)
        ' Both register methods add an account, and the list returns them in the order they were
        ' added.
        Assert.Equal({"191-0001", "200-0002"}, cuentas.AsEnumerable().Select(Function(f) CStr(f("NroCuenta"))).ToArray())

        cliente.Opcion = 1
        cliente.CodigoBanco = 3
        Assert.Equal(1, datos.Datos_Editar_Cliente_cuentasDAL(cliente))
        ' Opcion 1 changed the bank of the second account, which the list now names from bank code
        ' 3.
        Assert.Equal("INTERBANK", CStr(datos.MostrarCuentasClientesDAL(cliente).Rows(1)("Banco")))
        cliente.Opcion = 2
        Assert.Equal(1, datos.Datos_Editar_Cliente_cuentasDAL(cliente))
        ' Opcion 2 leaves a single account.
        Assert.Equal(1, datos.MostrarCuentasClientesDAL(cliente).Rows.Count)
    End Sub

    <Fact>
    Public Sub ConsultasPropiasDelLlamador()
        Dim cliente As E_Cliente = NuevoCliente("Bodega Central", "10777888999")
        Dim helper As New ClsHelper
        ' ClsHelper runs caller SQL text with SqlParameter values; HelperEscalarParam2 instead
        ' calls a stored procedure with positional values (mode 2 by document, state 1), and its
        ' scalar must equal the key as a Decimal.
        Dim tabla As DataTable = helper.HelperQryTextParam("SELECT Nombre FROM CLIENTE WHERE Codigo = @Codigo", New SqlParameter("@Codigo", cliente.Codigo))
        Assert.Equal("Bodega Central", CStr(tabla.Rows(0)("Nombre")))
        Assert.Equal("10777888999", CStr(helper.HelperEscalarParam("SELECT NroDoc FROM CLIENTE WHERE Nombre = @Nombre", New SqlParameter("@Nombre", "Bodega Central"))))
        Assert.Equal(CDec(cliente.Codigo), helper.HelperEscalarParam2("SP_LISTAR_CLIENTE", 2, "10777888999", 1))
    End Sub

    <Fact>
    Public Sub UnProcedimientoQueNoExisteLanzaExcepcion()
        ' ThrowsAny accepts any exception type, so the test holds whatever the data provider
        ' raises for the unknown procedure.
        Assert.ThrowsAny(Of Exception)(Function() New ClsHelper().HelperQry("SP_NO_EXISTE"))
    End Sub
End Class
