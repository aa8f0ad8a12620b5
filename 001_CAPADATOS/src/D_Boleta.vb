' Sales receipts are registered with their detail lines, looked up, changed in state, and fed into
' date-range sales reports, all by passing E_Boleta properties by position to a shared ClsHelper.
' Only registration sends a DataTable. Every report takes just Fecha1 and Fecha2 from the entity
' and ignores its other fields.
Imports System.Data.SqlClient
Imports CAPA_ENTIDAD
Public Class D_Boleta
    Dim helper As New ClsHelper

    ''' <summary>
    ''' dt carries the detail rows alongside the header fields from objen. This is the one write
    ''' here that returns a String, through HelperMntA36, instead of an Integer.
    ''' </summary>
    Public Function RegistrarBoletaDAL(ByVal dt As DataTable, ByVal objen As E_Boleta) As String
        Return helper.HelperMntA36("SP_REGISTRAR_BOLETA", dt, objen.Serie, objen.IdCliente, objen.IdEmpleado, objen.FechaEmision, objen.NroGuia, objen.Igv, objen.TipoMoneda, objen.ValorMoneda, objen.Estado, objen.Codigo)
    End Function
    Public Function MostrarBoletaDAL(ByVal objen As E_Boleta) As DataTable
        ' Sends every search input at once (code, client name, Opcion, date range and state) and
        ' leaves the choice among them to the called routine.
        Return helper.HelperQry("SP_MOSTRAR_BOLETA", objen.Codigo, objen.NombreCliente, objen.Opcion, objen.Fecha1, objen.Fecha2, objen.Estado)
    End Function
    Public Function RecuperarDetalleBoletaDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SP_RECUPERAR_DETALLE_BOLETA", objen.Codigo)
    End Function
    Public Function ActualizarEstadoBoletaDAL(ByVal objen As E_Boleta) As Integer
        ' Besides Codigo and Estado, Filtro is passed as a third value.
        Return helper.HelperMnt("SP_ACTUALIZAR_ESTADO_BOL", objen.Codigo, objen.Estado, objen.Filtro)
    End Function
    Public Function MostrarBoletaFacturaDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_VENTA_CONSULTAR", objen.Fecha1, objen.Fecha2)
    End Function
    ''' <summary>
    ''' The historical and summary variants below use the same two dates, so a caller can build both
    ''' views from one E_Boleta.
    ''' </summary>
    Public Function REPORTE_VENTAS_X_CLIENTE_HISTORICODAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_VENTAS_X_CLIENTE_HISTORICO", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_VENTAS_X_CLIENTE_RESUMENDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_VENTAS_X_CLIENTE_RESUMEN", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_VENTAS_X_EMPLEADO_HISTORICODAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_VENTAS_X_EMPLEADO_HISTORICO", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_VENTAS_X_EMPLEADO_RESUMENDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_VENTAS_X_EMPLEADO_RESUMEN", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_GASTOS_EMPLEADOSDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_GASTOS_EMPLEADOS", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_RANKING_VISITAS_CLIENTEDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_RANKING_VISITAS_CLIENTE", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_GRAFICO_VISITASDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_GRAFICO_VISITAS_DIA", objen.Fecha1, objen.Fecha2)
    End Function
    Public Function REPORTE_GRAFICO_IMPORTEDAL(ByVal objen As E_Boleta) As DataTable
        Return helper.HelperQry("SPR_GRAFICO_IMPORTE_X_DIA", objen.Fecha1, objen.Fecha2)
    End Function
End Class
