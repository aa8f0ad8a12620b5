' Purchase-order data access. Registration sends the detail DataTable and thirteen header values
' to HelperMntA34 and returns a String. The other methods read proformas, provider and project
' data, the order header and detail, and provider articles, plus one state update. Lookups are
' keyed by IdProv, IdProform, IdProyec or Codigo, and each method depends only on the properties
' it reads from the entity.
Imports CAPA_ENTIDAD
Public Class D_OrdenCompra
    Dim helper As New ClsHelper
    ''' <summary>
    ''' IdProform is the same property that MostrarDetalleProformaDAL reads. Codigo, which the
    ''' header, detail and state methods use as the order key, goes last.
    ''' </summary>
    Public Function RegistrarOrdenCompraDAL(ByVal dt As DataTable, ByVal objen As E_OrdenCompra) As String
        Return helper.HelperMntA34("SP_REGISTRAR_ORDEN_COMPRA", dt, objen.Serie, objen.IdProv, objen.FechaEmision, objen.FormaPago, objen.IdProyec, _
                                   objen.Igv, objen.TipoMoneda, objen.ValorMoneda, objen.Estado, objen.idempleado, objen.Descuento, objen.IdProform, objen.Codigo)
    End Function
    Public Function MostrarProformaDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_PROFORMA", objen.IdProv)
    End Function
    Public Function MostrarDetalleProformaDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_DETALLE_PROFORMA", objen.IdProform)
    End Function
    Public Function MostrarOrdenCompraDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_ORDEN_COMPRA", objen.Codigo, objen.NomProveedor, objen.Opcion, objen.Fecha1, objen.Fecha2, objen.Estado)
    End Function
    Public Function RecuperarDatosProveedorDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_DATOS_PROVEEDOR", objen.IdProv)
    End Function
    Public Function RecuperarDatosProyectoDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_DATOS_PROYECTO", objen.IdProyec)
    End Function
    Public Function RecuperarDatosOCDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_DETALLE_OC", objen.Codigo)
    End Function
    Public Function RecuperarCabeceraOCDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_CABECERA_OC", objen.Codigo)
    End Function
    Public Function ActualizarOCompraDAL(ByVal objen As E_OrdenCompra) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_ESTADO_OC", objen.Codigo, objen.Estado)
    End Function
    ''' <summary>
    ''' Needs both IdProv and IdProd set on the entity.
    ''' </summary>
    Public Function RecuperarProductoActualizadoDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_PRODUCTO_ACTUALIZADO", objen.IdProv, objen.IdProd)
    End Function

    ''' <summary>
    ''' Narrows the listing by TipoFiltro and Filtro, then Linea, IdProv and Estado, in that order.
    ''' </summary>
    Public Function MostrarArticulosDAL(ByVal objen As E_OrdenCompra) As DataTable
        Return helper.HelperQry("SP_LISTAR_ARTICULO_PROVEEDOR", objen.TipoFiltro, objen.Filtro, objen.Linea, objen.IdProv, objen.Estado)
    End Function

End Class
