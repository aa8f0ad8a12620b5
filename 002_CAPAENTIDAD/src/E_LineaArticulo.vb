''' <summary>
''' Holds TipoFiltro and Filtro together with one record's Codigo, Descripcion and Estado as five
''' read-write properties over private fields; each Set stores its value and each Get returns it,
''' with no checks. Codigo is an Integer here, so it reads as 0 when unset, and the members match
''' E_Marcas one for one.
''' </summary>
Public Class E_LineaArticulo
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
    Property Estado() As Integer
        Set(ByVal value As Integer)
            xEstado = value
        End Set
        Get
            Return xEstado
        End Get
    End Property
    Property Codigo() As Integer
        Set(ByVal value As Integer)
            xCodigo = value
        End Set
        Get
            Return xCodigo
        End Get
    End Property
    Property Descripcion() As String
        Set(ByVal value As String)
            xDescripcion = value
        End Set
        Get
            Return xDescripcion
        End Get
    End Property

End Class
