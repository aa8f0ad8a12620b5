' Data access for remission guides. Registration passes the detail DataTable and the header fields
' to a dedicated helper method and returns its String result. Lookups and the state change go
' through HelperQry and HelperMnt. NroGuia is the key for selecting a guide and for selecting its
' detail.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_GuiaRemision

    Private Helper As New ClsHelper

    Public Function Datos_Registrar_GuiaRemision(ByVal DetalleGuiaRemision As DataTable, ByVal Entidad As E_GuiaRemision) As String

        Return Helper.HelperRegitrarGuia("SP_REGISTRAR_GUIA_REMISION", DetalleGuiaRemision, Entidad.NroSerie, Entidad.IdCliente, Entidad.FechaTraslado,
                                    Entidad.PuntoPartida, Entidad.PuntoLlegada, Entidad.IdEmpleado)

    End Function
    Public Function Datos_Consultar_Guia_Remision_Cliente(ByVal Entidad As E_GuiaRemision) As DataTable

        Return Helper.HelperQry("SP_CONSULAR_GUIA_REMISION_CLIENTE", Entidad.Opcion, Entidad.IdCliente, Entidad.NroGuia, Entidad.FechaEmision, Entidad.FechaTraslado)

    End Function

    ''' <summary>
    ''' Despite the method name, this calls the state-editing procedure with NroGuia and Estado, so
    ''' the effect depends on the Estado value the caller sets.
    ''' </summary>
    Public Function Datos_Eliminar_Guia_Remision_Cliente(ByVal Entidad As E_GuiaRemision) As Integer

        Return Helper.HelperMnt("SP_EDITAR_GUIA_REMISION_ESTADO", Entidad.NroGuia, Entidad.Estado)

    End Function

    Public Function Datos_Mostrar_Guia_Remision_Cliente(ByVal Entidad As E_GuiaRemision) As DataTable

        Return Helper.HelperQry("SP_MOSTRAR_SELECCION_GUIA_REMISION", Entidad.NroGuia)

    End Function

    Public Function Datos_Mostrar_Detalle_Guia_Remision_Cliente(ByVal Entidad As E_GuiaRemision) As DataTable

        Return Helper.HelperQry("SP_MOSTRAR_SELECCION_DETALLE_GUIA_REMISION", Entidad.NroGuia)

    End Function

End Class
