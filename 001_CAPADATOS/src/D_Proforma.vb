' Proforma data access for both customer and provider proformas. The two registration paths pass a
' detail DataTable with header values to separate helper methods and return a String. The provider
' path uses IdProveedor instead of IdCliente and adds ValorDescuento and ValorIgv. The customer
' query uses Opcion and several filters, while the selection queries and the state change are
' keyed by NroProforma.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Proforma

    Private Helper As New ClsHelper

    Public Function Datos_Registrar_Proforma(ByVal DetalleProforma As DataTable, ByVal Entidad As E_Proforma) As String

        ' NroProforma is sent with the header here, and it is the same property the selection
        ' queries use as their key.
        Return Helper.HelperMntRegistrarProforma("SP_REGISTRAR_PROFORMA", DetalleProforma, Entidad.NroProforma, Entidad.NroSerie, Entidad.IdCliente, Entidad.IdEmpleado,
                                                 Entidad.FormaPago, Entidad.FechaVenc, Entidad.Destino, Entidad.IdEjecutivo, Entidad.IdRevisado,
                                                 Entidad.TipoMoneda, Entidad.ValorMoneda)

    End Function

    Public Function Datos_Registrar_Proforma_Proveedor(ByVal DetalleProforma As DataTable, ByVal Entidad As E_Proforma) As String

        Return Helper.HelperMntRegistrarProformaProveedor("SP_REGISTRAR_PROFORMA_PROVEEDOR", DetalleProforma, Entidad.NroProforma, Entidad.NroSerie, Entidad.IdProveedor, Entidad.IdEmpleado, Entidad.FormaPago, Entidad.FechaVenc, Entidad.Destino, Entidad.IdEjecutivo, Entidad.IdRevisado, Entidad.TipoMoneda, Entidad.ValorMoneda, Entidad.ValorDescuento, Entidad.ValorIgv)

    End Function

    Public Function Datos_Consultar_Proforma_Cliente(ByVal Entidad As E_Proforma) As DataTable

        Return Helper.HelperQry("SP_CONSULAR_PROFORMA_CLIENTE", Entidad.Opcion, Entidad.IdCliente, Entidad.NroProforma, Entidad.FechaEmision, Entidad.FechaVenc)

    End Function

    ''' <summary>
    ''' Named as a delete, but it calls the state-editing procedure with NroProforma and Estado, so
    ''' the outcome depends on the Estado the caller sets.
    ''' </summary>
    Public Function Datos_Eliminar_Proforma_Cliente(ByVal Entidad As E_Proforma) As Integer

        Return Helper.HelperMnt("SP_EDITAR_PROFORMA_ESTADO", Entidad.NroProforma, Entidad.Estado)

    End Function

    Public Function Datos_Mostrar_Seleccion_Proforma_Cliente(ByVal Entidad As E_Proforma) As DataTable

        Return Helper.HelperQry("SP_MOSTRAR_SELECCION_PROFORMA_CLIENTE", Entidad.NroProforma)

    End Function

    Public Function Datos_Mostrar_Seleccion_Detalle_Proforma_Cliente(ByVal Entidad As E_Proforma) As DataTable

        Return Helper.HelperQry("SP_MOSTRAR_SELECCION_DETALLE_PROFORMA_CLIENTE", Entidad.NroProforma)

    End Function

End Class
