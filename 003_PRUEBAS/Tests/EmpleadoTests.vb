''' <summary>
''' Checks the employee and user data layers: registration with and without a login, lookups by name
''' and by document, a charge change and deactivation, then login by user and password and
''' validation by user alone. A last test covers machine registration by a MAC-like value, company
''' registration and the software version row. Names, documents and logins come from Unico so reruns
''' don't collide with rows from earlier runs.
''' </summary>
Public Class EmpleadoTests
    Private ReadOnly datos As New D_Empleado

    <Fact>
    Public Sub RegistraListaActualizaYCambiaEstado()
        ' Usuario comes from Unico so the login is new on every run.
        Dim usuario As String = Unico("u")
        Dim empleado As New E_Empleado With {.Nombre = "Rosa", .Apellidos = "Quispe Mamani", .NroDoc = Unico("7"), .Direccion = "Jr. Puno 12",
            .Telefono = "", .Celular = "955111222", .Email = "rosa@correo.pe", .Estado = 1, .Cargo = 2, .Usuario = usuario, .Password = "clave1"}
        Assert.Equal(1, datos.RegistrarEmpleadoDAL(empleado))
        ' Second employee with blank login fields; the test expects its Usuario to come back as
        ' DBNull, not as text.
        Dim sinLogin As New E_Empleado With {.Nombre = "Pedro", .Apellidos = "Sin Usuario", .NroDoc = Unico("8"), .Estado = 1, .Cargo = 4, .Usuario = "", .Password = ""}
        Assert.Equal(1, datos.RegistrarEmpleadoDAL(sinLogin))
        Assert.Equal(DBNull.Value, datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 2, .Filtro = sinLogin.NroDoc, .Estado = 1}).Rows(0)("Usuario"))

        ' TipoFiltro 1 with first name and first surname is expected to match across Nombre and
        ' Apellidos; the first row is taken as the new employee.
        Dim fila As DataRow = datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 1, .Filtro = "Rosa Quispe", .Estado = 1}).Rows(0)
        Assert.Equal(usuario, CStr(fila("Usuario")))
        empleado.Codigo = CInt(fila("Codigo"))
        ' TipoFiltro 2 filters by document number and must return this code alone.
        Assert.Equal({CStr(empleado.Codigo)}, Columna(datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 2, .Filtro = empleado.NroDoc, .Estado = 1}), "Codigo"))

        empleado.Cargo = 3
        Assert.Equal(1, datos.ActualizarEmpleadoDAL(empleado))
        ' Cargo 3 is expected to be described as CAJERO after the update.
        Assert.Equal("CAJERO", CStr(datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 2, .Filtro = empleado.NroDoc, .Estado = 1}).Rows(0)("DescCargo")))
        Assert.Equal(1, datos.CambiarEstadoEmpleadoDAL(New E_Empleado With {.Codigo = empleado.Codigo, .Estado = 0}))
        ' The deactivated employee is still found when the filter's Estado is 0.
        Assert.Equal(1, datos.MostrarEmpledoDAL(New E_Empleado With {.TipoFiltro = 2, .Filtro = empleado.NroDoc, .Estado = 0}).Rows.Count)
        Assert.Equal("ADMINISTRADOR", CStr(datos.ListarCargoDAL().Rows(0)("Descripcion")))
    End Sub

    <Fact>
    Public Sub IngresoDeUsuario()
        Dim usuario As String = Unico("v")
        datos.RegistrarEmpleadoDAL(New E_Empleado With {.Nombre = "Luis", .Apellidos = "Vendedor", .NroDoc = Unico("6"), .Estado = 1, .Cargo = 2,
            .Usuario = usuario, .Password = "Secreta#1"})
        Dim usuarios As New D_Usuario
        ' Exact user and password return the employee's name; the same password in another letter
        ' case returns no row, so the comparison is expected to be case-sensitive.
        Assert.Equal("Luis", CStr(usuarios.Datos_Listar_Usuario(New E_Usuario With {.Usuario = usuario, .Contraseña = "Secreta#1"}).Rows(0)("Nombre")))
        Assert.Equal(0, usuarios.Datos_Listar_Usuario(New E_Usuario With {.Usuario = usuario, .Contraseña = "secreta#1"}).Rows.Count)
        ' Validation by user name alone, with no password, finds the one row.
        Assert.Equal(1, usuarios.Datos_Validar_Usuario(New E_Usuario With {.Usuario = usuario}).Rows.Count)
    End Sub

    <Fact>
    Public Sub MaquinaEmpresaYVersion()
        Dim usuarios As New D_Usuario
        ' Unico keeps the MAC-like value new, so it is unregistered before the first check.
        Dim mac As String = Unico("00-1A-")
        Assert.Equal(0, usuarios.Datos_VALIDAR_MAQUINA(mac).Rows.Count)
        Assert.Equal(1, usuarios.Datos_REGISTRAR_MAQUINA(New E_Usuario With {.DireccionFisica = mac, .UsuarioPc = "caja1", .Hostname = "PC-CAJA1"}))
        Assert.Equal("PC-CAJA1", CStr(usuarios.Datos_VALIDAR_MAQUINA(mac).Rows(0)("Hostname")))

        Assert.Equal(1, usuarios.Datos_EMPRESA_REGISTRAR(New E_Usuario With {.NomComercial = "Ferreteria El Sol", .RazonSocial = "El Sol SAC",
            .Ruc = "20555666777", .Tel = "014441111", .Direccion = "Av. Grau 1", .Ruta = "/logos/sol.png", .Estado = 1}))
        ' Contains rather than Equal, because the company table can hold rows from earlier runs.
        Assert.Contains("El Sol SAC", Columna(usuarios.Datos_EMPRESA_LISTAR(), "RazonSocial"))
        Assert.Equal("1.0.0", CStr(usuarios.Datos_VERSION_SOFTWARE().Rows(0)("Version")))
    End Sub
End Class
