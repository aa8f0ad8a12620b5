''' <summary>
''' Builds one fixed set of sales, an expense, a purchase and stock movements the first time any
''' test here runs, then checks each report's totals against it. Registrar creates a line, an
''' article, two clients, two employees, a factura and two boletas, a cash movement, a supplier with
''' a purchase order and three kardex movements, and the shared Lazy keeps that from repeating per
''' test. Expected values are exact column arrays, so they hold only while the report windows
''' contain these documents alone.
''' </summary>
Public Class ReportesTests
    ' Documents of 2032, a year that no other test writes in.
    Private Shared ReadOnly Preparado As Lazy(Of Object()) = New Lazy(Of Object())(AddressOf Registrar)

    ''' <summary>
    ''' Runs once per process through the shared Lazy, whose default mode lets only one thread build
    ''' the value, even though xUnit makes a new class instance per test.
    ''' </summary>
    Private Shared Function Registrar() As Object()
        Dim linea As E_LineaArticulo = NuevaLinea("Reportes ")
        Dim articulo As E_Articulo = NuevoArticulo(Unico("Taladro "), linea.Codigo, 60)
        Dim clientes As Integer() = {NuevoCliente(Unico("Cliente A ")), NuevoCliente(Unico("Cliente B "))}
        Dim empleados As Integer() = {NuevoEmpleado(Unico("Vendedor A")), NuevoEmpleado(Unico("Vendedor B"))}
        ' March sales: a factura of 2 × 100 = 200 for client A by seller A and a boleta of 1 × 100
        ' = 100 for client B by seller B.
        Call New D_Factura().RegistrarFacturaDAL(Detalle({articulo.idArticulo, 2, 100}), New E_Factura With {.Serie = "F032", .IdCliente = clientes(0),
            .IdEmpleado = empleados(0), .FechaEmision = "2032-03-01", .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1})
        Call New D_Boleta().RegistrarBoletaDAL(Detalle({articulo.idArticulo, 1, 100}), New E_Boleta With {.Serie = "B032", .IdCliente = clientes(1),
            .IdEmpleado = empleados(1), .FechaEmision = "2032-03-02", .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1})
        ' Boleta of 5 × 100 = 500 in the following month, outside marzo, counted only by the wider
        ' ranking query.
        Call New D_Boleta().RegistrarBoletaDAL(Detalle({articulo.idArticulo, 5, 100}), New E_Boleta With {.Serie = "B032", .IdCliente = clientes(1),
            .IdEmpleado = empleados(1), .FechaEmision = "2032-04-01", .Igv = 0.18, .TipoMoneda = "1", .ValorMoneda = 1, .Estado = 1})
        ' Cash movement of 15 by seller A, the only expense in the window.
        Call New D_Caja().RegistrarMovimientoCajaDAL(New E_Caja_Movimiento With {.IdEmpleado = empleados(0), .IdCaja = 1, .FechaRegistro = "2032-03-01",
            .IdOpcion = 3, .Concepto = "Movilidad", .Importe = 15, .Total = 15, .Estado = 1})
        Dim proveedor As New E_Proveedor With {.Nombre = Unico("Proveedor R "), .Ruc = Unico("20")}
        proveedor.IdProveedor = New D_Proveedor().Datos_Registrar_Proveedor(proveedor)
        ' Purchase order of 10 × 60 = 600, the only purchase these reports expect.
        Call New D_OrdenCompra().RegistrarOrdenCompraDAL(Detalle({articulo.idArticulo, 10, 60}), New E_OrdenCompra With {.Serie = "001",
            .IdProv = proveedor.IdProveedor, .FechaEmision = "2032-03-01", .Estado = 1, .TipoMoneda = "1"})
        Dim kardex As New D_Kardex
        ' Each triple is {Opcion, Cantidad, day of the month}: an entry of 10 on day 1, exits of 3
        ' on day 2 and 4 on day 20. Each header is registered before its detail, and the detail
        ' entity carries no header number.
        For Each movimiento As Integer() In {New Integer() {1, 10, 1}, New Integer() {2, 3, 2}, New Integer() {2, 4, 20}}
            kardex.USP_REGISTRAR_KARDEX_DA(New E_Kardex With {.Opcion = movimiento(0), .Descripcion = "Movimiento", .Fecha = New Date(2032, 3, movimiento(2))})
            kardex.USP_DETALLE_REGISTRAR_KARDEX_DA(New E_Kardex With {.OpcionDetalle = movimiento(0), .idArticulo = CStr(articulo.idArticulo), .Cantidad = movimiento(1)})
        Next
        ' Callers index this array by position, so the order of elements is fixed.
        Return {articulo, clientes, empleados, proveedor, linea}
    End Function

    ''' <summary>
    ''' Reading Preparado.Value here triggers the one-time registration before any test body runs.
    ''' </summary>
    Private ReadOnly articulo As E_Articulo = CType(Preparado.Value(0), E_Articulo)
    Private ReadOnly marzo As New E_Boleta With {.Fecha1 = "2032-03-01", .Fecha2 = "2032-03-31"}

    <Fact>
    Public Sub VentasPorDocumentoClienteYEmpleado()
        Dim datos As New D_Boleta
        ' Exactly the factura and the boleta of the window, in that order; the later boleta is out
        ' of range.
        Assert.Equal({"FACTURA", "BOLETA"}, Columna(datos.MostrarBoletaFacturaDAL(marzo), "Tipo"))
        Assert.Equal({"200.00", "100.00"}, Columna(datos.REPORTE_VENTAS_X_CLIENTE_HISTORICODAL(marzo), "Total"))
        Assert.Equal({"200.00", "100.00"}, Columna(datos.REPORTE_VENTAS_X_CLIENTE_RESUMENDAL(marzo), "Total"))
        Assert.Equal({"200.00", "100.00"}, Columna(datos.REPORTE_VENTAS_X_EMPLEADO_HISTORICODAL(marzo), "Total"))
        Assert.Equal({"200.00", "100.00"}, Columna(datos.REPORTE_VENTAS_X_EMPLEADO_RESUMENDAL(marzo), "Total"))
        Assert.Equal({"200.00", "100.00"}, Columna(New D_Empleado().DATOS_REPORTE_VENTAS_VENDEDOR(New E_Empleado With {.FechaInicial = "2032-03-01", .FechaFinal = "2032-03-31"}), "Total"))
        ' Each client had one document in the window; widening it to the next month gives client B
        ' its second boleta, hence 2 and 1 at the end.
        Assert.Equal({"1", "1"}, Columna(datos.REPORTE_RANKING_VISITAS_CLIENTEDAL(marzo), "Visitas"))
        Assert.Equal({"1", "1"}, Columna(datos.REPORTE_GRAFICO_VISITASDAL(marzo), "Visitas"))
        Assert.Equal({"200.00", "100.00"}, Columna(datos.REPORTE_GRAFICO_IMPORTEDAL(marzo), "Importe"))
        ' Only the cash movement of 15 counts as expense.
        Assert.Equal({"15.00"}, Columna(datos.REPORTE_GASTOS_EMPLEADOSDAL(marzo), "Total"))
        Assert.Equal({"2", "1"}, Columna(datos.REPORTE_RANKING_VISITAS_CLIENTEDAL(New E_Boleta With {.Fecha1 = "2032-03-01", .Fecha2 = "2032-04-30"}), "Visitas"))
    End Sub

    <Fact>
    Public Sub GananciaYVentasPorProductoYCategoria()
        Dim ganancia As DataTable = New D_GANANCIA().MostrarArticulosGananciaDAL(New E_GANANCIA With {.opcion = 0, .fecha1 = "2032-03-01", .fecha2 = "2032-03-31"})
        ' Three units sold at 100 give 300; at the purchase price of 60 given to NuevoArticulo the
        ' cost is 3 × 60 = 180 and the profit 300 − 180 = 120.
        Assert.Equal({"300.00", "180.00", "120.00"}, {Columna(ganancia, "Venta")(0), Columna(ganancia, "Costo")(0), Columna(ganancia, "Ganancia")(0)})
        ' With opcion 2 the test expects a single row holding the 100 sale.
        Assert.Equal({"100.00"}, Columna(New D_GANANCIA().MostrarArticulosGananciaDAL(New E_GANANCIA With {.opcion = 2, .fecha1 = "2032-03-01", .fecha2 = "2032-03-31"}), "Venta"))
        Dim datos As New D_Articulo
        Assert.Equal({"300.00"}, Columna(datos.SPR_REPORTE_VENTAS_X_CATEGORIA_DAL("2032-03-01", "2032-03-31"), "Total"))
        ' One total per sale day: 200 and 100.
        Assert.Equal({"200.00", "100.00"}, Columna(datos.SPR_REPORTE_VENTAS_PRODUCTO_DIA_DAL("2032-03-01", "2032-03-31"), "Total"))
    End Sub

    <Fact>
    Public Sub StockYMovimientos()
        Dim datos As New D_Articulo
        ' By day 10 the entry of 10 less the exit of 3 leaves 7; by month end the exit of 4 leaves
        ' 3.
        Assert.Equal({"7"}, Columna(datos.SPR_STOCK_DETALLADO_DAL("2032-03-10", articulo.Descripcion), "Stock"))
        Assert.Equal({"3"}, Columna(datos.SPR_STOCK_DETALLADO_DAL("2032-03-31", articulo.Descripcion), "Stock"))
        ' Option 0 over the month lists all three movements; option 2 up to day 10 lists only the
        ' exit of 3.
        Assert.Equal({"10", "3", "4"}, Columna(datos.SPR_MOVIMIENTO_STOCK_DAL(0, "2032-03-01", "2032-03-31", articulo.Descripcion), "Cantidad"))
        Assert.Equal({"3"}, Columna(datos.SPR_MOVIMIENTO_STOCK_DAL(2, "2032-03-01", "2032-03-10", articulo.Descripcion), "Cantidad"))
    End Sub

    <Fact>
    Public Sub RegistrosDeVentaYCompraYComprasPorProveedor()
        Dim rango As New E_Kardex With {.KardexFecha1 = "2032-03-01", .KardexFecha2 = "2032-03-31"}
        Assert.Equal({"200.00", "100.00"}, Columna(New D_Kardex().USP_REPORTE_REGISTRO_VENTA_DA(rango), "Total"))
        ' The order of 10 × 60 gives the 600 purchase total, and the next month's window has none.
        Assert.Equal({"600.00"}, Columna(New D_Kardex().USP_REPORTE_REGISTRO_COMPRA_DA(rango), "Total"))
        Dim proveedores As New E_Proveedor With {.FechaInicial = "2032-03-01", .FechaFinal = "2032-03-31"}
        Assert.Equal({"600.00"}, Columna(New D_Proveedor().DATOS_REPORTE_PROVEEDOR_COMPRAS(proveedores), "Total"))
        ' Cantidad 10 is the single order line.
        Assert.Equal({"10"}, Columna(New D_Proveedor().DATOS_REPORTE_PROVEEDOR_DETALLE_COMPRAS(proveedores), "Cantidad"))
        Assert.Equal(0, New D_Kardex().USP_REPORTE_REGISTRO_COMPRA_DA(New E_Kardex With {.KardexFecha1 = "2032-04-01", .KardexFecha2 = "2032-04-30"}).Rows.Count)
    End Sub
End Class
