Imports CAPA_ENTIDAD
''' <summary>
''' Maps E_Cliente fields onto stored-procedure calls for clients and their bank accounts, with one
''' method for each procedure name. Listings go through the shared helper's HelperQry and come back
''' as a DataTable. Changes go through HelperMnt, or HelperMntOutput for the client insert, and come
''' back as an Integer. Fields are passed by position, so each argument list must keep the order its
''' procedure expects.
''' </summary>
Public Class D_Cliente

    ''' <summary>
    ''' One helper instance per D_Cliente object serves every call below.
    ''' </summary>
    Private helper As New ClsHelper

    ''' <summary>
    ''' Sends the filter type, filter text and status, in that order; other E_Cliente fields are not
    ''' read.
    ''' </summary>
    Public Function MostrarClientesDAL(ByVal objen As E_Cliente) As DataTable
        Return helper.HelperQry("SP_LISTAR_CLIENTE", objen.TipoFiltro, objen.Filtro, objen.Estado)
    End Function
    Public Function RegistrarClientesDAL(ByVal objen As E_Cliente) As Integer
        ' Codigo goes last here but first in the update, so the two argument lists cannot be
        ' swapped.
        Return helper.HelperMntOutput("SP_REGISTRAR_CLIENTE", objen.TipoDoc, objen.NroDoc, objen.Nombre, objen.Direccion, objen.Represen, objen.Telefono, objen.Celular, objen.Email, objen.Estado, objen.Codigo)
    End Function
    Public Function ActualizarClientesDAL(ByVal objen As E_Cliente) As Integer
        Return helper.HelperMnt("SP_ACTUALIZAR_CLIENTE", objen.Codigo, objen.TipoDoc, objen.NroDoc, objen.Nombre, objen.Direccion, objen.Represen, objen.Telefono, objen.Celular, objen.Email, objen.Estado)
    End Function
    Public Function ListarTipoDocDAL() As DataTable
        Return helper.HelperQry("SP_LISTAR_TIPODOC")
    End Function
    ''' <summary>
    ''' Only Codigo and Estado are read, so the rest of the entity may be left unset.
    ''' </summary>
    Public Function CambiarEstadoDAL(ByVal objen As E_Cliente) As Integer
        Return helper.HelperMnt("SP_CAMBIARESTADO_CLIENTE", objen.Codigo, objen.Estado)
    End Function
    Public Function RegistrarNroCuentaClienteDAL(ByVal objen As E_Cliente) As Integer
        ' Unlike Registrar_Cliente_cuentasDAL, this call also sends Estado.
        Return helper.HelperMnt("SP_REGISTRAR_NROCUENTA_CLIENTE", objen.Codigo, objen.CodigoBanco, objen.TipoCuenta, objen.NroCuenta, objen.Estado)
    End Function

    ''' <summary>
    ''' Lists the accounts of the single client named by Codigo.
    ''' </summary>
    Public Function MostrarCuentasClientesDAL(ByVal objen As E_Cliente) As DataTable
        Return helper.HelperQry("SP_LISTAR_CUENTAS_CLIENTES", objen.Codigo)
    End Function

    Public Function Registrar_Cliente_cuentasDAL(ByVal Entidad As E_Cliente) As Integer
        Return helper.HelperMnt("SP_REGISTRAR_CLIENTE_CUENTAS", Entidad.Codigo, Entidad.CodigoBanco, Entidad.TipoCuenta, Entidad.NroCuenta)
    End Function
    Public Function Datos_Editar_Cliente_cuentasDAL(ByVal Entidad As E_Cliente) As Integer
        ' Opcion comes first and NroCuenta precedes Codigo, an order different from the register
        ' call.
        Return helper.HelperMnt("SP_EDITAR_CLIENTE_CUENTAS", Entidad.Opcion, Entidad.NroCuenta, Entidad.Codigo, Entidad.CodigoBanco, Entidad.TipoCuenta)
    End Function

End Class
