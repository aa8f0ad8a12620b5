' Project data access covering a listing by filter text, date range and Estado, registration and
' update of the full project record, a state change, and the proformas for a CodigoCliente. Update
' sends the same fields as registration, with Codigo inserted after CodigoCliente.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Proyecto
    Dim helper As New ClsHelper
    Public Function MostrarProyectosDAL(ByVal objen As E_Proyecto) As DataTable
        Return helper.HelperQry("SP_LISTAR_PROYECTO", objen.TipoFiltro, objen.Filtro, objen.Opcion, objen.Fecha1, objen.Fecha2, objen.Estado)
    End Function
    Public Function RegistrarProyectoDAL(ByVal objen As E_Proyecto) As Integer
        Return helper.HelperMnt("SP_REGISTRAR_PROYECTO", objen.CodigoCliente, objen.Nombre, objen.Descripcion, objen.TipoMoneda, _
                                objen.FechaInicio, objen.FechaFinal, objen.Zona, objen.Importe, objen.Proforma, objen.Estado)
    End Function
    ''' <summary>
    ''' Keep Codigo in second position, since every other value follows the registration order.
    ''' </summary>
    Public Function ActualizarProyectoDAL(ByVal objen As E_Proyecto) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_PROYECTO", objen.CodigoCliente, objen.Codigo, objen.Nombre, objen.Descripcion, objen.TipoMoneda, _
                                objen.FechaInicio, objen.FechaFinal, objen.Zona, objen.Importe, objen.Proforma, objen.Estado)
    End Function
    Public Function CambiarEstadoProyectoDAL(ByVal objen As E_Proyecto) As Integer
        Return helper.HelperMnt("SP_CAMBIARESTADO_PROYECTO", objen.Codigo, objen.Estado)
    End Function
    ''' <summary>
    ''' Keyed by CodigoCliente, not by the project Codigo.
    ''' </summary>
    Public Function MostrarProformaProyectosDAL(ByVal objen As E_Proyecto) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_PROFORMA_PROYECTO", objen.CodigoCliente)
    End Function
End Class
