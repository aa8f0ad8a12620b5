''' <summary>
''' Gathers the fields of an E_Proveedor record with three further groups of members (IdTelefono
''' through Prioridad, TipoCuenta through NroCuenta, IdArticulo through Tipo_Moneda), an Opcion
''' integer, a free-text Cadena and a FechaInicial and FechaFinal pair. Each property is a direct
''' read-write wrapper over its own private field, so there is no validation, trimming or
''' cross-field rule. A caller may fill one group and leave the rest untouched; untouched members
''' keep their type defaults, which are Nothing for strings, 0 for numbers and Date.MinValue for the
''' two Date fields.
''' </summary>
Public Class E_Proveedor
    ''' <summary>
    ''' Opcion is kept exactly as assigned; its valid values are set by whatever reads the object.
    ''' </summary>
    Private _Opcion As Integer
    ''' <summary>
    ''' Cadena is free text stored unchanged, so any trimming or case handling has to happen before
    ''' it is set.
    ''' </summary>
    Private _cadena As String
    Private _IdProveedor As Integer
    Private _Nombre As String
    Private _RazonSocial As String
    ''' <summary>
    ''' Ruc is a String, so it keeps its digits exactly as typed, including leading zeros, and no
    ''' length test is made.
    ''' </summary>
    Private _Ruc As String
    Private _Direccion As String
    Private _Estado As Integer
    ''' <summary>
    ''' NroTelefonoGeneral is separate from Telefono and Celular below; setting one does not fill
    ''' the others.
    ''' </summary>
    Private _NroTelefonoGeneral As String
    ''' <summary>
    ''' FechaInicial and FechaFinal are text, so no order between them is enforced, and comparing
    ''' them as strings only matches date order if the caller uses a sortable format such as
    ''' yyyy-MM-dd.
    ''' </summary>
    Private _FechaInicial As String
    Private _FechaFinal As String
    Private _IdTelefono As Integer
    Private _Contacto As String
    Private _Email As String
    Private _Telefono As String
    Private _Celular As String
    ''' <summary>
    ''' Prioridad is an Integer with no range check; an unset value reads as 0.
    ''' </summary>
    Private _Prioridad As Integer
    Private _TipoCuenta As Integer
    Private _IdBanco As Integer
    ''' <summary>
    ''' NroCuenta is a String, so its characters, including separators and leading zeros, are kept
    ''' as given.
    ''' </summary>
    Private _NroCuenta As String
    Private _IdArticulo As String
    Private _NroProforma As String
    ''' <summary>
    ''' PrecioVenta and PrecioCompra are unrelated Double fields; no difference between them and no
    ''' check that one exceeds the other is computed here.
    ''' </summary>
    Private _PrecioVenta As Double
    Private _PrecioCompra As Double
    ''' <summary>
    ''' _fecha_reg and _fecha_act are Date values, unlike the string dates above, and read as
    ''' Date.MinValue when never set.
    ''' </summary>
    Private _fecha_reg As Date
    Private _fecha_act As Date
    ''' <summary>
    ''' The field _tipo_mon is exposed as Tipo_Moneda; it is an Integer code with no range check.
    ''' </summary>
    Private _tipo_mon As Integer

    Property Opcion() As Integer
        Get
            Return _Opcion
        End Get
        Set(ByVal value As Integer)
            _Opcion = value
        End Set
    End Property
    Property Estado() As Integer
        Get
            Return _Estado
        End Get
        Set(ByVal value As Integer)
            _Estado = value
        End Set
    End Property
    Property Cadena() As String
        Get
            Return _cadena
        End Get
        Set(ByVal value As String)
            _cadena = value
        End Set
    End Property
    Property IdProveedor() As Integer
        Get
            Return _IdProveedor
        End Get
        Set(ByVal value As Integer)
            _IdProveedor = value
        End Set
    End Property
    Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property
    Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(ByVal value As String)
            _RazonSocial = value
        End Set
    End Property
    Property Ruc() As String
        Get
            Return _Ruc
        End Get
        Set(ByVal value As String)
            _Ruc = value
        End Set
    End Property
    Property Direccion() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal value As String)
            _Direccion = value
        End Set
    End Property
    Property NroTelefonoGeneral() As String
        Get
            Return _NroTelefonoGeneral
        End Get
        Set(ByVal value As String)
            _NroTelefonoGeneral = value
        End Set
    End Property
    Property FechaInicial() As String
        Get
            Return _FechaInicial
        End Get
        Set(ByVal value As String)
            _FechaInicial = value
        End Set
    End Property
    Property FechaFinal() As String
        Get
            Return _FechaFinal
        End Get
        Set(ByVal value As String)
            _FechaFinal = value
        End Set
    End Property
    Property IdTelefono() As Integer
        Get
            Return _IdTelefono
        End Get
        Set(ByVal value As Integer)
            _IdTelefono = value
        End Set
    End Property
    Property Contacto() As String
        Get
            Return _Contacto
        End Get
        Set(ByVal value As String)
            _Contacto = value
        End Set
    End Property
    Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property
    Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property
    Property Celular() As String
        Get
            Return _Celular
        End Get
        Set(ByVal value As String)
            _Celular = value
        End Set
    End Property
    Property Prioridad() As Integer
        Get
            Return _Prioridad
        End Get
        Set(ByVal value As Integer)
            _Prioridad = value
        End Set
    End Property
    Property TipoCuenta() As Integer
        Get
            Return _TipoCuenta
        End Get
        Set(ByVal value As Integer)
            _TipoCuenta = value
        End Set
    End Property
    Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal value As Integer)
            _IdBanco = value
        End Set
    End Property
    Property NroCuenta() As String
        Get
            Return _NroCuenta
        End Get
        Set(ByVal value As String)
            _NroCuenta = value
        End Set
    End Property
    Property IdArticulo() As String
        Get
            Return _IdArticulo
        End Get
        Set(ByVal value As String)
            _IdArticulo = value
        End Set
    End Property
    Property NroProforma() As String
        Get
            Return _NroProforma
        End Get
        Set(ByVal value As String)
            _NroProforma = value
        End Set
    End Property
    Property PrecioVenta() As Double
        Get
            Return _PrecioVenta
        End Get
        Set(ByVal value As Double)
            _PrecioVenta = value
        End Set
    End Property
    Property PrecioCompra() As Double
        Get
            Return _PrecioCompra
        End Get
        Set(ByVal value As Double)
            _PrecioCompra = value
        End Set
    End Property

    Property Fecha_reg() As Date
        Get
            Return _fecha_reg
        End Get
        Set(ByVal value As Date)
            _fecha_reg = value
        End Set
    End Property
    Property Fecha_act() As Date
        Get
            Return _fecha_act
        End Get
        Set(ByVal value As Date)
            _fecha_act = value
        End Set
    End Property
    Property Tipo_Moneda() As Integer
        Get
            Return _tipo_mon
        End Get
        Set(ByVal value As Integer)
            _tipo_mon = value
        End Set
    End Property
End Class
