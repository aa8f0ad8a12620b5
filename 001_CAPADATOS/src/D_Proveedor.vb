' Provider data access covering the provider record, its contacts and bank accounts, per-article
' prices and proformas, and purchase reports. Registration of the provider itself goes through
' HelperMntOutput, while the contact, account and price writes use HelperMnt. Edits send Opcion
' first and put the identifying keys last, while contact and account registrations put IdProveedor
' first. As a result, argument positions differ between related procedures.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Proveedor

    Private Helper As New ClsHelper

    Public Function Datos_Listar_Proveedor(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_LISTAR_PROVEEDOR", Entidad.Opcion, Entidad.Cadena, Entidad.Estado)

    End Function

    Public Function Datos_Listar_Proveedor_Contactos(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_LISTAR_CONTACTOS", Entidad.IdProveedor)

    End Function

    Public Function Datos_Listar_Proveedor_Cuentas(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_LISTAR_CUENTAS", Entidad.IdProveedor)

    End Function

    ''' <summary>
    ''' IdProveedor goes last to HelperMntOutput, after the five descriptive fields. The contact and
    ''' account registrations below read IdProveedor from the entity, so it must be set before they
    ''' run.
    ''' </summary>
    Public Function Datos_Registrar_Proveedor(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMntOutput("SP_REGISTRAR_PROVEEDOR", Entidad.Nombre, Entidad.RazonSocial, Entidad.Ruc, Entidad.Direccion, Entidad.NroTelefonoGeneral, Entidad.IdProveedor)

    End Function

    ''' <summary>
    ''' Sends IdProveedor and IdTelefono first to identify the contact row, then the contact details
    ''' and Prioridad.
    ''' </summary>
    Public Function Datos_Registrar_Proveedor_contactos(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_REGISTRAR_PROVEEDOR_CONTACTOS", Entidad.IdProveedor, Entidad.IdTelefono, Entidad.Contacto, Entidad.Email, Entidad.Telefono, Entidad.Celular, Entidad.Prioridad)

    End Function

    Public Function Datos_Registrar_Proveedor_cuentas(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_REGISTRAR_PROVEEDOR_CUENTAS", Entidad.IdProveedor, Entidad.IdBanco, Entidad.TipoCuenta, Entidad.NroCuenta)

    End Function

    ''' <summary>
    ''' Opcion comes first and IdProveedor last, the opposite of where registration places
    ''' IdProveedor.
    ''' </summary>
    Public Function Datos_Editar_Proveedor(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_EDITAR_PROVEEDOR", Entidad.Opcion, Entidad.Nombre, Entidad.RazonSocial, Entidad.Ruc, Entidad.Direccion, Entidad.NroTelefonoGeneral, Entidad.IdProveedor)

    End Function

    ''' <summary>
    ''' Places IdProveedor then IdTelefono at the end, after the contact fields, whereas
    ''' registration puts them at the start.
    ''' </summary>
    Public Function Datos_Editar_Proveedor_contactos(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_EDITAR_PROVEEDOR_CONTACTOS", Entidad.Opcion, Entidad.Contacto, Entidad.Email, Entidad.Telefono, Entidad.Celular, Entidad.Prioridad, Entidad.IdProveedor, Entidad.IdTelefono)

    End Function

    ''' <summary>
    ''' NroCuenta comes before IdProveedor, IdBanco and TipoCuenta here, unlike registration, where
    ''' it comes last.
    ''' </summary>
    Public Function Datos_Editar_Proveedor_cuentas(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_EDITAR_PROVEEDOR_CUENTAS", Entidad.Opcion, Entidad.NroCuenta, Entidad.IdProveedor, Entidad.IdBanco, Entidad.TipoCuenta)

    End Function

    Public Function Datos_Consular_Proveedor_precios(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_CONSULTAR_PRECIO_PROVEEDOR", Entidad.IdArticulo)

    End Function

    Public Function Datos_Consular_Proforma_Proveedor(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_CONSULTAR_PROFORMA_PROVEEDOR", Entidad.Opcion, Entidad.IdProveedor, Entidad.NroProforma)

    End Function

    ''' <summary>
    ''' Both NroProforma and IdProveedor must be set, and they are sent in that order.
    ''' </summary>
    Public Function Datos_Consular_Detalle_Proforma_Proveedor(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SP_CONSULTAR_DETALLE_PRECIO_PROVEEDOR", Entidad.NroProforma, Entidad.IdProveedor)

    End Function

    ''' <summary>
    ''' Keyed by IdProveedor, IdArticulo and NroProforma. PrecioVenta comes before PrecioCompra, as
    ''' in Datos_Registrar_Proveedor_Producto.
    ''' </summary>
    Public Function Datos_Editar_Proveedor_Precio_producto(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_ACTUALIZAR_PRECIOS_PROVEEDOR_PRODUCTOS", Entidad.IdProveedor, Entidad.IdArticulo, Entidad.NroProforma, Entidad.PrecioVenta, Entidad.PrecioCompra)

    End Function

    Public Function Datos_Registrar_Proveedor_Producto(ByVal Entidad As E_Proveedor) As Integer

        Return Helper.HelperMnt("SP_REGISTRAR_PROVEEDOR_PRODUCTO", Entidad.IdProveedor, Entidad.IdArticulo, Entidad.PrecioVenta, Entidad.PrecioCompra, Entidad.Fecha_reg,
                                Entidad.Fecha_act, Entidad.Tipo_Moneda, Entidad.Estado)

    End Function

    ''' <summary>
    ''' Takes the FechaInicial–FechaFinal range, and the detail report below takes the same pair.
    ''' </summary>
    Public Function DATOS_REPORTE_PROVEEDOR_COMPRAS(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SPR_REPORTE_PROVEEDOR_COMPRAS", Entidad.FechaInicial, Entidad.FechaFinal)

    End Function

    Public Function DATOS_REPORTE_PROVEEDOR_DETALLE_COMPRAS(ByVal Entidad As E_Proveedor) As DataTable

        Return Helper.HelperQry("SPR_REPORTE_PROVEEDOR_DETALLE_COMPRAS", Entidad.FechaInicial, Entidad.FechaFinal)

    End Function

End Class
