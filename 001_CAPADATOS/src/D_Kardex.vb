' Kardex data access, where header movements, their detail lines, listings and the purchase and
' sales reports each map to one stored procedure through ClsHelper. Writes return HelperMnt's
' Integer. Reads return DataTables filtered by the KardexFecha1–KardexFecha2 range or by a guide
' number.
Imports System.Data.SqlClient
Imports CAPA_ENTIDAD
Public Class D_Kardex
    Dim helper As New ClsHelper
    Public Function USP_REGISTRAR_KARDEX_DA(obje As E_Kardex) As Integer
        Return helper.HelperMnt("USP_REGISTRAR_KARDEX", obje.Opcion, obje.Descripcion, obje.idEmpleado, obje.Documento, obje.NroDocumento, _
                                obje.Fecha, obje.DescEnt, obje.NroOrden, obje.MotivoS, obje.ObservacionS, obje.NroReq, obje.IdProveedor)
    End Function

    ''' <summary>
    ''' Sends the same twelve values as USP_REGISTRAR_KARDEX_DA, in the same order, to the return
    ''' procedure, with a fixed 0 appended as a thirteenth argument.
    ''' </summary>
    Public Function USP_REGISTRAR_KARDEX_DA2(obje As E_Kardex) As Integer
        Return helper.HelperMnt("USP_REGISTRAR_KARDEX_DEVOLUCION", obje.Opcion, obje.Descripcion, obje.idEmpleado, obje.Documento, obje.NroDocumento, _
                                obje.Fecha, obje.DescEnt, obje.NroOrden, obje.MotivoS, obje.ObservacionS, obje.NroReq, obje.IdProveedor, 0)
    End Function

    ''' <summary>
    ''' Sends one detail line per call, with OpcionDetalle first, then article, quantity, balance,
    ''' both prices and expiry date.
    ''' </summary>
    Public Function USP_DETALLE_REGISTRAR_KARDEX_DA(obje As E_Kardex) As Integer
        Return helper.HelperMnt("USP_DETALLE_REGISTRAR_KARDEX", obje.OpcionDetalle, obje.idArticulo, obje.Cantidad, obje.Saldo, obje.precio, obje.precioVenta, obje.FechaVenc)
    End Function

    Public Function USP_KARDEX_LISTAR_DA(obje As E_Kardex) As DataTable
        Return helper.HelperQry("USP_KARDEX_LISTAR", obje.KardexFecha1, obje.KardexFecha2)
    End Function

    Public Function USP_REPORTE_REGISTRO_VENTA_DA(obje As E_Kardex) As DataTable
        Return helper.HelperQry("SPR_REPORTE_REGISTRO_VENTA", obje.KardexFecha1, obje.KardexFecha2)
    End Function
    Public Function USP_REPORTE_REGISTRO_COMPRA_DA(obje As E_Kardex) As DataTable
        Return helper.HelperQry("SPR_REPORTE_REGISTRO_COMPRA", obje.KardexFecha1, obje.KardexFecha2)
    End Function
    Public Function USP_GUIA_ENTRADA_DETALLE_DA(obje As E_Kardex) As DataTable
        Return helper.HelperQry("SPR_GUIA_ENTRADA_DETALLE", obje.Nro_guiaE)
    End Function
End Class
