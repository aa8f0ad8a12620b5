' Registers a subcategory under idLinea through HelperMntOutput, with opcion first, and returns
' its Integer result.
Imports CAPA_ENTIDAD
Imports System.Data.SqlClient
Public Class D_Subcategoria
    Dim helper As New ClsHelper

    Public Function RegistrarSubCategoriaDAL(ByVal objen As E_Subcategoria) As Integer
        Return helper.HelperMntOutput("SPR_REGISTRAR_SUBCATEGORIA", objen.opcion, objen.Descripcion, objen.idLinea, objen.estado)
    End Function

End Class
