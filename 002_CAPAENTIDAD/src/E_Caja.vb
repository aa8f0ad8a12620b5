''' <summary>
''' Holder for a cash register and its assignment to an employee. Nothing is validated.
''' </summary>
Public Class E_Caja
    ''' <summary>
    ''' Register key; RegistrarCajaDAL returns an affected-row count, not this value, so the tests
    ''' read it back through MostrarCaja_PcDAL after inserting.
    ''' </summary>
    Private xCodigo As Integer
    Private xNombre As String
    Private xNombrePC As String
    Private xMacPC As String
    ''' <summary>
    ''' EliminarCajaDAL stores 0 here instead of deleting: the register still lists under
    ''' MostrarCajaDAL with state 0, while MostrarCaja_PcDAL returns no row for it.
    ''' </summary>
    Private xEstado As Integer
    ''' <summary>
    ''' Chooses the result shape: in the tests ListarReporteCajaDiarioDAL returns only the sale rows
    ''' with 2 and every movement of the day with 0.
    ''' </summary>
    Private xOpcion As Integer
    Private xIdEmpleado As Integer
    Private xTurno As String
    ''' <summary>
    ''' The same two fields carry an assignment's dates and, in the reports, the day being reported;
    ''' the tests give both the same day for a one-day report.
    ''' </summary>
    Private xFechaRegistro As String
    Private xFechaEdicion As String
    ''' <summary>
    ''' Key of one employee assignment, taken from MostrarAsignacionDAL; EstadoCajaEmpleadoDAL
    ''' changes the state of the assignment named here.
    ''' </summary>
    Private xIdAsignacion As Integer

    Property Codigo() As Integer
        Get
            Return xCodigo
        End Get
        Set(ByVal value As Integer)
            xCodigo = value
        End Set
    End Property
    Property Nombre() As String
        Get
            Return xNombre
        End Get
        Set(ByVal value As String)
            xNombre = value
        End Set
    End Property
    Property NombrePC() As String
        Get
            Return xNombrePC
        End Get
        Set(ByVal value As String)
            xNombrePC = value
        End Set
    End Property
    Property MacPC() As String
        Get
            Return xMacPC
        End Get
        Set(ByVal value As String)
            xMacPC = value
        End Set
    End Property
    Property Estado() As Integer
        Get
            Return xEstado
        End Get
        Set(ByVal value As Integer)
            xEstado = value
        End Set
    End Property
    Property Opcion() As Integer
        Get
            Return xOpcion
        End Get
        Set(ByVal value As Integer)
            xOpcion = value
        End Set
    End Property
    Property IdEmpleado() As Integer
        Get
            Return xIdEmpleado
        End Get
        Set(ByVal value As Integer)
            xIdEmpleado = value
        End Set
    End Property
    Property Turno() As String
        Get
            Return xTurno
        End Get
        Set(ByVal value As String)
            xTurno = value
        End Set
    End Property
    Property FechaRegistro() As String
        Get
            Return xFechaRegistro
        End Get
        Set(ByVal value As String)
            xFechaRegistro = value
        End Set
    End Property
    Property FechaEdicion() As String
        Get
            Return xFechaEdicion
        End Get
        Set(ByVal value As String)
            xFechaEdicion = value
        End Set
    End Property
    Property IdAsignacion() As Integer
        Get
            Return xIdAsignacion
        End Get
        Set(ByVal value As Integer)
            xIdAsignacion = value
        End Set
    End Property
End Class
