' Defines E_TipoCambio, which holds an idMoneda, an integer estado, a fecha1 and fecha2 pair, a
' signo string and two Double values, valorVenta and valorCompra, each behind a property that
' returns its private field unchanged. No relation between valorVenta and valorCompra is kept, and
' no conversion uses them here.
Imports Microsoft.VisualBasic

Public Class E_TipoCambio

    Private _idMoneda As Integer
    Private _estado As Integer
    Private _fecha1 As String
    Private _fecha2 As String
    Private _signo As String
    ''' <summary>
    ''' Both values are Double and start at 0.0; a caller dividing by an unset one gets Infinity or
    ''' NaN rather than an exception.
    ''' </summary>
    Private _valorVenta As Double
    Private _valorCompra As Double

    Property idMoneda() As Integer
        Get
            Return _idMoneda
        End Get
        Set(ByVal value As Integer)
            _idMoneda = value
        End Set
    End Property
    Property estado() As Integer
        Get
            Return _estado
        End Get
        Set(ByVal value As Integer)
            _estado = value
        End Set
    End Property
    Property fecha1() As String
        Get
            Return _fecha1
        End Get
        Set(ByVal value As String)
            _fecha1 = value
        End Set
    End Property
    Property fecha2() As String
        Get
            Return _fecha2
        End Get
        Set(ByVal value As String)
            _fecha2 = value
        End Set
    End Property
    Property signo() As String
        Get
            Return _signo
        End Get
        Set(ByVal value As String)
            _signo = value
        End Set
    End Property
    Property valorVenta() As Double
        Get
            Return _valorVenta
        End Get
        Set(ByVal value As Double)
            _valorVenta = value
        End Set
    End Property
    Property valorCompra() As Double
        Get
            Return _valorCompra
        End Get
        Set(ByVal value As Double)
            _valorCompra = value
        End Set
    End Property
End Class
