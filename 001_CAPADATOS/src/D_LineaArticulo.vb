' Article line maintenance. Listing filters by TipoFiltro, Filtro and Estado, and registration
' sends Descripcion and Estado. Updating puts Codigo in front of those two, and the state change
' sends only Codigo and Estado. Each call returns the helper's result as it comes back.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_LineaArticulo
    Dim helper As New ClsHelper
    Public Function MostrarLineaArticuloDAL(ByVal objen As E_LineaArticulo) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_LINEA_ARTICULO", objen.TipoFiltro, objen.Filtro, objen.Estado)
    End Function
    Public Function RegistrarLineaArticuloDAL(ByVal objen As E_LineaArticulo) As Integer
        Return helper.HelperMnt("SP_REGISTRAR_LINEA_ARTICULO", objen.Descripcion, objen.Estado)
    End Function
    Public Function ActualizarLineaArticuloDAL(ByVal objen As E_LineaArticulo) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_LINEA_ARTICULO", objen.Codigo, objen.Descripcion, objen.Estado)
    End Function
    ''' <summary>
    ''' Only Codigo and Estado are sent here, so Descripcion is not changed through this call.
    ''' </summary>
    Public Function CambiarEstadoDAL(ByVal objen As E_LineaArticulo) As Integer
        Return helper.HelperMnt("SP_CAMBIARESTADO_LINEA_ARTICULO", objen.Codigo, objen.Estado)
    End Function
End Class
