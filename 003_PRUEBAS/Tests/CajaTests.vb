''' <summary>
''' Exercises D_Caja end to end: registering, renaming and retiring a register, assigning an
''' employee to one and toggling that assignment, then a full day of opening, sales, reports and
''' closing. The assignment and day tests build their own register through NuevaCaja. Results are
''' checked through the DAL's own queries: counts returned by the write methods, and column values
''' read back through Columna and compared as text. The steps inside each test depend on order,
''' since every later check reads state stored by the calls before it.
''' </summary>
Public Class CajaTests
    Private ReadOnly datos As New D_Caja

    ''' <summary>
    ''' Registers a register and reads its Codigo back through MostrarCaja_PcDAL, because
    ''' RegistrarCajaDAL returns a row count rather than the key.
    ''' </summary>
    Private Function NuevaCaja(nombre As String) As E_Caja
        Dim caja As New E_Caja With {.Nombre = nombre, .NombrePC = "PC-" & nombre, .MacPC = Unico("AA-"), .Estado = 1}
        datos.RegistrarCajaDAL(caja)
        caja.Codigo = CInt(datos.MostrarCaja_PcDAL(caja).Rows(0)("Codigo"))
        Return caja
    End Function

    <Fact>
    Public Sub Caja()
        Dim caja As New E_Caja With {.Nombre = "Caja principal", .NombrePC = "PC-01", .MacPC = Unico("BB-"), .Estado = 1}
        Assert.Equal(1, datos.RegistrarCajaDAL(caja))
        caja.Codigo = CInt(datos.MostrarCaja_PcDAL(caja).Rows(0)("Codigo"))
        Assert.Contains(CStr(caja.Codigo), Columna(datos.MostrarCajaDAL(New E_Caja With {.Estado = 1}), "Codigo"))
        caja.Nombre = "Caja 1"
        Assert.Equal(1, datos.ActualizarCajaDAL(caja))
        Assert.Equal("Caja 1", CStr(datos.MostrarCaja_PcDAL(caja).Rows(0)("Nombre")))
        caja.Estado = 0
        Assert.Equal(1, datos.EliminarCajaDAL(caja))
        ' Retiring with state 0 keeps the row: it still lists under state 0, but MostrarCaja_PcDAL
        ' no longer returns it.
        Assert.Contains(CStr(caja.Codigo), Columna(datos.MostrarCajaDAL(caja), "Codigo"))
        Assert.Equal(0, datos.MostrarCaja_PcDAL(caja).Rows.Count)
    End Sub

    <Fact>
    Public Sub Asignacion()
        Dim caja As E_Caja = NuevaCaja("Caja 2")
        caja.IdEmpleado = NuevoEmpleado(Unico("Cajero"))
        caja.Turno = "MAÑANA"
        caja.FechaRegistro = "2026-12-15"
        caja.FechaEdicion = "2026-12-15"
        caja.Estado = 1
        Assert.Equal(1, datos.RegistrarAsignacionCajaDAL(caja))
        caja.Opcion = 1
        Dim historial As DataTable = datos.MostrarAsignacionDAL(caja)
        Assert.Equal({CStr(caja.IdEmpleado)}, Columna(historial, "IdEmpleado"))
        Assert.Equal({"MAÑANA"}, Columna(datos.ListarEmpleadoCajaDAL(caja), "Turno"))
        Assert.Equal(1, datos.Validar_Caja_EmpleadoDAL(caja).Rows.Count)

        ' EstadoCajaEmpleadoDAL changes the assignment named by this key, so it is copied from the
        ' history row read above.
        caja.IdAsignacion = CInt(historial.Rows(0)("IdAsignacion"))
        caja.FechaEdicion = "2026-12-16"
        caja.Estado = 0
        Assert.Equal(1, datos.EstadoCajaEmpleadoDAL(caja))
        Assert.Equal(0, datos.Validar_Caja_EmpleadoDAL(caja).Rows.Count)
        caja.Estado = 1
        ' CajaEmpleadoActualizarDAL returns the updated rows as a table rather than a count, and
        ' reactivating brings the validation row back.
        Assert.Equal({"1"}, Columna(datos.CajaEmpleadoActualizarDAL(caja), "Estado"))
        Assert.Equal(1, datos.Validar_Caja_EmpleadoDAL(caja).Rows.Count)
    End Sub

    <Fact>
    Public Sub DiaDeCajaYSusReportes()
        Dim caja As E_Caja = NuevaCaja("Caja 3")
        Dim movimiento As New E_Caja_Movimiento With {.IdEmpleado = NuevoEmpleado(Unico("Cajera")), .IdCaja = caja.Codigo, .IdCliente = 0,
            .FechaRegistro = "2026-12-14", .IdOpcion = 1, .Concepto = "Apertura", .NroComprobante = "", .TipoComprobante = "", .FormaPago = "EFECTIVO",
            .Importe = 200, .Impuesto = 0, .Total = 200, .Observacion = "Turno manana", .Estado = 1}
        Assert.Equal(0, datos.Validar_Caja_AperturaDAL(movimiento).Rows.Count)
        Assert.Equal(1, datos.RegistrarMovimientoCajaDAL(movimiento))
        Assert.Equal(1, datos.Validar_Caja_AperturaDAL(movimiento).Rows.Count)

        ' From here on every registration is a sale; the opening stays the only IdOpcion 1 row.
        movimiento.IdOpcion = 2
        For Each importe As Double In {50, 30.5}
            movimiento.Concepto = "Venta"
            movimiento.Importe = importe
            movimiento.Impuesto = importe * 0.18
            movimiento.Total = importe * 1.18
            Assert.Equal(1, datos.RegistrarMovimientoCajaDAL(movimiento))
        Next
        Dim montos As DataRow = datos.ObtenerMontoMovimientoDAL(movimiento).Rows(0)
        ' Sums cover sales only: count 2, importe 50+30.5=80.5, tax 9+5.49=14.49, total
        ' 59+35.99=94.99.
        Assert.Equal({2D, 80.5D, 14.49D, 94.99D}, {CDec(montos("Movimientos")), CDec(montos("Importe")), CDec(montos("Impuesto")), CDec(montos("Total"))})

        Dim reporte As New E_Caja With {.FechaRegistro = "2026-12-14", .FechaEdicion = "2026-12-14", .IdEmpleado = movimiento.IdEmpleado, .Codigo = caja.Codigo, .Opcion = 2}
        Assert.Equal({"59.00", "35.99"}, Columna(datos.ListarReporteCajaDiarioDAL(reporte), "Total"))
        reporte.Opcion = 0
        Assert.Equal(3, datos.ListarReporteCajaDiarioDAL(reporte).Rows.Count)
        Assert.Equal("Turno manana", Columna(datos.ListarReporteCajaDiarioDAL(reporte), "Observacion")(0))
        ' The per-employee report adds the 200 opening to the sales: 200+94.99=294.99.
        Assert.Equal({"294.99"}, Columna(datos.ReporteCaja_X_EmpleadoDAL(reporte), "Total"))

        movimiento.Estado = 0
        ' Closing reports 3 affected rows, the opening and both sales, and afterwards no open sale
        ' is left to count.
        Assert.Equal(3, datos.CerrarCajaEmpleadoDAL(movimiento))
        movimiento.Estado = 1
        Assert.Equal("0", Columna(datos.ObtenerMontoMovimientoDAL(movimiento), "Movimientos")(0))
    End Sub
End Class
