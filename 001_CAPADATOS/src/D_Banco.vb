' Lists banks through a single argument-free query on ClsHelper.
Imports CAPA_ENTIDAD
Public Class D_Banco
    Dim Helper As New ClsHelper


    Public Function Datos_Listar_Bancos() As DataTable
        Return Helper.HelperQry("SP_LISTAR_BANCO")
    End Function
End Class
