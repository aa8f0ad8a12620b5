' Cash registers are defined by name, PC name and MAC address, employees are assigned to them by
' shift, cash movements are recorded, and register reports are built. Register and assignment
' calls take E_Caja. The opening check, amount lookup, movement registration and closing take
' E_Caja_Movimiento, where the register is IdCaja rather than Codigo. Every call forwards values
' by position through one shared ClsHelper and returns either its DataTable or its Integer.
Imports CAPA_ENTIDAD
Public Class D_Caja

    Dim helper As New ClsHelper

    Public Function MostrarCajaDAL(ByVal objen As E_Caja) As DataTable
        ' Estado is the only filter sent when listing registers.
        Return helper.HelperQry("SPR_MOSTRAR_CAJA", objen.Estado)
    End Function
    Public Function RegistrarCajaDAL(ByVal objen As E_Caja) As Integer
        Return helper.HelperMnt("SPR_REGISTRAR_CAJA", objen.Nombre, objen.NombrePC, objen.MacPC, objen.Estado)
    End Function
    Public Function ActualizarCajaDAL(ByVal objen As E_Caja) As Integer
        Return helper.HelperMnt("SPR_ACTUALIZAR_CAJA", objen.Codigo, objen.Nombre, objen.NombrePC, objen.MacPC, objen.Estado)
    End Function
    Public Function EliminarCajaDAL(ByVal objen As E_Caja) As Integer
        ' Deletion sends Estado alongside Codigo rather than the code alone.
        Return helper.HelperMnt("SPR_ELIMINAR_CAJA", objen.Codigo, objen.Estado)
    End Function
    Public Function ListarEmpleadoCajaDAL(ByVal objen As E_Caja) As DataTable
        Return helper.HelperQry("SPR_LISTA_CAJA_EMPLEADO", objen.Codigo)
    End Function
    Public Function MostrarAsignacionDAL(ByVal objen As E_Caja) As DataTable
        Return helper.HelperQry("SPR_ASIGNACION_HISTORIAL", objen.Opcion, objen.Codigo, objen.IdEmpleado, objen.Estado)
    End Function
    Public Function RegistrarAsignacionCajaDAL(ByVal objen As E_Caja) As Integer
        ' The assignment carries both FechaRegistro and FechaEdicion when it is created.
        Return helper.HelperMnt("SPR_REGISTRO_ASIGNACION_CAJA", objen.Codigo, objen.IdEmpleado, objen.Turno, objen.FechaRegistro, objen.FechaEdicion, objen.Estado)
    End Function
    Public Function EstadoCajaEmpleadoDAL(ByVal objen As E_Caja) As Integer
        ' Targets one assignment by IdAsignacion, not by the pair of register and employee.
        Return helper.HelperMnt("SPR_ESTADO_CAJA_EMPLEADO", objen.IdAsignacion, objen.FechaEdicion, objen.Estado)
    End Function
    Public Function CajaEmpleadoActualizarDAL(ByVal objen As E_Caja) As DataTable
        ' Despite the name, this goes through HelperQry and returns a DataTable rather than an
        ' Integer.
        Return helper.HelperQry("SPR_ACTUALIZACION_CAJA_EMPLEADO", objen.IdEmpleado, objen.Codigo, objen.Estado)
    End Function
    Public Function RegistrarMovimientoCajaDAL(ByVal objen As E_Caja_Movimiento) As Integer
        Return helper.HelperMnt("SPR_REGISTRAR_CAJA_MOVIMIENTO", objen.IdEmpleado, objen.IdCaja, objen.IdCliente, objen.FechaRegistro, objen.IdOpcion, objen.Concepto, objen.NroComprobante, objen.TipoComprobante, objen.FormaPago, objen.Importe, objen.Impuesto, objen.Total, objen.Observacion, objen.Estado)
    End Function
    Public Function MostrarCaja_PcDAL(ByVal objen As E_Caja) As DataTable
        ' Finds the register assigned to a PC by its MacPC, the same value sent when a register is
        ' created or updated.
        Return helper.HelperQry("SPR_MOSTRAR_CAJA_PC_ASIGNADA", objen.MacPC)
    End Function
    Public Function Validar_Caja_EmpleadoDAL(ByVal objen As E_Caja) As DataTable
        ' Returns rows rather than a flag, so the caller decides validity from what comes back.
        Return helper.HelperQry("SPR_VALIDAR_EMPLEADO_CAJA", objen.Codigo, objen.IdEmpleado)
    End Function
    Public Function Validar_Caja_AperturaDAL(ByVal objen As E_Caja_Movimiento) As DataTable
        ' FechaRegistro, IdCaja and IdEmpleado lead the arguments here, and in that order they
        ' also open the amount lookup and the close call below.
        Return helper.HelperQry("SPR_VALIDAR_APERTURA", objen.FechaRegistro, objen.IdCaja, objen.IdEmpleado, objen.IdOpcion)
    End Function
    Public Function ObtenerMontoMovimientoDAL(ByVal objen As E_Caja_Movimiento) As DataTable
        Return helper.HelperQry("SPR_OBTENER_MONTO_MOVIMIENTO", objen.FechaRegistro, objen.IdCaja, objen.IdEmpleado, objen.IdOpcion, objen.Estado)
    End Function
    Public Function CerrarCajaEmpleadoDAL(ByVal objen As E_Caja_Movimiento) As Integer
        Return helper.HelperMnt("SPR_ESTADO_CERRAR_CAJA", objen.FechaRegistro, objen.IdCaja, objen.IdEmpleado, objen.Estado)
    End Function
    Public Function ListarReporteCajaDiarioDAL(ByVal objen As E_Caja) As DataTable
        ' FechaRegistro and FechaEdicion serve as the report's two dates here.
        Return helper.HelperQry("SPR_REPORTE_CAJA_DIARIO", objen.FechaRegistro, objen.FechaEdicion, objen.IdEmpleado, objen.Codigo, objen.Opcion)
    End Function
    Public Function ReporteCaja_X_EmpleadoDAL(ByVal objen As E_Caja) As DataTable
        Return helper.HelperQry("SPR_CAJA_X_EMPLEADO", objen.Opcion, objen.IdEmpleado)
    End Function
End Class
