''' <summary>
''' Groups the user, machine, company and software-version procedures behind one ClsHelper instance
''' held by the class. Reads go through HelperQry and return a DataTable, while registrations go
''' through HelperMnt and return an Integer. Arguments are positional object arrays built from
''' E_Usuario fields or from a plain string.
''' </summary>
Public Class D_Usuario
    Dim Helper As New ClsHelper
    Public Function Datos_Listar_Usuario(ByVal Entidad As CAPA_ENTIDAD.E_Usuario) As DataTable
        ' Sends both the username and the password, whereas the validation call below sends only
        ' the username.
        Return Helper.HelperQry("SPR_USUARIO", New Object() {Entidad.Usuario, Entidad.Contraseña})
    End Function
    Public Function Datos_Validar_Usuario(ByVal Entidad As CAPA_ENTIDAD.E_Usuario) As DataTable
        Return Helper.HelperQry("SPR_VALIDAR_USUARIO", New Object() {Entidad.Usuario})
    End Function
    Public Function Datos_VALIDAR_MAQUINA(DireccionFisica As String) As DataTable
        Return Helper.HelperQry("SPR_VALIDAR_MAQUINA", New Object() {DireccionFisica})
    End Function
    Public Function Datos_REGISTRAR_MAQUINA(objen As CAPA_ENTIDAD.E_Usuario) As Integer
        ' DireccionFisica is sent first here and is the single argument Datos_VALIDAR_MAQUINA
        ' passes.
        Return Helper.HelperMnt("SPR_REGISTRAR_MAQUINA", New Object() {objen.DireccionFisica, objen.UsuarioPc, objen.Hostname})
    End Function
    Public Function Datos_EMPRESA_REGISTRAR(objen As CAPA_ENTIDAD.E_Usuario) As Integer
        ' The seven company fields go in this fixed order, from NomComercial through Estado.
        Return Helper.HelperMnt("SPR_EMPRESA_REGISTRAR", New Object() {objen.NomComercial, _
                                                                       objen.RazonSocial, _
                                                                       objen.Ruc, _
                                                                       objen.Tel, _
                                                                       objen.Direccion, _
                                                                       objen.Ruta, _
                                                                       objen.Estado})
    End Function
    Public Function Datos_EMPRESA_LISTAR() As DataTable
        Return Helper.HelperQry("SPR_EMPRESA_LISTAR")
    End Function
    Public Function Datos_VERSION_SOFTWARE() As DataTable
        Return Helper.HelperQry("SPR_VERSION_SOFTWARE")
    End Function
End Class
