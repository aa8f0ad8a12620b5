' Fetches unit-of-measure rows by calling a parameterless procedure through the helper's query
' method.
Imports System.Data
Imports System.Data.SqlClient
Imports CAPA_ENTIDAD
Public Class D_UNIDAD
    Dim helper As New ClsHelper
    Public Function MostrarUnidadDAL() As DataTable
        Return helper.HelperQry("SPR_UNIDAD_MEDIDA_LISTAR")
    End Function
End Class
