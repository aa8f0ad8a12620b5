''' <summary>
''' Holder for an employee, its login and its search options. Nothing is validated.
''' </summary>
Public Class E_Empleado
    ''' <summary>
    ''' Search mode paired with Filtro, as in the article and customer holders; the number means
    ''' nothing here and is only passed on.
    ''' </summary>
    Private xTipoFiltro As Integer
    Private xFiltro As String
    ''' <summary>
    ''' A new instance starts at 0, which in the article and customer tests selects inactive rows,
    ''' so set it before building a search.
    ''' </summary>
    Private xEstado As Integer
    ''' <summary>
    ''' Integer key; the tests' employee helper yields an Integer that they store as IdEmpleado in
    ''' E_Caja and E_Caja_Movimiento.
    ''' </summary>
    Private xCodigo As Integer
    Private xNombre As String
    ''' <summary>
    ''' Surnames kept apart from Nombre; no member joins the two.
    ''' </summary>
    Private xApellidos As String
    ''' <summary>
    ''' Text, so leading zeros in a document number are kept.
    ''' </summary>
    Private xNroDoc As String
    Private xDireccion As String
    Private xTelefono As String
    Private xCelular As String
    Private xEmail As String
    ''' <summary>
    ''' Position as an integer code; the holder carries no list of its values.
    ''' </summary>
    Private xCargo As Integer
    Private xUsuario As String
    ''' <summary>
    ''' Held and returned exactly as set; the getter hands back the same string the setter took.
    ''' </summary>
    Private xPassword As String
    ''' <summary>
    ''' Start and end of a range as text; the other holders' tests write such values as
    ''' year-month-day.
    ''' </summary>
    Private xFechaInicial As String
    Private xFechaFinal As String

    Property TipoFiltro() As Integer
        Get
            Return xTipoFiltro
        End Get
        Set(ByVal value As Integer)
            xTipoFiltro = value
        End Set
    End Property
    Property Filtro() As String
        Get
            Return xFiltro
        End Get
        Set(ByVal value As String)
            xFiltro = value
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
    Property Apellidos() As String
        Get
            Return xApellidos
        End Get
        Set(ByVal value As String)
            xApellidos = value
        End Set
    End Property
    Property NroDoc() As String
        Get
            Return xNroDoc
        End Get
        Set(ByVal value As String)
            xNroDoc = value
        End Set
    End Property
    Property Direccion() As String
        Get
            Return xDireccion
        End Get
        Set(ByVal value As String)
            xDireccion = value
        End Set
    End Property
    Property Telefono() As String
        Get
            Return xTelefono
        End Get
        Set(ByVal value As String)
            xTelefono = value
        End Set
    End Property
    Property Celular() As String
        Get
            Return xCelular
        End Get
        Set(ByVal value As String)
            xCelular = value
        End Set
    End Property
    Property Email() As String
        Get
            Return xEmail
        End Get
        Set(ByVal value As String)
            xEmail = value
        End Set
    End Property
    Property Cargo() As Integer
        Get
            Return xCargo
        End Get
        Set(ByVal value As Integer)
            xCargo = value
        End Set
    End Property
    Property Usuario() As String
        Get
            Return xUsuario
        End Get
        Set(ByVal value As String)
            xUsuario = value
        End Set
    End Property
    Property Password() As String
        Get
            Return xPassword
        End Get
        Set(ByVal value As String)
            xPassword = value
        End Set
    End Property
    Property FechaInicial() As String
        Get
            Return xFechaInicial
        End Get
        Set(ByVal value As String)
            xFechaInicial = value
        End Set
    End Property
    Property FechaFinal() As String
        Get
            Return xFechaFinal
        End Get
        Set(ByVal value As String)
            xFechaFinal = value
        End Set
    End Property
End Class
