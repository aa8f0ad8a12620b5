''' <summary>
''' Exercises the sales documents through their data-access classes: client quotations, dispatch
''' guides, facturas with boletas, a document whose detail fails, and kardex entries. Each test
''' registers its own articles and client through the Datos helpers, keeps the number the
''' registration returns, and uses it for searches, detail reads and state changes in that order.
''' Totals in the assertions are the Cantidad × Precio importes that Detalle computes.
''' </summary>
Public Class VentasTests
    <Fact>
    Public Sub CotizacionACliente()
        Dim a1 As E_Articulo = NuevoArticulo("Cemento Sol")
        Dim a2 As E_Articulo = NuevoArticulo("Fierro 1/2")
        Dim cliente As Integer = NuevoCliente("Constructora Andes")
        Dim datos As New D_Proforma
        Dim proforma As New E_Proforma With {.NroProforma = "", .NroSerie = "001", .IdCliente = cliente, .IdEmpleado = 1, .FormaPago = "CONTADO",
            .FechaVenc = "2026-12-31", .Destino = "Obra", .IdEjecutivo = 1, .IdRevisado = 1, .TipoMoneda = 1, .ValorMoneda = 1}
        ' Importes are 10 × 25.5 = 255 and 4 × 40 = 160; the returned number is stored back on the
        ' entity.
        proforma.NroProforma = datos.Datos_Registrar_Proforma(Detalle({a1.idArticulo, 10, 25.5}, {a2.idArticulo, 4, 40}), proforma)
        Assert.Equal(8, proforma.NroProforma.Length)

        proforma.Opcion = 1
        Assert.Contains(proforma.NroProforma, Columna(datos.Datos_Consultar_Proforma_Cliente(proforma), "NroProforma"))
        proforma.Opcion = 3
        ' Option 3 searches by a date window set to today at both ends, so the proforma must be
        ' dated today.
        proforma.FechaEmision = Today.ToString("yyyy-MM-dd")
        proforma.FechaVenc = Today.ToString("yyyy-MM-dd")
        Assert.Contains(proforma.NroProforma, Columna(datos.Datos_Consultar_Proforma_Cliente(proforma), "NroProforma"))
        Dim cabecera As DataTable = datos.Datos_Mostrar_Seleccion_Proforma_Cliente(proforma)
        Assert.Equal("Constructora Andes", CStr(cabecera.Rows(0)("Cliente")))
        ' Total is 255 + 160 = 415, compared as Decimal.
        Assert.Equal(415D, CDec(cabecera.Rows(0)("Total")))
        Assert.Equal({"255.00", "160.00"}, Columna(datos.Datos_Mostrar_Seleccion_Detalle_Proforma_Cliente(proforma), "Importe"))
        ' The project listing below expects only the 009 series, so this 001 proforma must not
        ' appear there.
        proforma.Estado = 0
        Assert.Equal(1, datos.Datos_Eliminar_Proforma_Cliente(proforma))

        ' Calls the registration procedure directly through the helper with positional arguments
        ' and one detail line; two affected rows are expected.
        Dim filas As Integer = New ClsHelper().HelperMnt33("SP_REGISTRAR_PROFORMA", "", "009", cliente, 1, "CREDITO", "2026-12-31", "Obra", 1, 1,
                                                            Detalle({a1.idArticulo, 1, 25.5}))
        Assert.Equal(2, filas)
        Assert.Equal({"009"}, Columna(New D_Proyecto().MostrarProformaProyectosDAL(New E_Proyecto With {.CodigoCliente = CStr(cliente)}), "NroSerie"))
    End Sub

    <Fact>
    Public Sub GuiaDeRemision()
        Dim a1 As E_Articulo = NuevoArticulo("Ladrillo King Kong")
        Dim a2 As E_Articulo = NuevoArticulo("Arena gruesa")
        Dim datos As New D_GuiaRemision
        Dim guia As New E_GuiaRemision With {.NroSerie = "001", .IdCliente = NuevoCliente("Inmobiliaria Norte"), .FechaTraslado = "2026-12-16",
            .PuntoPartida = "Almacen", .PuntoLlegada = "Obra", .IdEmpleado = 1}
        ' Built by hand because the guide detail has only IdArticulo and Cantidad, without the
        ' price columns Detalle adds.
        Dim detalle As New DataTable
        detalle.Columns.Add("IdArticulo", GetType(Integer))
        detalle.Columns.Add("Cantidad", GetType(Double))
        detalle.Rows.Add(a1.idArticulo, 1000)
        detalle.Rows.Add(a2.idArticulo, 2.5)
        guia.NroGuia = datos.Datos_Registrar_GuiaRemision(detalle, guia)
        ' Guide numbers are expected to have 6 characters.
        Assert.Equal(6, guia.NroGuia.Length)

        guia.Opcion = 2
        Assert.Equal(1, datos.Datos_Consultar_Guia_Remision_Cliente(guia).Rows.Count)
        Assert.Equal("Obra", CStr(datos.Datos_Mostrar_Guia_Remision_Cliente(guia).Rows(0)("PuntoLlegada")))
        ' Quantities come back as "1000" and "2.5", the text Columna makes of the stored values.
        Assert.Equal({"1000", "2.5"}, Columna(datos.Datos_Mostrar_Detalle_Guia_Remision_Cliente(guia), "Cantidad"))
        guia.Estado = 0
        Assert.Equal(1, datos.Datos_Eliminar_Guia_Remision_Cliente(guia))
        ' After the delete the guide is still returned, now with Estado 0.
        Assert.Equal(0, CInt(datos.Datos_Mostrar_Guia_Remision_Cliente(guia).Rows(0)("Estado")))
    End Sub

    <Fact>
    Public Sub FacturaYBoleta()
        Dim a1 As E_Articulo = NuevoArticulo("Pintura latex")
        Dim a2 As E_Articulo = NuevoArticulo("Rodillo")
        Dim cliente As Integer = NuevoCliente("Pinturas del Centro")
        Dim factura As New E_Factura With {.Serie = "F001", .IdCliente = cliente, .IdEmpleado = 1, .FechaEmision = "2026-11-20", .NroGuia = "",
            .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 3.75, .Estado = 1}
        Dim boleta As New E_Boleta With {.Serie = "B001", .IdCliente = cliente, .IdEmpleado = 1, .FechaEmision = "2026-11-21", .NroGuia = "",
            .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 3.76, .Estado = 1}
        Dim datosFactura As New D_Factura
        Dim datosBoleta As New D_Boleta
        ' Factura importes are 2 × 35 = 70 and 3 × 8 = 24; boleta importes are 35 and 8.
        factura.Codigo = datosFactura.RegistrarFacturaDAL(Detalle({a1.idArticulo, 2, 35}, {a2.idArticulo, 3, 8}), factura)
        boleta.Codigo = datosBoleta.RegistrarBoletaDAL(Detalle({a1.idArticulo, 1, 35}, {a2.idArticulo, 1, 8}), boleta)
        Assert.Equal(6, factura.Codigo.Length)
        Assert.Equal(6, boleta.Codigo.Length)

        ' Each search option must find both documents, given a partial client name and a one-day
        ' window on each emission date.
        For Each opcion As Integer In {1, 2, 3}
            factura.Opcion = opcion
            boleta.Opcion = opcion
            factura.NombreCliente = "Pinturas del"
            boleta.NombreCliente = "Pinturas del"
            factura.Fecha1 = "2026-11-20" : factura.Fecha2 = "2026-11-20"
            boleta.Fecha1 = "2026-11-21" : boleta.Fecha2 = "2026-11-21"
            Assert.Contains(factura.Codigo, Columna(datosFactura.MostrarFacturaDAL(factura), "NroFactura"))
            Assert.Contains(boleta.Codigo, Columna(datosBoleta.MostrarBoletaDAL(boleta), "NroBoleta"))
        Next
        factura.Opcion = 1 : boleta.Opcion = 1
        ' Exchange rates of 3.75 and 3.76 come back with four decimals.
        Assert.Equal("3.7500", Columna(datosFactura.MostrarFacturaDAL(factura), "ValorMoneda")(0))
        Assert.Equal("3.7600", Columna(datosBoleta.MostrarBoletaDAL(boleta), "ValorMoneda")(0))
        Assert.Equal({"70.00", "24.00"}, Columna(datosFactura.RecuperarDetalleFacturaDAL(factura), "Importe"))
        Assert.Equal({"35.00", "8.00"}, Columna(datosBoleta.RecuperarDetalleBoletaDAL(boleta), "Importe"))

        factura.Estado = 0
        ' The factura update passes its series in Filtro.
        factura.Filtro = "F001"
        boleta.Estado = 0
        boleta.Filtro = ""
        Assert.Equal(1, datosFactura.ActualizarEstadoFactDAL(factura))
        Assert.Equal(1, datosBoleta.ActualizarEstadoBoletaDAL(boleta))
        ' With Estado 0 and Opcion 1 the factura is still expected in the search result.
        Assert.Contains(factura.Codigo, Columna(datosFactura.MostrarFacturaDAL(factura), "NroFactura"))
    End Sub

    <Fact>
    Public Sub UnDetalleQueNoSeGuardaNoDejaNadaYLanzaElError()
        Dim factura As New E_Factura With {.Serie = "F099", .IdCliente = NuevoCliente("Cliente Fallido"), .IdEmpleado = 1, .FechaEmision = "2026-11-22",
            .NroGuia = "", .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1}
        ' A null IdArticulo makes the only detail line fail for both document types; the boleta
        ' entity carries just series and emission date.
        Assert.Throws(Of SqlException)(Function() New D_Factura().RegistrarFacturaDAL(Detalle({DBNull.Value, 1, 5}), factura))
        Assert.Throws(Of SqlException)(Function() New D_Boleta().RegistrarBoletaDAL(Detalle({DBNull.Value, 1, 5}),
                                                                                     New E_Boleta With {.Serie = "B099", .FechaEmision = "2026-11-22"}))
        Dim helper As New ClsHelper
        ' No header with either series is left, so a failed detail undoes the whole document; the
        ' check relies on these series being used by no other test.
        Assert.Equal(0, CInt(helper.HelperEscalarParam("SELECT COUNT(*) FROM FACTURA WHERE NroSerie = @Serie", New SqlParameter("@Serie", "F099"))))
        Assert.Equal(0, CInt(helper.HelperEscalarParam("SELECT COUNT(*) FROM BOLETA WHERE NroSerie = @Serie", New SqlParameter("@Serie", "B099"))))
    End Sub

    <Fact>
    Public Sub Kardex()
        Dim articulo As E_Articulo = NuevoArticulo("Tubo PVC")
        Dim datos As New D_Kardex
        ' Entry of 20 units with saldo 20; header and detail are registered by two separate calls.
        Dim entrada As New E_Kardex With {.Opcion = 1, .Descripcion = "Compra", .idEmpleado = "1", .Documento = "GUIA", .NroDocumento = "0001",
            .Fecha = #2026-10-05#, .DescEnt = "Ingreso", .NroOrden = "OC-0007", .MotivoS = "", .ObservacionS = "", .NroReq = "", .IdProveedor = 0,
            .OpcionDetalle = 1, .idArticulo = CStr(articulo.idArticulo), .Cantidad = 20, .Saldo = 20, .precio = 3, .precioVenta = 5, .FechaVenc = "2027-01-01"}
        Assert.Equal(1, datos.USP_REGISTRAR_KARDEX_DA(entrada))
        Assert.Equal(1, datos.USP_DETALLE_REGISTRAR_KARDEX_DA(entrada))
        ' A return of 5 leaves saldo 15 and goes through the second header procedure.
        Dim devolucion As New E_Kardex With {.Opcion = 2, .Descripcion = "Devolucion", .idEmpleado = "1", .Fecha = #2026-10-06#, .IdProveedor = 0,
            .OpcionDetalle = 2, .idArticulo = CStr(articulo.idArticulo), .Cantidad = 5, .Saldo = 15, .precio = 3, .precioVenta = 5}
        Assert.Equal(1, datos.USP_REGISTRAR_KARDEX_DA2(devolucion))
        Assert.Equal(1, datos.USP_DETALLE_REGISTRAR_KARDEX_DA(devolucion))

        Dim lista As DataTable = datos.USP_KARDEX_LISTAR_DA(New E_Kardex With {.KardexFecha1 = "2026-10-05", .KardexFecha2 = "2026-10-06"})
        ' Whole-column Equal over the two days: quantities 20 and 5, with Devolucion 0 for the
        ' entry and 1 for the return.
        Assert.Equal({"20", "5"}, Columna(lista, "Cantidad"))
        Assert.Equal({"0", "1"}, Columna(lista, "Devolucion"))
        Assert.Equal("OC-0007", Columna(lista, "NroOrden")(0))
        ' The first row's kardex number, the entry, selects the guide detail, which must list the
        ' one article.
        Dim guia As New E_Kardex With {.Nro_guiaE = CStr(lista.Rows(0)("Nro_Kardex"))}
        Assert.Equal({"Tubo PVC"}, Columna(datos.USP_GUIA_ENTRADA_DETALLE_DA(guia), "Descripcion"))
    End Sub
End Class
