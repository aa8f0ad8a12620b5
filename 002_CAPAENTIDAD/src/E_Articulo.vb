''' <summary>
''' Holder for an article and its search options. Nothing is validated; callers own every
''' format and range.
''' </summary>
Public Class E_Articulo
    ''' <summary>
    ''' Search mode read together with Filtro by the article queries; the catalog tests use 1 to
    ''' find by a leading part of the description and 2 to find by Codigo.
    ''' </summary>
    Private xTipoFiltro As Integer
    ''' <summary>
    ''' Text matched under TipoFiltro; BuscarArticuloCodigoBarraDAL also takes the article code
    ''' through this field, not through Codigo.
    ''' </summary>
    Private xFiltro As String
    ''' <summary>
    ''' Line that narrows a search; the tests pass the line's Codigo with description searches and 0
    ''' with code searches.
    ''' </summary>
    Private xLinea As Integer
    ''' <summary>
    ''' Both a stored value and a search condition: the tests expect a search with 0 to miss an
    ''' active article and to find it once CambiarEstadoDAL has stored 0, so a search returns rows
    ''' of one state, not both.
    ''' </summary>
    Private xEstado As Integer
    Private xCodigoFila As String
    Private xDescripcion As String
    Private xUnidadMedida As Integer
    ''' <summary>
    ''' Count returned by MostrarArticulosStockDAL, which the tests query with TipoFiltro 2 and
    ''' Linea 0.
    ''' </summary>
    Private xStock As Integer
    ''' <summary>
    ''' Sale price; ActualizarPrecioArticuloDAL writes it together with PrecioCompra and
    ''' FecActualiza, and the tests read 12 back as the text 12.00.
    ''' </summary>
    Private xPrecio As Double
    Private xPrecioCompra As Double
    Private xCodMarca As Integer
    Private xTipoMoneda As String
    Private xStockMinimo As Integer
    Private xStockMaximo As Integer
    Private xCantUnidades As Integer
    Private xidCaracteristica As Integer
    Private xidModoVenta As Integer
    ''' <summary>
    ''' Article code as text; with TipoFiltro 2 it is the value put in Filtro.
    ''' </summary>
    Private xCodigo As String
    Private xidSubCategoria As Integer
    ''' <summary>
    ''' Numeric key, greater than zero once the article is stored; MostrarGuiaDAL looks an article
    ''' up by it.
    ''' </summary>
    Private xidArticulo As Integer
    ''' <summary>
    ''' Written by ActualizarArticuloDAL, not by the price update; 1.5 comes back as the text 1.50.
    ''' </summary>
    Private xDescuento As Double
    ''' <summary>
    ''' Kept as text, not as a date; the tests pass year-month-day text and compare what comes back
    ''' through CDate, so the stored form is left to the data layer.
    ''' </summary>
    Private xFecActualiza As String
    Private xIdProveedor As Integer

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
    Property Linea() As Integer
        Get
            Return xLinea
        End Get
        Set(ByVal value As Integer)
            xLinea = value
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
    Property CodigoFila() As String
        Get
            Return xCodigoFila
        End Get
        Set(ByVal value As String)
            xCodigoFila = value
        End Set
    End Property
    Property Descripcion() As String
        Get
            Return xDescripcion
        End Get
        Set(ByVal value As String)
            xDescripcion = value
        End Set
    End Property
    Property UnidadMedida() As Integer
        Get
            Return xUnidadMedida
        End Get
        Set(ByVal value As Integer)
            xUnidadMedida = value
        End Set
    End Property
    Property Stock() As Integer
        Get
            Return xStock
        End Get
        Set(ByVal value As Integer)
            xStock = value
        End Set
    End Property
    Property Precio() As Double
        Get
            Return xPrecio
        End Get
        Set(ByVal value As Double)
            xPrecio = value
        End Set
    End Property
    Property PrecioCompra() As Double
        Get
            Return xPrecioCompra
        End Get
        Set(ByVal value As Double)
            xPrecioCompra = value
        End Set
    End Property
    Property CodMarca() As Integer
        Get
            Return xCodMarca
        End Get
        Set(ByVal value As Integer)
            xCodMarca = value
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
    Property StockMinimo() As Integer
        Get
            Return xStockMinimo
        End Get
        Set(ByVal value As Integer)
            xStockMinimo = value
        End Set
    End Property
    Property StockMaximo() As Integer
        Get
            Return xStockMaximo
        End Get
        Set(ByVal value As Integer)
            xStockMaximo = value
        End Set
    End Property
    Property CantUnidades() As Integer
        Get
            Return xCantUnidades
        End Get
        Set(ByVal value As Integer)
            xCantUnidades = value
        End Set
    End Property
    Property idCaracteristica() As Integer
        Get
            Return xidCaracteristica
        End Get
        Set(ByVal value As Integer)
            xidCaracteristica = value
        End Set
    End Property
    Property idModoVenta() As Integer
        Get
            Return xidModoVenta
        End Get
        Set(ByVal value As Integer)
            xidModoVenta = value
        End Set
    End Property
    Property Codigo() As String
        Get
            Return xCodigo
        End Get
        Set(ByVal value As String)
            xCodigo = value
        End Set
    End Property
    Property idSubCategoria() As Integer
        Get
            Return xidSubCategoria
        End Get
        Set(ByVal value As Integer)
            xidSubCategoria = value
        End Set
    End Property
    Property idArticulo() As Integer
        Get
            Return xidArticulo
        End Get
        Set(ByVal value As Integer)
            xidArticulo = value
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
    Property FecActualiza() As String
        Get
            Return xFecActualiza
        End Get
        Set(ByVal value As String)
            xFecActualiza = value
        End Set
    End Property
    Property IdProveedor() As Integer
        Get
            Return xIdProveedor
        End Get
        Set(ByVal value As Integer)
            xIdProveedor = value
        End Set
    End Property
End Class
