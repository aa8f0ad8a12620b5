''' <summary>
''' Exposes TipoFiltro, Filtro, Estado, Codigo and Descripcion as read-write properties, each
''' storing and returning a private field without validation. Its shape is identical to
''' E_LineaArticulo, so code written for one maps directly onto the other; the Integer members start
''' at 0 and the String members at Nothing.
''' </summary>
Public Class E_Marcas
    Private xtipofiltro As Integer
    Private xfiltro As String
    Private xEstado As Integer
    Private xCodigo As Integer
    Private xDescripcion As String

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
    Property Estado As Integer
        Set(ByVal value As Integer)
            xEstado = value
        End Set
        Get
            Return xEstado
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
    Property Descripcion As String
        Set(ByVal value As String)
            xDescripcion = value
        End Set
        Get
            Return xDescripcion
        End Get
    End Property

End Class
