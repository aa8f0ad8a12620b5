' Each method sends an exchange-rate procedure name and an ordered array of E_TipoCambio fields to
' one shared ClsHelper; queries return a DataTable and writes return an Integer.
Imports System.Data
Imports System.Data.SqlClient
Imports CAPA_ENTIDAD
Public Class D_TipoCambio
    Dim Helper As New ClsHelper
    Public Function Datos_Listar_TipoCambio(ByVal Entidad As E_TipoCambio) As DataTable
        Return Helper.HelperQry("SP_LISTAR_TIPOCAMBIO", New Object() {Entidad.idMoneda, Entidad.estado, Entidad.fecha1, Entidad.fecha2})
    End Function
    Public Function Datos_Editar_TipoCambio(ByVal Entidad As E_TipoCambio) As Integer
        ' Edit passes fecha1 before estado, the reverse of the listing call, so keep this order
        ' when changing it.
        Return Helper.HelperMnt("SP_EDITAR_TIPOCAMBIO", New Object() {Entidad.idMoneda, Entidad.fecha1, Entidad.estado})
    End Function
    Public Function Datos_Registrar_TipoCambio(ByVal Entidad As E_TipoCambio) As Integer
        Return Helper.HelperMnt("SP_REGISTRAR_TIPOCAMBIO", New Object() {Entidad.idMoneda, Entidad.fecha1, Entidad.signo, Entidad.valorVenta, Entidad.valorCompra})
    End Function
    Public Function Datos_Consultar_TipoCambio() As DataTable
        Return Helper.HelperQry("SP_TIPOCAMBIO_ACTUAL")
    End Function

End Class
