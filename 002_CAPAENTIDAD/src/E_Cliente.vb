''' <summary>
''' Holder for a customer, its bank account and its search options. Nothing is validated.
''' </summary>
Public Class E_Cliente
    ''' <summary>
    ''' Search mode for MostrarClientesDAL: the tests find a customer by a word inside Nombre with 1
    ''' and by NroDoc with 2.
    ''' </summary>
    Private xTipoFiltro As Integer
    Private xFiltro As String
    ''' <summary>
    ''' Stored state and search condition at once: after CambiarEstadoDAL stores 0, a search with 1
    ''' finds no row and a search with 0 finds the customer.
    ''' </summary>
    Private xEstado As Integer
    ''' <summary>
    ''' RegistrarClientesDAL returns this new key directly, unlike the counts returned by the other
    ''' register calls; CambiarEstadoDAL needs only this key and Estado.
    ''' </summary>
    Private xCodigo As Integer
    Private xTipoDoc As Integer
    ''' <summary>
    ''' Kept as text, so leading zeros stay and long numbers fit: 20111222333 has eleven digits and
    ''' would overflow an Integer.
    ''' </summary>
    Private xNroDoc As String
    Private xNombre As String
    Private xDireccion As String
    Private xRepresen As String
    Private xTelefono As String
    Private xCelular As String
    Private xEmail As String
    ''' <summary>
    ''' Bank, account type and number describe one account; RegistrarNroCuentaClienteDAL and
    ''' Registrar_Cliente_cuentasDAL each add one, and MostrarCuentasClientesDAL lists them in the
    ''' order added.
    ''' </summary>
    Private xCodigoBanco As Integer
    Private xTipoCuenta As Integer
    Private xNroCuenta As String
    ''' <summary>
    ''' Edit mode for Datos_Editar_Cliente_cuentasDAL; with NroCuenta holding the second account's
    ''' number, the tests expect 1 to change that account's bank and 2 to leave one account listed.
    ''' </summary>
    Private xOpcion As Integer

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
    Property TipoDoc() As Integer
        Get
            Return xTipoDoc
        End Get
        Set(ByVal value As Integer)
            xTipoDoc = value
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
    Property Nombre() As String
        Get
            Return xNombre
        End Get
        Set(ByVal value As String)
            xNombre = value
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
    Property Represen() As String
        Get
            Return xRepresen
        End Get
        Set(ByVal value As String)
            xRepresen = value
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
    Property CodigoBanco() As Integer
        Get
            Return xCodigoBanco
        End Get
        Set(ByVal value As Integer)
            xCodigoBanco = value
        End Set
    End Property
    Property TipoCuenta() As Integer
        Get
            Return xTipoCuenta
        End Get
        Set(ByVal value As Integer)
            xTipoCuenta = value
        End Set
    End Property
    Property NroCuenta() As String
        Get
            Return xNroCuenta
        End Get
        Set(ByVal value As String)
            xNroCuenta = value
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
End Class
