''' <summary>
''' Holds idLinea alongside idSubCategoria. Nothing here checks that either id exists, and both
''' default to 0.
''' </summary>
Public Class E_Subcategoria
    ''' <summary>
    ''' opcion and estado start at 0 when never set, and no Integer field here is range-checked.
    ''' </summary>
    Private xopcion As Integer
    Private xidLinea As Integer
    Private xidSubCategoria As Integer
    ''' <summary>
    ''' Descripcion stays Nothing until assigned, and the setter stores Nothing as given.
    ''' </summary>
    Private xDescripcion As String
    Private xestado As Integer

    ''' <summary>
    ''' Each property passes straight through to its private field, so a read returns the last value
    ''' written, unconverted.
    ''' </summary>
    Property opcion() As Integer
        Set(ByVal value As Integer)
            xopcion = value
        End Set
        Get
            Return xopcion
        End Get
    End Property
    Property idLinea() As Integer
        Set(ByVal value As Integer)
            xidLinea = value
        End Set
        Get
            Return xidLinea
        End Get
    End Property
    Property idSubCategoria() As Integer
        Set(ByVal value As Integer)
            xidSubCategoria = value
        End Set
        Get
            Return xidSubCategoria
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
    ''' <summary>
    ''' Any Integer is accepted for estado.
    ''' </summary>
    Property estado() As Integer
        Set(ByVal value As Integer)
            xestado = value
        End Set
        Get
            Return xestado
        End Get
    End Property

End Class
