''' <summary>
''' What several tests register first, through the data layer as a caller does.
''' </summary>
Module Datos
    ''' <summary>
    ''' Call counter that Unico appends; module state, so it is shared by every test in the process.
    ''' </summary>
    Private contador As Integer

    Public Function Unico(prefijo As String) As String
        ' Mod binds tighter than &, so the result is prefix, the tick count cut to at most eight
        ' digits, then the counter; e.g. prefix "20", ticks ending 12345678 and counter 3 give
        ' "20123456783". The counter makes two calls in the same tick differ.
        contador += 1
        Return prefijo & Now.Ticks Mod 100000000 & contador
    End Function

    Public Function NuevoArticulo(descripcion As String, Optional linea As Integer = 0, Optional precioCompra As Double = 6) As E_Articulo
        ' Fixed stock, price and limit values, a code from Unico, and the given line and purchase
        ' price; the returned id is stored on the entity.
        Dim articulo As New E_Articulo With {.CodigoFila = "F1", .Linea = linea, .Descripcion = descripcion, .UnidadMedida = 1, .Stock = 10,
            .Precio = 9.5, .Estado = 1, .PrecioCompra = precioCompra, .CodMarca = 0, .TipoMoneda = "1", .StockMinimo = 1, .StockMaximo = 50,
            .CantUnidades = 1, .idCaracteristica = 1, .idModoVenta = 1, .Codigo = Unico("B"), .idSubCategoria = 0}
        articulo.idArticulo = New D_Articulo().RegistrarArticuloDAL(articulo)
        Return articulo
    End Function

    Public Function NuevaLinea(prefijo As String) As E_LineaArticulo
        Dim linea As New E_LineaArticulo With {.Descripcion = Unico(prefijo), .Estado = 1}
        Dim datos As New D_LineaArticulo
        ' The register call's return is not used; the code is read back by filtering on the Unico
        ' description and taking the first row, which throws if nothing is found.
        datos.RegistrarLineaArticuloDAL(linea)
        linea.Codigo = CInt(datos.MostrarLineaArticuloDAL(New E_LineaArticulo With {.TipoFiltro = 1, .Filtro = linea.Descripcion, .Estado = 1}).Rows(0)("Codigo"))
        Return linea
    End Function

    Public Function NuevoCliente(nombre As String) As Integer
        ' The document number comes from Unico, and callers use the returned value as the client
        ' id.
        Return New D_Cliente().RegistrarClientesDAL(New E_Cliente With {.TipoDoc = 2, .NroDoc = Unico("20"), .Nombre = nombre, .Estado = 1})
    End Function

    Public Function NuevoEmpleado(nombre As String) As Integer
        Dim datos As New D_Empleado
        datos.RegistrarEmpleadoDAL(New E_Empleado With {.Nombre = nombre, .Apellidos = "Prueba", .NroDoc = Unico("4"), .Estado = 1, .Cargo = 2})
        ' Looks the employee up by name and takes the first row's Codigo, so callers pass a Unico
        ' name to make that row the new one.
        Return CInt(datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 1, .Filtro = nombre, .Estado = 1}).Rows(0)("Codigo"))
    End Function

    ''' <summary>
    ''' A detail table as the document procedures read it: IdArticulo, Cantidad, Precio, Importe.
    ''' </summary>
    Public Function Detalle(ParamArray lineas As Object()()) As DataTable
        Dim tabla As New DataTable
        ' IdArticulo is Integer but still accepts DBNull.Value, which tests use to make a detail
        ' line fail on the server.
        tabla.Columns.Add("IdArticulo", GetType(Integer))
        tabla.Columns.Add("Cantidad", GetType(Double))
        tabla.Columns.Add("Precio", GetType(Double))
        tabla.Columns.Add("Importe", GetType(Double))
        For Each linea As Object() In lineas
            ' Each line is {IdArticulo, Cantidad, Precio}; Importe is Cantidad × Precio, e.g. {id,
            ' 10, 4.5} gives 45. CDbl needs the last two to be numeric.
            tabla.Rows.Add(linea(0), linea(1), linea(2), CDbl(linea(1)) * CDbl(linea(2)))
        Next
        Return tabla
    End Function

    Public Function Columna(tabla As DataTable, nombre As String) As String()
        ' Invariant culture gives "." as the decimal separator and keeps the scale of returned
        ' decimals, so 120.00 becomes "120.00" whatever the machine culture.
        Return tabla.AsEnumerable().Select(Function(f) Convert.ToString(f(nombre), Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function
End Module
