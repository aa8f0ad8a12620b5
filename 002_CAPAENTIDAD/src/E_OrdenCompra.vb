''' <summary>
''' Holds one E_OrdenCompra record's values (codes, several ids, Igv, currency, discount and dates)
''' together with the selector and filter values Opcion, TipoFiltro, Filtro, Fecha1 and Fecha2 that
''' travel with it. Each property is a direct pass-through to its own private field, so the object
''' keeps whatever the caller last set and derives nothing. Defaults are Nothing for Strings and 0
''' for the numeric fields, and no total is computed from Igv, ValorMoneda and Descuento.
''' </summary>
Public Class E_OrdenCompra
    Private xCodigo As String
    Private xSerie As String
    ''' <summary>
    ''' IdProv, IdProd, IdProyec, Linea and idempleado are Integer ids, so an unassigned one reads
    ''' as 0 rather than Nothing.
    ''' </summary>
    Private xIdProv As Integer
    Private xIdProd As Integer
    Private xIdProyec As Integer
    ''' <summary>
    ''' Igv, ValorMoneda and Descuento are independent Double values; none is applied to another
    ''' here, so any total must be worked out by the caller.
    ''' </summary>
    Private xIgv As Double
    Private xValorMoneda As Double
    Private xFechaEmision As String
    Private xFormaPago As String
    ''' <summary>
    ''' TipoMoneda is text in this class, while E_Proforma stores its TipoMoneda as Integer, so
    ''' copying between them needs a conversion.
    ''' </summary>
    Private xTipoMoneda As String
    Private xNomProveedor As String
    ''' <summary>
    ''' Opcion is stored as given; which integers are meaningful is decided by the code that reads
    ''' it.
    ''' </summary>
    Private xOpcion As Integer
    Private xFecha1 As String
    Private xFecha2 As String
    ''' <summary>
    ''' TipoFiltro and Filtro travel together but are not linked here: setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private xtipofiltro As Integer
    Private xfiltro As String
    Private xEstado As Integer
    Private xLinea As Integer
    ''' <summary>
    ''' IdProform is a String while the other id members are Integer, so it keeps exact characters
    ''' such as leading zeros.
    ''' </summary>
    Private xIdProform As String
    ''' <summary>
    ''' The lowercase idempleado name is only a spelling; Visual Basic callers may write IdEmpleado
    ''' because the language ignores case in identifiers.
    ''' </summary>
    Private xidempleado As Integer
    Private xDescuento As Double


    Property Codigo() As String
        Get
            Return xCodigo
        End Get
        Set(ByVal value As String)
            xCodigo = value
        End Set
    End Property
    Property Serie() As String
        Get
            Return xSerie
        End Get
        Set(ByVal value As String)
            xSerie = value
        End Set
    End Property
    Property IdProv() As Integer
        Get
            Return xIdProv
        End Get
        Set(ByVal value As Integer)
            xIdProv = value
        End Set
    End Property
    Property IdProd() As Integer
        Get
            Return xIdProd
        End Get
        Set(ByVal value As Integer)
            xIdProd = value
        End Set
    End Property
    Property IdProyec() As Integer
        Get
            Return xIdProyec
        End Get
        Set(ByVal value As Integer)
            xIdProyec = value
        End Set
    End Property
    Property Igv() As Double
        Get
            Return xIgv
        End Get
        Set(ByVal value As Double)
            xIgv = value
        End Set
    End Property
    Property ValorMoneda() As Double
        Get
            Return xValorMoneda
        End Get
        Set(ByVal value As Double)
            xValorMoneda = value
        End Set
    End Property

    Property FechaEmision() As String
        Get
            Return xFechaEmision
        End Get
        Set(ByVal value As String)
            xFechaEmision = value
        End Set
    End Property
    Property FormaPago() As String
        Get
            Return xFormaPago
        End Get
        Set(ByVal value As String)
            xFormaPago = value
        End Set
    End Property
    Property TipoMoneda() As String
        Get
            Return xTipoMoneda
        End Get
        Set(ByVal value As String)
            xTipoMoneda = value
        End Set
    End Property
    Property NomProveedor() As String
        Get
            Return xNomProveedor
        End Get
        Set(ByVal value As String)
            xNomProveedor = value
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
    Property Fecha1() As String
        Get
            Return xFecha1
        End Get
        Set(ByVal value As String)
            xFecha1 = value
        End Set
    End Property
    Property Fecha2() As String
        Get
            Return xFecha2
        End Get
        Set(ByVal value As String)
            xFecha2 = value
        End Set
    End Property


    Property TipoFiltro() As Integer
        Get
            Return xtipofiltro
        End Get
        Set(ByVal value As Integer)
            xtipofiltro = value
        End Set

    End Property

    Property Filtro() As String
        Get
            Return xfiltro
        End Get
        Set(ByVal value As String)
            xfiltro = value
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
    Property Linea() As Integer
        Get
            Return xLinea
        End Get
        Set(ByVal value As Integer)
            xLinea = value
        End Set
    End Property
    Property IdProform() As String
        Get
            Return xIdProform
        End Get
        Set(ByVal value As String)
            xIdProform = value

        End Set
    End Property
    Property idempleado() As Integer
        Get
            Return xidempleado
        End Get
        Set(ByVal value As Integer)
            xidempleado = value
        End Set
    End Property
    Property Descuento() As Double
        Get
            Return xDescuento
        End Get
        Set(ByVal value As Double)
            xDescuento = value
        End Set
    End Property
End Class
