' Employees are listed, registered, updated and switched in state, and a sales-by-seller report is
' run, all through a shared ClsHelper that receives E_Empleado properties by position.
Imports CAPA_ENTIDAD
Public Class D_Empleado
    Private helper As New ClsHelper

    Public Function MostrarEmpledoDAL(ByVal objen As E_Empleado) As DataTable
        Return helper.HelperQry("SP_LISTAR_EMPLEADO", objen.TipoFiltro, objen.Filtro, objen.Estado)
    End Function
    Public Function ListarCargoDAL() As DataTable
        Return helper.HelperQry("SP_LISTAR_CARGO")
    End Function
    Public Function RegistrarEmpleadoDAL(ByVal objen As E_Empleado) As Integer
        ' IIf turns an empty Usuario or Password into DBNull.Value, so an employee can be stored
        ' without login data. VB's string equality treats Nothing as "", so a Nothing value is
        ' sent as DBNull as well.
        Return helper.HelperMnt("SP_REGISTRAR_EMPLEADO", objen.Nombre, objen.Apellidos, objen.NroDoc, objen.Direccion, objen.Telefono, objen.Celular, objen.Email, objen.Estado, objen.Cargo, IIf(objen.Usuario = "", DBNull.Value, objen.Usuario), IIf(objen.Password = "", DBNull.Value, objen.Password))
    End Function
    Public Function ActualizarEmpleadoDAL(ByVal objen As E_Empleado) As Integer
        ' Applies the same empty-to-DBNull rule as registration, with Codigo placed first to pick
        ' the row.
        Return helper.HelperMnt("SP_ACTUALIZAR_EMPLEADO", objen.Codigo, objen.Nombre, objen.Apellidos, objen.NroDoc, objen.Direccion, objen.Telefono, objen.Celular, objen.Email, objen.Estado, objen.Cargo, IIf(objen.Usuario = "", DBNull.Value, objen.Usuario), IIf(objen.Password = "", DBNull.Value, objen.Password))
    End Function
    Public Function CambiarEstadoEmpleadoDAL(ByVal objen As E_Empleado) As Integer
        Return helper.HelperMnt("SP_CAMBIARESTADO_EMPLEADO", objen.Codigo, objen.Estado)
    End Function

    Public Function DATOS_REPORTE_VENTAS_VENDEDOR(ByVal objen As E_Empleado) As DataTable
        ' Uses FechaInicial and FechaFinal, not the Fecha1 and Fecha2 pair used by the other
        ' entities.
        Return helper.HelperQry("SPR_REPORTE_VENTAS_VENDEDOR", objen.FechaInicial, objen.FechaFinal)
    End Function
End Class
