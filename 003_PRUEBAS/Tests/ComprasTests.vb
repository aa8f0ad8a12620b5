''' <summary>
''' Exercises the purchasing side of the data layer: suppliers with their contacts, bank accounts
''' and product prices, then a supplier quotation that feeds a project-linked purchase order. Each
''' test builds its own supplier through NuevoProveedor and the Datos helpers, so values such as the
''' RUC come from Unico and differ between runs. Later steps reuse the ids and numbers returned by
''' earlier ones, so the calls inside a test must keep their order. The last test checks that a
''' purchase order whose detail fails leaves neither rows nor a used number behind.
''' </summary>
Public Class ComprasTests
    ''' <summary>
    ''' Supplier data-access object for the tests here; xUnit builds a new class instance per test,
    ''' so each test gets its own.
    ''' </summary>
    Private ReadOnly datos As New D_Proveedor

    ''' <summary>
    ''' Registers a supplier whose razon social is the name plus " SAC" and whose RUC comes from
    ''' Unico, then stores the returned id on the entity, which the rest of each test keys on.
    ''' </summary>
    Private Function NuevoProveedor(nombre As String) As E_Proveedor
        Dim proveedor As New E_Proveedor With {.Nombre = nombre, .RazonSocial = nombre & " SAC", .Ruc = Unico("20"), .Direccion = "Av. Argentina 500",
            .NroTelefonoGeneral = "014223344"}
        proveedor.IdProveedor = datos.Datos_Registrar_Proveedor(proveedor)
        Return proveedor
    End Function

    <Fact>
    Public Sub Proveedor()
        Dim proveedor As E_Proveedor = NuevoProveedor("Aceros Lima")
        Assert.True(proveedor.IdProveedor > 0)
        ' Searches with each option in turn, pairing Opcion 1 with the name, 2 with the razon
        ' social NuevoProveedor built and 3 with the RUC; Contains is used because other suppliers
        ' may match the same text.
        For Each busqueda As String() In {New String() {"1", "Aceros Lima"}, New String() {"2", "Aceros Lima SAC"}, New String() {"3", proveedor.Ruc}}
            Dim lista As DataTable = datos.Datos_Listar_Proveedor(New E_Proveedor With {.Opcion = CInt(busqueda(0)), .Cadena = busqueda(1), .Estado = 1})
            Assert.Contains(CStr(proveedor.IdProveedor), Columna(lista, "IdProveedor"))
        Next
        ' Opcion 1 picks the data edit here; the Opcion 2 edit near the end is expected to drop
        ' the supplier from the Estado 1 listing.
        proveedor.Opcion = 1
        proveedor.Direccion = "Av. Colonial 800"
        Assert.Equal(1, datos.Datos_Editar_Proveedor(proveedor))
        ' Reads the address back through the purchase-order data layer, so the edit is checked as
        ' another module sees it.
        Assert.Equal("Av. Colonial 800", CStr(New D_OrdenCompra().RecuperarDatosProveedorDAL(New E_OrdenCompra With {.IdProv = proveedor.IdProveedor}).Rows(0)("Direccion")))

        proveedor.IdTelefono = 1
        proveedor.Contacto = "Ana Torres"
        proveedor.Prioridad = 1
        Assert.Equal(1, datos.Datos_Registrar_Proveedor_contactos(proveedor))
        proveedor.Contacto = "Ana Torres Rios"
        Assert.Equal(1, datos.Datos_Editar_Proveedor_contactos(proveedor))
        ' A single-element result shows the edit renamed the contact instead of adding a second
        ' one.
        Assert.Equal({"Ana Torres Rios"}, Columna(datos.Datos_Listar_Proveedor_Contactos(proveedor), "Contacto"))

        proveedor.IdBanco = 2
        proveedor.TipoCuenta = 1
        proveedor.NroCuenta = "0011-0200"
        Assert.Equal(1, datos.Datos_Registrar_Proveedor_cuentas(proveedor))
        proveedor.IdBanco = 4
        Assert.Equal(1, datos.Datos_Editar_Proveedor_cuentas(proveedor))
        ' Again exactly one row: the edit replaced the bank of the account first registered with
        ' IdBanco 2, and the expected name is the one listed for IdBanco 4.
        Assert.Equal({"SCOTIABANK"}, Columna(datos.Datos_Listar_Proveedor_Cuentas(proveedor), "Banco"))

        Dim articulo As E_Articulo = NuevoArticulo("Plancha de acero")
        ' IdArticulo is a string on the supplier entity, so the article id is converted.
        proveedor.IdArticulo = CStr(articulo.idArticulo)
        proveedor.PrecioVenta = 120
        proveedor.PrecioCompra = 95
        proveedor.Fecha_reg = #2026-12-01#
        proveedor.Fecha_act = #2026-12-01#
        proveedor.Tipo_Moneda = 1
        proveedor.Estado = 1
        Assert.Equal(1, datos.Datos_Registrar_Proveedor_Producto(proveedor))
        proveedor.PrecioCompra = 90
        proveedor.NroProforma = ""
        Assert.Equal(1, datos.Datos_Editar_Proveedor_Precio_producto(proveedor))
        Dim precios As DataTable = datos.Datos_Consular_Proveedor_precios(proveedor)
        ' Sale price stays 120 while the purchase price goes from 95 to 90; Columna keeps the
        ' two-decimal scale of the returned values, hence the ".00" text.
        Assert.Equal({"120.00", "90.00"}, {Columna(precios, "PrecioVenta")(0), Columna(precios, "PrecioCompra")(0)})

        proveedor.Opcion = 2
        Assert.Equal(1, datos.Datos_Editar_Proveedor(proveedor))
        ' After the Opcion 2 edit, a RUC search among Estado 1 suppliers finds nothing.
        Assert.Equal(0, datos.Datos_Listar_Proveedor(New E_Proveedor With {.Opcion = 3, .Cadena = proveedor.Ruc, .Estado = 1}).Rows.Count)
    End Sub

    <Fact>
    Public Sub CotizacionProveedorYOrdenDeCompra()
        Dim proveedor As E_Proveedor = NuevoProveedor("Distribuidora Pacifico")
        ' The trailing space keeps the prefix apart from the digits Unico appends.
        Dim linea As E_LineaArticulo = NuevaLinea("Ferreteria ")
        Dim a1 As E_Articulo = NuevoArticulo("Alambre N16", linea.Codigo)
        Dim a2 As E_Articulo = NuevoArticulo("Clavo 3 pulgadas")
        Dim cotizacion As New E_Proforma With {.NroProforma = "", .NroSerie = "001", .IdProveedor = proveedor.IdProveedor, .IdEmpleado = 1,
            .FormaPago = "CREDITO 30", .FechaVenc = "2026-12-30", .Destino = "Almacen", .IdEjecutivo = 1, .IdRevisado = 1, .TipoMoneda = 1,
            .ValorMoneda = 1, .ValorDescuento = 0, .ValorIgv = 0.18}
        ' Detail importes are 10 × 4.5 = 45 and 20 × 0.25 = 5; the call returns the quotation
        ' number, expected to be 8 characters long.
        Dim numero As String = New D_Proforma().Datos_Registrar_Proforma_Proveedor(Detalle({a1.idArticulo, 10, 4.5}, {a2.idArticulo, 20, 0.25}), cotizacion)
        Assert.Equal(8, numero.Length)
        Dim consulta As New E_Proveedor With {.Opcion = 1, .IdProveedor = proveedor.IdProveedor, .NroProforma = numero}
        ' Total is expected as 45 + 5 = 50.00, with no IGV added even though ValorIgv is 0.18.
        Assert.Equal("50.00", Columna(datos.Datos_Consular_Proforma_Proveedor(consulta), "Total")(0))
        Assert.Equal("Almacen", Columna(datos.Datos_Consular_Proforma_Proveedor(consulta), "Destino")(0))
        Assert.Equal({"45.00", "5.00"}, Columna(datos.Datos_Consular_Detalle_Proforma_Proveedor(consulta), "Importe"))

        ' The client is registered inline; its id is passed as text because CodigoCliente is a
        ' string.
        Dim proyecto As New E_Proyecto With {.CodigoCliente = CStr(NuevoCliente("Minera Sur")), .Nombre = "Ampliacion planta", .Descripcion = "Obra",
            .TipoMoneda = "1", .FechaInicio = "2026-12-01", .FechaFinal = "2027-03-01", .Zona = "Arequipa", .Importe = "150000", .Proforma = "", .Estado = 1}
        Dim datosProyecto As New D_Proyecto
        Assert.Equal(1, datosProyecto.RegistrarProyectoDAL(proyecto))
        ' Finds the project by client name (TipoFiltro 2) inside a window around its start date
        ' and takes Codigo from the first row.
        Dim lista As DataTable = datosProyecto.MostrarProyectosDAL(New E_Proyecto With {.TipoFiltro = 2, .Filtro = "Minera Sur", .Opcion = 1,
            .Fecha1 = "2026-11-30", .Fecha2 = "2026-12-02", .Estado = 1})
        proyecto.Codigo = CInt(lista.Rows(0)("Codigo"))
        proyecto.Zona = "Moquegua"
        ' The zone change is what the project lookup through the order checks at the end.
        Assert.Equal(1, datosProyecto.ActualizarProyectoDAL(proyecto))
        Assert.Equal(1, datosProyecto.MostrarProyectosDAL(New E_Proyecto With {.TipoFiltro = 1, .Filtro = "Ampliacion planta", .Opcion = 0, .Estado = 1}).Rows.Count)

        Dim datosOC As New D_OrdenCompra
        ' This first order only carries supplier and quotation number to look the quotation up; it
        ' is replaced below by the full header.
        Dim orden As New E_OrdenCompra With {.IdProv = proveedor.IdProveedor, .IdProform = numero}
        Assert.Equal({numero}, Columna(datosOC.MostrarProformaDAL(orden), "NroProforma"))
        ' The quotation detail supplies the order lines; rows 0 and 1 are copied, so the quotation
        ' needs at least these two lines.
        Dim lineas As DataTable = datosOC.MostrarDetalleProformaDAL(orden)
        orden = New E_OrdenCompra With {.Serie = "001", .IdProv = proveedor.IdProveedor, .FechaEmision = "2026-12-10", .FormaPago = "CREDITO 30",
            .IdProyec = proyecto.Codigo, .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1, .idempleado = 1, .Descuento = 0, .IdProform = numero}
        ' Detalle recomputes Importe from the Cantidad and Precio read from the quotation, so the
        ' order total matches the quotation at 50.00.
        orden.Codigo = datosOC.RegistrarOrdenCompraDAL(Detalle({lineas.Rows(0)("IdArticulo"), lineas.Rows(0)("Cantidad"), lineas.Rows(0)("Precio")},
                                                              {lineas.Rows(1)("IdArticulo"), lineas.Rows(1)("Cantidad"), lineas.Rows(1)("Precio")}), orden)
        Assert.Equal(8, orden.Codigo.Length)
        Assert.Equal("50.00", Columna(datosOC.RecuperarCabeceraOCDAL(orden), "Total")(0))
        Assert.Equal({"45.00", "5.00"}, Columna(datosOC.RecuperarDatosOCDAL(orden), "Importe"))
        ' A partial supplier name and a one-day window feed the search; each of Opcion 1, 2 and 3
        ' must find the order.
        orden.NomProveedor = "Pacifico"
        orden.Fecha1 = "2026-12-10"
        orden.Fecha2 = "2026-12-10"
        For Each opcion As Integer In {1, 2, 3}
            orden.Opcion = opcion
            Assert.Contains(orden.Codigo, Columna(datosOC.MostrarOrdenCompraDAL(orden), "NroOC"))
        Next
        ' Estado 0 with the update takes the order out of the Estado 1 search that follows.
        orden.Estado = 0
        Assert.Equal(1, datosOC.ActualizarOCompraDAL(orden))
        Assert.DoesNotContain(orden.Codigo, Columna(datosOC.MostrarOrdenCompraDAL(New E_OrdenCompra With {.Codigo = orden.Codigo, .Opcion = 1, .Estado = 1}), "NroOC"))
        ' The zone read through the order shows it is linked to the project whose zone was changed
        ' above.
        Assert.Equal("Moquegua", CStr(datosOC.RecuperarDatosProyectoDAL(orden).Rows(0)("Zona")))

        Dim precio As New E_Proveedor With {.IdProveedor = proveedor.IdProveedor, .IdArticulo = CStr(a1.idArticulo), .PrecioVenta = 6, .PrecioCompra = 4.5,
            .Fecha_reg = #2026-12-10#, .Fecha_act = #2026-12-10#, .Tipo_Moneda = 1, .Estado = 1}
        ' Registers a purchase price of 4.5 for a1 only; the return value is ignored.
        datos.Datos_Registrar_Proveedor_Producto(precio)
        Assert.Equal("4.50", Columna(datosOC.RecuperarProductoActualizadoDAL(New E_OrdenCompra With {.IdProv = proveedor.IdProveedor, .IdProd = a1.idArticulo}), "PrecioCompra")(0))
        ' Exactly a1 is expected among this supplier's articles, the one given a supplier price
        ' just above.
        Assert.Equal({"Alambre N16"}, Columna(datosOC.MostrarArticulosDAL(New E_OrdenCompra With {.TipoFiltro = 0, .Linea = 0, .IdProv = proveedor.IdProveedor, .Estado = 1}), "Descripcion"))
        ' The supplier's article lines are expected to be just the line a1 was created in.
        Assert.Equal({linea.Descripcion}, Columna(New D_Articulo().ListarLineaArticulosProveedorDAL(New E_Articulo With {.IdProveedor = proveedor.IdProveedor}), "Descripcion"))

        Assert.Equal(1, datosProyecto.CambiarEstadoProyectoDAL(New E_Proyecto With {.Codigo = proyecto.Codigo, .Estado = 0}))
    End Sub

    <Fact>
    Public Sub OrdenDeCompraConUnDetalleRechazadoNoQueda()
        Dim proveedor As E_Proveedor = NuevoProveedor("Importadora Callao")
        Dim articulo As E_Articulo = NuevoArticulo("Brocha 4 pulgadas")
        Dim datosOC As New D_OrdenCompra
        Dim orden As New E_OrdenCompra With {.Serie = "001", .IdProv = proveedor.IdProveedor, .FechaEmision = "2026-12-11", .FormaPago = "CONTADO",
            .IdProyec = 0, .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1, .idempleado = 1, .Descuento = 0, .IdProform = ""}
        ' This first order fixes the last number issued before the failing attempt.
        Dim anterior As String = datosOC.RegistrarOrdenCompraDAL(Detalle({articulo.idArticulo, 20, 7.6}), orden)
        ' The second detail row has a null IdArticulo, so that line cannot be stored, and the
        ' error message must name the column.
        Dim ex As SqlException = Assert.Throws(Of SqlException)(
            Function() datosOC.RegistrarOrdenCompraDAL(Detalle({articulo.idArticulo, 20, 7.6}, {DBNull.Value, 5, 4.05}), orden))
        Assert.Contains("IdArticulo", ex.Message)
        Dim siguiente As String = datosOC.RegistrarOrdenCompraDAL(Detalle({articulo.idArticulo, 1, 7.6}), orden)
        ' Had the failed order used a number, the next would skip one: with anterior "00000041",
        ' CInt gives 41, plus 1 is 42, formatted as "00000042".
        Assert.Equal((CInt(anterior) + 1).ToString("00000000"), siguiente)
        orden.Opcion = 2
        orden.NomProveedor = "Importadora Callao"
        ' Exactly two orders for this supplier: the valid first line of the failed order left no
        ' header behind.
        Assert.Equal({anterior, siguiente}, Columna(datosOC.MostrarOrdenCompraDAL(orden), "NroOC"))
    End Sub
End Class
