''' <summary>
''' Groups the values of an E_GuiaRemision record (NroGuia, NroSerie and the related client,
''' employee, place, date and Estado fields) plus an integer Opcion, as read-write properties over
''' underscore-prefixed private fields. Every accessor passes the value straight through, so
''' validation and any meaning of Estado or Opcion belong to the code that fills or reads the
''' object.
''' </summary>
Public Class E_GuiaRemision
    ''' <summary>
    ''' NroGuia and NroSerie are strings, so leading zeros or letters in these numbers are kept
    ''' exactly as given.
    ''' </summary>
    Private _NroGuia As String
    Private _NroSerie As String
    Private _IdCliente As Integer
    ''' <summary>
    ''' FechaTraslado and FechaEmision are text rather than Date, so ordering or comparing them as
    ''' dates needs a conversion by the caller.
    ''' </summary>
    Private _FechaTraslado As String
    Private _PuntoPartida As String
    Private _PuntoLlegada As String
    Private _IdEmpleado As Integer
    ''' <summary>
    ''' Opcion reads as 0 when never set; no value range is enforced.
    ''' </summary>
    Private _Opcion As Integer
    Private _FechaEmision As String
    Private _Estado As Integer

    Property NroGuia() As String
        Get
            Return _NroGuia
        End Get
        Set(ByVal value As String)
            _NroGuia = value
        End Set
    End Property
    Property NroSerie() As String
        Get
            Return _NroSerie
        End Get
        Set(ByVal value As String)
            _NroSerie = value
        End Set
    End Property
    Property IdCliente() As Integer
        Get
            Return _IdCliente
        End Get
        Set(ByVal value As Integer)
            _IdCliente = value
        End Set
    End Property
    Property FechaTraslado() As String
        Get
            Return _FechaTraslado
        End Get
        Set(ByVal value As String)
            _FechaTraslado = value
        End Set
    End Property
    Property PuntoPartida() As String
        Get
            Return _PuntoPartida
        End Get
        Set(ByVal value As String)
            _PuntoPartida = value
        End Set
    End Property
    Property PuntoLlegada() As String
        Get
            Return _PuntoLlegada
        End Get
        Set(ByVal value As String)
            _PuntoLlegada = value
        End Set
    End Property
    Property IdEmpleado() As Integer
        Get
            Return _IdEmpleado
        End Get
        Set(ByVal value As Integer)
            _IdEmpleado = value
        End Set
    End Property
    Property Opcion() As Integer
        Get
            Return _Opcion
        End Get
        Set(ByVal value As Integer)
            _Opcion = value
        End Set
    End Property
    Property FechaEmision() As String
        Get
            Return _FechaEmision
        End Get
        Set(ByVal value As String)
            _FechaEmision = value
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
