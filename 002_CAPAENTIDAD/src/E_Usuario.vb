''' <summary>
''' Holder for login and workstation details plus company data. Every field but Estado is declared
''' String, and nothing is trimmed or validated.
''' </summary>
Public Class E_Usuario
    Private _Usuario As String
    Private _Contraseña As String
    ''' <summary>
    ''' UsuarioPc, DireccionFisica and Hostname are independent strings; none is read from the
    ''' machine here, so they stay Nothing until a caller assigns them.
    ''' </summary>
    Private _UsuarioPc As String
    ''' <summary>
    ''' The field name _direccion_fisica differs from its property DireccionFisica, so a search for
    ''' one name will not find the other.
    ''' </summary>
    Private _direccion_fisica As String
    Private _hostname As String
    ''' <summary>
    ''' NomComercial, RazonSocial, Ruc, Tel and Direccion share this object with the login values,
    ''' so one instance can carry both sets at once.
    ''' </summary>
    Private _NomComercial As String
    Private _RazonSocial As String
    Private _Ruc As String
    Private _Tel As String
    Private _Direccion As String
    ''' <summary>
    ''' Ruta is a plain string; nothing here checks that it names an existing location.
    ''' </summary>
    Private _Ruta As String
    ''' <summary>
    ''' Estado reads as 0 when never assigned, and no range of states is enforced.
    ''' </summary>
    Private _Estado As Integer

    Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal value As String)
            _Usuario = value
        End Set
    End Property
    ''' <summary>
    ''' Contraseña is returned exactly as stored, with no masking or transformation in the getter.
    ''' </summary>
    Property Contraseña() As String
        Get
            Return _Contraseña
        End Get
        Set(ByVal value As String)
            _Contraseña = value
        End Set
    End Property
    Property UsuarioPc() As String
        Get
            Return _UsuarioPc
        End Get
        Set(ByVal value As String)
            _UsuarioPc = value
        End Set
    End Property
    Property DireccionFisica() As String
        Get
            Return _direccion_fisica
        End Get
        Set(ByVal value As String)
            _direccion_fisica = value
        End Set
    End Property
    Property Hostname() As String
        Get
            Return _hostname
        End Get
        Set(ByVal value As String)
            _hostname = value
        End Set
    End Property
    Property NomComercial() As String
        Get
            Return _NomComercial
        End Get
        Set(ByVal value As String)
            _NomComercial = value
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
    Property Tel() As String
        Get
            Return _Tel
        End Get
        Set(ByVal value As String)
            _Tel = value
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
    Property Ruta() As String
        Get
            Return _Ruta
        End Get
        Set(ByVal value As String)
            _Ruta = value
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
End Class
