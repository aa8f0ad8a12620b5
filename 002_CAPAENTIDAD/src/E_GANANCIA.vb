''' <summary>
''' Holds an integer opcion and two date strings, fecha1 and fecha2, each behind a property that
''' stores and returns the value unchanged, with 0 and Nothing as the defaults when unset.
''' </summary>
Public Class E_GANANCIA
    Private xopcion As Integer
    Private xfecha1 As String
    Private xfecha2 As String
    Property opcion() As Integer
        Get
            Return xopcion
        End Get
        Set(ByVal value As Integer)
            xopcion = value
        End Set
    End Property
    Property fecha1() As String
        Get
            Return xfecha1
        End Get
        Set(ByVal value As String)
            xfecha1 = value
        End Set
    End Property
    Property fecha2() As String
        Get
            Return xfecha2
        End Get
        Set(ByVal value As String)
            xfecha2 = value
        End Set
    End Property
End Class
