' Defines E_Proforma, a container for one record's numbers, party ids, dates, currency, discount
' and Igv values, plus an integer Opcion. Every property reads and writes its own
' underscore-prefixed field with nothing computed or checked, so the object holds exactly what the
' caller last assigned. The Imports line only brings Microsoft.VisualBasic names into scope; no
' member shown here uses them.
Imports Microsoft.VisualBasic

Public Class E_Proforma
    ''' <summary>
    ''' NroProforma and NroSerie are strings, so their exact characters, including leading zeros,
    ''' are preserved.
    ''' </summary>
    Private _NroProforma As String
    Private _NroSerie As String
    ''' <summary>
    ''' IdCliente and IdProveedor are separate Integer fields; nothing prevents both being set or
    ''' both staying at 0.
    ''' </summary>
    Private _IdCliente As Integer
    Private _IdProveedor As Integer
    Private _IdEmpleado As Integer
    Private _FormaPago As String
    ''' <summary>
    ''' FechaVenc and FechaEmision are strings, so nothing ensures FechaVenc is a valid date or
    ''' falls after FechaEmision.
    ''' </summary>
    Private _FechaVenc As String
    Private _FechaEmision As String
    Private _Destino As String
    Private _Estado As Integer
    ''' <summary>
    ''' IdEjecutivo and IdRevisado are Integer ids like IdEmpleado; each reads as 0 when not
    ''' assigned.
    ''' </summary>
    Private _IdEjecutivo As Integer
    Private _IdRevisado As Integer
    ''' <summary>
    ''' TipoMoneda is an Integer code here, while E_Factura and E_OrdenCompra keep TipoMoneda as
    ''' text.
    ''' </summary>
    Private _TipoMoneda As Integer
    ''' <summary>
    ''' ValorMoneda, ValorDescuento and ValorIgv are independent Double values; no total or net
    ''' amount is derived from them in this class.
    ''' </summary>
    Private _ValorMoneda As Double
    Private _ValorDescuento As Double
    Private _ValorIgv As Double
    ''' <summary>
    ''' Opcion reads as 0 when unset and is stored without a range check.
    ''' </summary>
    Private _Opcion As Integer

    Property NroProforma() As String
        Get
            Return _NroProforma
        End Get
        Set(ByVal value As String)
            _NroProforma = value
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


    Property IdProveedor() As Integer
        Get
            Return _IdProveedor
        End Get
        Set(ByVal value As Integer)
            _IdProveedor = value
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
    Property FormaPago() As String
        Get
            Return _FormaPago
        End Get
        Set(ByVal value As String)
            _FormaPago = value
        End Set
    End Property
    Property FechaVenc() As String
        Get
            Return _FechaVenc
        End Get
        Set(ByVal value As String)
            _FechaVenc = value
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
    Property Destino() As String
        Get
            Return _Destino
        End Get
        Set(ByVal value As String)
            _Destino = value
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
    Property IdEjecutivo() As Integer
        Get
            Return _IdEjecutivo
        End Get
        Set(ByVal value As Integer)
            _IdEjecutivo = value
        End Set
    End Property
    Property IdRevisado() As Integer
        Get
            Return _IdRevisado
        End Get
        Set(ByVal value As Integer)
            _IdRevisado = value
        End Set
    End Property
    Property TipoMoneda() As Integer
        Get
            Return _TipoMoneda
        End Get
        Set(ByVal value As Integer)
            _TipoMoneda = value
        End Set
    End Property
    Property ValorMoneda() As Double
        Get
            Return _ValorMoneda
        End Get
        Set(ByVal value As Double)
            _ValorMoneda = value
        End Set
    End Property
    Property ValorDescuento() As Double
        Get
            Return _ValorDescuento
        End Get
        Set(ByVal value As Double)
            _ValorDescuento = value
        End Set
    End Property
    Property ValorIgv() As Double
        Get
            Return _ValorIgv
        End Get
        Set(ByVal value As Double)
            _ValorIgv = value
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
End Class
