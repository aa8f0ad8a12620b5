' Wraps article-related database calls. Each method takes an E_Articulo, or a few plain values,
' picks the properties one named routine needs, and forwards them by position through a shared
' ClsHelper instance. Query methods return the helper's DataTable, and write methods return the
' helper's Integer. The class holds no state besides that helper, so its methods can be called in
' any order. The name string and the argument order in each line are the whole contract with the
' database side.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient

Public Class D_Articulo

    ''' <summary>
    ''' One helper per D_Articulo instance, created with the object and used by every method below.
    ''' </summary>
    Private helper As New ClsHelper
    Public Function MostrarArticulosDAL(ByVal objen As E_Articulo) As DataTable
        ' TipoFiltro and Filtro travel together as a filter pair, and Linea and Estado narrow the
        ' result further; the stock and product searches below reuse the pair but drop Estado, or
        ' both Estado and Linea.
        Return helper.HelperQry("SP_LISTAR_ARTICULO", objen.TipoFiltro, objen.Filtro, objen.Linea, objen.Estado)
    End Function
    Public Function RegistrarArticuloDAL(ByVal objen As E_Articulo) As Integer
        ' Goes through HelperMntOutput rather than HelperMnt, unlike the other writes here.
        ' CodigoFila comes first and idArticulo last, the reverse of the update call, and
        ' Descuento is not sent at registration.
        Return helper.HelperMntOutput("SP_REGISTRAR_ARTICULO", objen.CodigoFila, objen.Linea, objen.Descripcion, objen.UnidadMedida, objen.Stock, objen.Precio, objen.Estado, objen.PrecioCompra, objen.CodMarca, objen.TipoMoneda, objen.StockMinimo, objen.StockMaximo, objen.CantUnidades, objen.idCaracteristica, objen.idModoVenta, objen.Codigo, objen.idSubCategoria, objen.idArticulo)
    End Function
    Public Function ActualizarArticuloDAL(ByVal objen As E_Articulo) As Integer
        ' Keys the row by idArticulo in first position and adds Descuento at the end; Codigo,
        ' which registration sends, is not passed here.
        Return helper.HelperMnt("SP_ACTUALIZAR_ARTICULO", objen.idArticulo, objen.Linea, objen.Descripcion, objen.UnidadMedida, objen.Stock, objen.Precio, objen.Estado, objen.PrecioCompra, objen.CodMarca, objen.TipoMoneda, objen.StockMinimo, objen.StockMaximo, objen.CantUnidades, objen.idCaracteristica, objen.idModoVenta, objen.idSubCategoria, objen.CodigoFila, objen.Descuento)
    End Function
    Public Function CambiarEstadoDAL(ByVal objen As E_Articulo) As Integer
        ' Identifies the article by Codigo rather than idArticulo, so callers must fill Codigo
        ' before changing state.
        Return helper.HelperMnt("SP_CAMBIARESTADO_ARTICULO", objen.Codigo, objen.Estado)
    End Function

    Public Function MostrarLineaArticulosDAL() As DataTable
        Return helper.HelperQry("SP_LISTAR_LINEA_ARTICULO")
    End Function
    Public Function ListarMarcasDAL() As DataTable  'Muestra las marcas que hay en la DB
        Return helper.HelperQry("SP_LISTAR_MARCAS")
    End Function
    Public Function ActualizarPrecioArticuloDAL(ByVal objen As E_Articulo) As Integer
        ' Sends the sale price and purchase price together with FecActualiza, keyed by Codigo.
        Return helper.HelperMnt("SP_ACTUALIZAR_PRECIOS_ARTICULO", objen.Codigo, objen.Precio, objen.PrecioCompra, objen.FecActualiza)
    End Function

    'ListarLineaArticulosProveedorDAL
    Public Function ListarLineaArticulosProveedorDAL(ByVal objen As E_Articulo) As DataTable
        Return helper.HelperQry("SP_LINEA_ARTICULO_X_PROVEEDOR", objen.IdProveedor)
    End Function

    Public Function MostrarArticulosStockDAL(ByVal objen As E_Articulo) As DataTable
        Return helper.HelperQry("SPR_ARTICULO_STOCK", objen.TipoFiltro, objen.Filtro, objen.Linea)
    End Function
    Public Function MostrarCaracteristicaProductoDAL() As DataTable
        Return helper.HelperQry("SPR_CARACTERISTICA_LISTAR")
    End Function
    Public Function MostrarModoProductoVentaDAL() As DataTable
        Return helper.HelperQry("SPR_MODO_VENTA")
    End Function
    Public Function MostrarProductoListarDAL(ByVal objen As E_Articulo) As DataTable
        Return helper.HelperQry("SPR_PRODUCTO_BUSQUEDA", objen.TipoFiltro, objen.Filtro)
    End Function
    Public Function MostrarGuiaDAL(ByVal objen As E_Articulo) As DataTable
        ' Sends three identifiers at once: idArticulo, Codigo and Linea.
        Return helper.HelperQry("SPR_PRODUCTO_GUIA", objen.idArticulo, objen.Codigo, objen.Linea)
    End Function
    Public Function BuscarArticuloCodigoBarraDAL(ByVal objen As E_Articulo) As DataTable
        Return helper.HelperQry("SPR_ARTICULO_BUSCAR_CODIGO_BARRA", objen.Filtro)
    End Function

    ''' <summary>
    ''' From here on, several methods skip E_Articulo and pass their scalar parameters straight
    ''' through.
    ''' </summary>
    Public Function MostrarSUBCATEGORIA_LISTARDAL(Idlinea As Integer) As DataTable
        Return helper.HelperQry("SPR_SUBCATEGORIA_LISTAR", Idlinea)
    End Function
    Public Function SUBCATEGORIA_BUSCAR_LINEA_DAL(IdCategoria As Integer) As DataTable
        Return helper.HelperQry("SPR_SUBCATEGORIA_BUSCAR_LINEA", IdCategoria)
    End Function


    Public Function SUBCATEGORIA_LISTAR_TODOS_DAL() As DataTable
        Return helper.HelperQry("SPR_SUBCATEGORIA_LISTAR_TODOS")
    End Function
    Public Function PRESENTACION_LISTAR_DAL(ESTADO As Integer) As DataTable
        Return helper.HelperQry("SPR_PRESENTACION_LISTAR", ESTADO)
    End Function
    ''' <summary>
    ''' One routine handles presentation maintenance; Opcion is sent first, followed by the article
    ''' id, description and state.
    ''' </summary>
    Public Function PRESENTACION_ARTICULO_MNT_DAL(Opcion As Integer, idcArticulo As Integer, dsDescripcion As String, Estado As Integer) As Integer
        Return helper.HelperMnt("SPR_PRESENTACION_ARTICULO_MNT", Opcion, idcArticulo, dsDescripcion, Estado)
    End Function
    Public Function DEMO_SUBCATEGORIA_LINEA_DAL() As DataTable
        ' Unlike every other call here, this one uses HelperQryText and passes no name and no
        ' arguments.
        Return helper.HelperQryText()
    End Function
    ''' <summary>
    ''' Dates go as String here and in the report calls below, so their format is whatever the
    ''' caller builds.
    ''' </summary>
    Public Function SPR_STOCK_DETALLADO_DAL(Fecha As String, Cadena As String) As DataTable
        Return helper.HelperQry("SPR_STOCK_DETALLADO", Fecha, Cadena)
    End Function
    Public Function SPR_MOVIMIENTO_STOCK_DAL(Opcion As Integer, Fecha1 As String, Fecha2 As String, Cadena As String) As DataTable
        Return helper.HelperQry("SPR_MOVIMIENTOS_LISTAR", Opcion, Fecha1, Fecha2, Cadena)
    End Function
    Public Function SPR_REPORTE_VENTAS_X_CATEGORIA_DAL(Fecha1 As String, Fecha2 As String) As DataTable
        Return helper.HelperQry("SPR_REPORTE_VENTAS_X_CATEGORIA", Fecha1, Fecha2)
    End Function
    Public Function SPR_REPORTE_VENTAS_PRODUCTO_DIA_DAL(Fecha1 As String, Fecha2 As String) As DataTable
        Return helper.HelperQry("SPR_VENTAS_X_PRODUCTO", Fecha1, Fecha2)
    End Function

End Class
