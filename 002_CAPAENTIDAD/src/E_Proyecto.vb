''' <summary>
''' Holds one E_Proyecto record (Codigo, Nombre, Descripcion, Estado, dates, Zona, TipoMoneda,
''' Importe, CodigoCliente, Proforma) next to the filter and selector values TipoFiltro, Filtro,
''' Opcion, Fecha1 and Fecha2. Each property writes and reads its own private field directly; the
''' accessors list Set before Get, which has no effect in Visual Basic. Nothing is derived or
''' validated, so defaults are 0 for Integer members and Nothing for String members.
''' </summary>
Public Class E_Proyecto

    Private xtipofiltro As Integer
    Private xfiltro As String
    ''' <summary>
    ''' Codigo is an Integer, whereas CodigoCliente and Proforma below are strings, so the three
    ''' cannot be compared without conversion.
    ''' </summary>
    Private xCodigo As Integer
    Private xOpcion As Integer
    ''' <summary>
    ''' Fecha1 and Fecha2 are kept apart from FechaInicio and FechaFinal; setting one pair never
    ''' changes the other.
    ''' </summary>
    Private xFecha1 As String
    Private xFecha2 As String
    Private xNombre As String
    Private xEstado As Integer
    Private xDescripcion As String
    ''' <summary>
    ''' TipoMoneda is text here, as in E_Factura and E_OrdenCompra.
    ''' </summary>
    Private xTipoMoneda As String
    Private xFechaInicio As String
    Private xFechaFinal As String
    Private xZona As String
    ''' <summary>
    ''' Importe is a String, so it is not a number until the caller converts it, and the result of
    ''' that conversion depends on the text and the culture used.
    ''' </summary>
    Private xImporte As String
    Private xCodigoCliente As String
    ''' <summary>
    ''' Proforma is free text with no link to any E_Proforma object; it only stores what the caller
    ''' assigns.
    ''' </summary>
    Private xProforma As String

    Property TipoFiltro() As Integer
        Set(ByVal value As Integer)
            xtipofiltro = value
        End Set
        Get
            Return xtipofiltro
        End Get
    End Property

    Property Filtro() As String
        Set(ByVal value As String)
            xfiltro = value
        End Set
        Get
            Return xfiltro
        End Get
    End Property

    Property Codigo As Integer
        Set(ByVal value As Integer)
            xCodigo = value
        End Set
        Get
            Return xCodigo
        End Get
    End Property
    Property Opcion As Integer
        Set(ByVal value As Integer)
            xOpcion = value
        End Set
        Get
            Return xOpcion
        End Get
    End Property
    Property Fecha1 As String
        Set(ByVal value As String)
            xFecha1 = value
        End Set
        Get
            Return xFecha1
        End Get
    End Property
    Property Fecha2 As String
        Set(ByVal value As String)
            xFecha2 = value
        End Set
        Get
            Return xFecha2
        End Get
    End Property
    Property Nombre As String
        Set(ByVal value As String)
            xNombre = value
        End Set
        Get
            Return xNombre
        End Get
    End Property
    Property Estado As Integer
        Set(ByVal value As Integer)
            xEstado = value
        End Set
        Get
            Return xEstado
        End Get
    End Property
    Property Descripcion As String
        Set(ByVal value As String)
            xDescripcion = value
        End Set
        Get
            Return xDescripcion
        End Get
    End Property
    Property TipoMoneda As String
        Set(ByVal value As String)
            xTipoMoneda = value
        End Set
        Get
            Return xTipoMoneda
        End Get
    End Property
    Property FechaInicio As String
        Set(ByVal value As String)
            xFechaInicio = value

        End Set
        Get
            Return xFechaInicio
        End Get
    End Property
    Property FechaFinal As String
        Set(ByVal value As String)
            xFechaFinal = value

        End Set
        Get
            Return xFechaFinal
        End Get
    End Property
    Property Zona As String
        Set(ByVal value As String)
            xZona = value

        End Set
        Get
            Return xZona
        End Get
    End Property
    Property Importe As String
        Set(ByVal value As String)
            xImporte = value

        End Set
        Get
            Return xImporte
        End Get
    End Property
    Property CodigoCliente As String
        Set(ByVal value As String)
            xCodigoCliente = value

        End Set
        Get
            Return xCodigoCliente
        End Get
    End Property
    Property Proforma As String
        Set(ByVal value As String)
            xProforma = value

        End Set
        Get
            Return xProforma
        End Get
    End Property
End Class
