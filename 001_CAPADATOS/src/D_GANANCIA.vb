' Fetches the product profit report by passing opcion and the fecha1–fecha2 range to a stored
' procedure.
Imports CAPA_ENTIDAD
Public Class D_GANANCIA
    Dim helper As New ClsHelper

    Public Function MostrarArticulosGananciaDAL(ByVal objen As E_GANANCIA) As DataTable
        Return helper.HelperQry("SPR_REPORTE_GANANCIA_PRODUCTO", objen.opcion, objen.fecha1, objen.fecha2)
    End Function
End Class
