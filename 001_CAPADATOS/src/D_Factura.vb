' Invoice data access, where each method passes a stored procedure name and the E_Factura
' properties it needs to a shared ClsHelper, then returns the helper's result as it comes back.
' Registration sends the detail DataTable with the header values and returns a String. Queries
' return DataTables.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Factura
    Dim helper As New ClsHelper
    Public Function RegistrarFacturaDAL(ByVal dt As DataTable, ByVal objen As E_Factura) As String
        Return helper.HelperMntA35("SP_REGISTRAR_FACTURA", dt, objen.Serie, objen.IdCliente, objen.IdEmpleado, objen.FechaEmision, objen.NroGuia, objen.Igv,
                                   objen.TipoMoneda, objen.ValorMoneda, objen.Estado, objen.Codigo)
    End Function

    Public Function MostrarFacturaDAL(ByVal objen As E_Factura) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_FACTURA", objen.Codigo, objen.NombreCliente, objen.Opcion, objen.Fecha1, objen.Fecha2, objen.Estado)
    End Function

    Public Function RecuperarDetalleFacturaDAL(ByVal objen As E_Factura) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_DETALLE_FACTURA", objen.Codigo)
    End Function

    ''' <summary>
    ''' Sends Codigo, Estado and Filtro in that order, and the Integer comes straight from
    ''' HelperMnt.
    ''' </summary>
    Public Function ActualizarEstadoFactDAL(ByVal objen As E_Factura) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_ESTADO_FACT", objen.Codigo, objen.Estado, objen.Filtro)
    End Function
End Class
