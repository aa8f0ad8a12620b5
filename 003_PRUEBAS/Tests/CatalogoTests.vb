''' <summary>
''' Exercises the catalog data classes: articles through D_Articulo, lines and brands through their
''' own classes, subcategories, presentations, fixed reference lists and exchange rates. Each test
''' registers what it needs, reads back the generated key where the register call only returns a
''' count, then checks searches, updates and state changes through the DAL queries. Soft retirement
''' runs through most parts: setting a state of 0 keeps a row but moves it from the active searches
''' to the inactive ones.
''' </summary>
Public Class CatalogoTests
    Private ReadOnly datos As New D_Articulo

    <Fact>
    Public Sub Articulo()
        Dim linea As E_LineaArticulo = NuevaLinea("Linea ")
        Dim articulo As E_Articulo = NuevoArticulo("Martillo de carpintero", linea.Codigo)
        Assert.True(articulo.idArticulo > 0)

        ' Wraps the four fields MostrarArticulosDAL reads: search mode, text, line and state.
        Dim buscar = Function(tipo As Integer, filtro As String, lin As Integer, estado As Integer) _
            datos.MostrarArticulosDAL(New E_Articulo With {.TipoFiltro = tipo, .Filtro = filtro, .Linea = lin, .Estado = estado})
        Assert.Equal({CStr(articulo.idArticulo)}, Columna(buscar(1, "Martillo de carp", linea.Codigo, 1), "idArticulo"))
        Assert.Equal({CStr(articulo.idArticulo)}, Columna(buscar(2, articulo.Codigo, 0, 1), "idArticulo"))
        Assert.Equal(0, buscar(2, articulo.Codigo, 0, 0).Rows.Count)

        articulo.Descripcion = "Martillo de acero"
        articulo.Descuento = 1.5
        ' Descripcion and Descuento go through ActualizarArticuloDAL; Precio, PrecioCompra and
        ' FecActualiza go through the separate ActualizarPrecioArticuloDAL below.
        Assert.Equal(1, datos.ActualizarArticuloDAL(articulo))
        Assert.Equal("1.50", Columna(buscar(2, articulo.Codigo, 0, 1), "Descuento")(0))
        articulo.Precio = 12
        articulo.PrecioCompra = 8
        articulo.FecActualiza = "2026-12-01"
        Assert.Equal(1, datos.ActualizarPrecioArticuloDAL(articulo))
        ' Compared as a date through CDate, so the check does not depend on how the store formats
        ' the value.
        Assert.Equal(#2026-12-01#, CDate(buscar(2, articulo.Codigo, 0, 1).Rows(0)("FecActualiza")))
        Assert.Equal("12.00", Columna(datos.BuscarArticuloCodigoBarraDAL(New E_Articulo With {.Filtro = articulo.Codigo}), "Precio")(0))
        Assert.Contains(articulo.Codigo, Columna(datos.MostrarProductoListarDAL(New E_Articulo With {.TipoFiltro = 1, .Filtro = "Martillo de acero"}), "Codigo"))
        Assert.Equal({"10"}, Columna(datos.MostrarArticulosStockDAL(New E_Articulo With {.TipoFiltro = 2, .Filtro = articulo.Codigo, .Linea = 0}), "Stock"))
        Assert.Equal({"Martillo de acero"}, Columna(datos.MostrarGuiaDAL(New E_Articulo With {.idArticulo = articulo.idArticulo, .Codigo = "", .Linea = 0}), "Descripcion"))

        articulo.Estado = 0
        ' After state 0 the inactive search finds the article it missed at the start.
        Assert.Equal(1, datos.CambiarEstadoDAL(articulo))
        Assert.Equal(1, buscar(2, articulo.Codigo, 0, 0).Rows.Count)
    End Sub

    <Fact>
    Public Sub LineasYMarcas()
        Dim datosLinea As New D_LineaArticulo
        Dim linea As New E_LineaArticulo With {.Descripcion = Unico("Electricidad "), .Estado = 1}
        Assert.Equal(1, datosLinea.RegistrarLineaArticuloDAL(linea))
        ' The key is read back by searching for the description, since the register call returns
        ' 1, not the key.
        linea.Codigo = CInt(datosLinea.MostrarLineaArticuloDAL(New E_LineaArticulo With {.TipoFiltro = 1, .Filtro = linea.Descripcion, .Estado = 1}).Rows(0)("Codigo"))
        linea.Descripcion &= " y gasfiteria"
        Assert.Equal(1, datosLinea.ActualizarLineaArticuloDAL(linea))
        Assert.Contains(linea.Descripcion, Columna(datos.MostrarLineaArticulosDAL(), "Descripcion"))
        linea.Estado = 0
        Assert.Equal(1, datosLinea.CambiarEstadoDAL(linea))
        ' D_Articulo's line list shows only active lines: the renamed line appears there and
        ' disappears after state 0.
        Assert.DoesNotContain(linea.Descripcion, Columna(datos.MostrarLineaArticulosDAL(), "Descripcion"))

        Dim datosMarca As New D_Marcas
        Dim marca As New E_Marcas With {.Descripcion = Unico("Stanley "), .Estado = 1}
        Assert.Equal(1, datosMarca.RegistrarMarcaDAL(marca))
        marca.Codigo = CInt(datosMarca.MostrarMarcasDAL(New E_Marcas With {.TipoFiltro = 1, .Filtro = marca.Descripcion, .Estado = 1}).Rows(0)("Codigo"))
        marca.Descripcion &= " Black"
        Assert.Equal(1, datosMarca.ActualizarMarcaDAL(marca))
        Assert.Contains(marca.Descripcion, Columna(datos.ListarMarcasDAL(), "Descripcion"))
        marca.Estado = 0
        Assert.Equal(1, datosMarca.CambiarEstadoDAL(marca))
        ' Brands keep the row when retired: a search with state 0 still finds it.
        Assert.Equal(1, datosMarca.MostrarMarcasDAL(New E_Marcas With {.TipoFiltro = 1, .Filtro = marca.Descripcion, .Estado = 0}).Rows.Count)
    End Sub

    <Fact>
    Public Sub Subcategorias()
        Dim linea As E_LineaArticulo = NuevaLinea("Jardin ")
        Dim datosSub As New D_Subcategoria
        ' Unlike the other register calls, RegistrarSubCategoriaDAL returns the new key; the
        ' inactive one is registered second, and the test expects its key to be larger.
        Dim id As Integer = datosSub.RegistrarSubCategoriaDAL(New E_Subcategoria With {.opcion = 1, .Descripcion = "Mangueras", .idLinea = linea.Codigo, .estado = 1})
        Dim inactiva As Integer = datosSub.RegistrarSubCategoriaDAL(New E_Subcategoria With {.opcion = 1, .Descripcion = "Podadoras", .idLinea = linea.Codigo, .estado = 0})
        Assert.True(inactiva > id)

        ' Listing by line returns only the active subcategory; the inactive one is missing here
        ' and from the DEMO list.
        Assert.Equal({CStr(id)}, Columna(datos.MostrarSUBCATEGORIA_LISTARDAL(linea.Codigo), "idSubCategoria"))
        Assert.Equal(linea.Descripcion, CStr(datos.SUBCATEGORIA_BUSCAR_LINEA_DAL(id).Rows(0)("Linea")))
        Assert.Contains(CStr(id), Columna(datos.SUBCATEGORIA_LISTAR_TODOS_DAL(), "idSubCategoria"))
        Dim texto As String() = Columna(datos.DEMO_SUBCATEGORIA_LINEA_DAL(), "idSubCategoria")
        Assert.Contains(CStr(id), texto)
        Assert.DoesNotContain(CStr(inactiva), texto)
    End Sub

    <Fact>
    Public Sub PresentacionesYListasDeReferencia()
        Dim articulo As E_Articulo = NuevoArticulo("Clavos 2 pulgadas")
        ' PRESENTACION_ARTICULO_MNT_DAL takes mode, article key, description and state;
        ' PRESENTACION_LISTAR_DAL lists by state, so the state-1 entry shows under 1 and the
        ' state-0 one under 0.
        Assert.Equal(1, datos.PRESENTACION_ARTICULO_MNT_DAL(1, articulo.idArticulo, "Caja x 100", 1))
        Assert.Contains("Caja x 100", Columna(datos.PRESENTACION_LISTAR_DAL(1), "dsDescripcion"))
        Assert.Equal(1, datos.PRESENTACION_ARTICULO_MNT_DAL(2, articulo.idArticulo, "Caja x 50", 0))
        Assert.Contains("Caja x 50", Columna(datos.PRESENTACION_LISTAR_DAL(0), "dsDescripcion"))

        ' Reference lists are expected to be seeded in a fixed order: the first unit, the three
        ' product conditions and the three sale modes.
        Assert.Equal("UNIDAD", CStr(New D_UNIDAD().MostrarUnidadDAL().Rows(0)("Descripcion")))
        Assert.Equal({"NUEVO", "USADO", "REACONDICIONADO"}, Columna(datos.MostrarCaracteristicaProductoDAL(), "Descripcion"))
        Assert.Equal({"UNIDAD", "PAQUETE", "GRANEL"}, Columna(datos.MostrarModoProductoVentaDAL(), "Descripcion"))
    End Sub

    <Fact>
    Public Sub TipoDeCambio()
        Dim datosCambio As New D_TipoCambio
        Assert.Equal(1, datosCambio.Datos_Registrar_TipoCambio(New E_TipoCambio With {.idMoneda = 2, .fecha1 = "2031-01-10", .signo = "$", .valorVenta = 3.75, .valorCompra = 3.7}))
        Assert.Equal(1, datosCambio.Datos_Registrar_TipoCambio(New E_TipoCambio With {.idMoneda = 2, .fecha1 = "2031-01-11", .signo = "$", .valorVenta = 3.8, .valorCompra = 3.72}))
        Dim rango As New E_TipoCambio With {.idMoneda = 2, .estado = 1, .fecha1 = "2031-01-10", .fecha2 = "2031-01-11"}
        ' Rates list in date order with four decimals, and Datos_Consultar_TipoCambio returns the
        ' latest active one.
        Assert.Equal({"3.7500", "3.8000"}, Columna(datosCambio.Datos_Listar_TipoCambio(rango), "ValorVenta"))
        Assert.Equal("3.8000", Columna(datosCambio.Datos_Consultar_TipoCambio(), "ValorVenta")(0))

        ' Retiring the second day's rate removes it from the range and makes the earlier rate the
        ' current one.
        Assert.Equal(1, datosCambio.Datos_Editar_TipoCambio(New E_TipoCambio With {.idMoneda = 2, .fecha1 = "2031-01-11", .estado = 0}))
        Assert.Equal({"3.7500"}, Columna(datosCambio.Datos_Listar_TipoCambio(rango), "ValorVenta"))
        Assert.Equal("3.7500", Columna(datosCambio.Datos_Consultar_TipoCambio(), "ValorVenta")(0))
    End Sub
End Class
