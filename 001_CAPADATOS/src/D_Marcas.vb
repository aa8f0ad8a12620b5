' Brand maintenance that follows the same pattern as the article-line class. Listing uses the same
' filter triple, and there is a Descripcion/Estado registration, a Codigo-first update and a
' Codigo/Estado state change. Each method is one stored procedure call through ClsHelper.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Marcas
    Dim helper As New ClsHelper
    Public Function MostrarMarcasDAL(ByVal objen As E_Marcas) As DataTable
        Return helper.HelperQry("SP_MOSTRAR_MARCAS", objen.TipoFiltro, objen.Filtro, objen.Estado)
    End Function
    Public Function RegistrarMarcaDAL(ByVal objen As E_Marcas) As Integer
        Return helper.HelperMnt("SP_REGISTRAR_MARCAS", objen.Descripcion, objen.Estado)
    End Function
    Public Function ActualizarMarcaDAL(ByVal objen As E_Marcas) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_MARCAS", objen.Codigo, objen.Descripcion, objen.Estado)
    End Function
    Public Function CambiarEstadoDAL(ByVal objen As E_Marcas) As Integer
        Return helper.HelperMnt("SP_CAMBIARESTADO_MARCAS", objen.Codigo, objen.Estado)
    End Function
End Class
