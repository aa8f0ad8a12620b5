''' <summary>
''' Carries the values of one E_Factura record between layers as plain read-write properties, each
''' reading and writing its own private field with no checks or conversion. Beside the document data
''' (code, series, client and employee ids, Igv, ValorMoneda, dates, payment and currency), it holds
''' a text Filtro, an integer Opcion and two date strings whose meaning is set by the code that
''' reads them. Nothing is computed here, so a fresh instance reports Nothing for every String, 0
''' for every Integer and 0.0 for every Double until a caller assigns them.
''' </summary>
Public Class E_Factura
    Private xCodigo As String
    Private xNombreCliente As String
    Private xSerie As String
    Private xNroGuia As String
    Private xIdCliente As Integer
    Private xIdEmpleado As Integer
    ''' <summary>
    ''' Igv and ValorMoneda are Double, so they hold binary floating-point values and any rounding
    ''' for money is left to callers.
    ''' </summary>
    Private xIgv As Double
    Private xValorMoneda As Double
    ''' <summary>
    ''' Dates are kept as text, so no parsing or format check happens here; the format that reaches
    ''' storage is whatever the caller passes.
    ''' </summary>
    Private xFechaEmision As String
    Private xFormaPago As String
    Private xTipoMoneda As String
    Private xfiltro As String
    Private xEstado As Integer
    ''' <summary>
    ''' Opcion is a plain integer; the values it may take and what each one selects are decided by
    ''' whoever reads it, not here.
    ''' </summary>
    Private xOpcion As Integer
    ''' <summary>
    ''' Fecha1 and Fecha2 are independent strings; nothing here requires Fecha1 to precede Fecha2 or
    ''' either one to be set.
    ''' </summary>
    Private xFecha1 As String
    Private xFecha2 As String


    Property Codigo() As String
        Get
            Return xCodigo
        End Get
        Set(ByVal value As String)
            xCodigo = value
        End Set
    End Property
    Property NombreCliente As String
        Get
            Return xNombreCliente
        End Get
        Set(ByVal value As String)
            xNombreCliente = value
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
    Property NroGuia() As String
        Get
            Return xNroGuia
        End Get
        Set(ByVal value As String)
            xNroGuia = value
        End Set
    End Property
    Property IdCliente() As Integer
        Get
            Return xIdCliente
        End Get
        Set(ByVal value As Integer)
            xIdCliente = value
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
    Property Opcion As Integer
        Get
            Return xOpcion
        End Get
        Set(ByVal value As Integer)
            xOpcion = value
        End Set
    End Property
    Property Fecha1 As String
        Get
            Return xFecha1
        End Get
        Set(ByVal value As String)
            xFecha1 = value

        End Set
    End Property
    Property Fecha2 As String
        Get
            Return xFecha2
        End Get
        Set(ByVal value As String)
            xFecha2 = value

        End Set
    End Property

End Class
