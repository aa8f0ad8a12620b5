''' <summary>
''' Holder for one cash register movement. Nothing is validated.
''' </summary>
Public Class E_Caja_Movimiento
    Private xIdEmpleado As Integer
    Private xIdCaja As Integer
    ''' <summary>
    ''' The test opening uses 0 and registers, so a movement need not name a customer.
    ''' </summary>
    Private xIdCliente As Integer
    Private xFechaRegistro As String
    ''' <summary>
    ''' Kind of movement: in the tests 1 is the opening, which makes Validar_Caja_AperturaDAL go
    ''' from no row to one, and 2 is a sale, which ObtenerMontoMovimientoDAL counts and sums.
    ''' </summary>
    Private xIdOpcion As Integer
    Private xConcepto As String
    Private xNroComprobante As String
    Private xTipoComprobante As String
    Private xFormaPago As String
    ''' <summary>
    ''' Importe, Impuesto and Total are not linked here; the caller computes them, e.g. 50 with 18%
    ''' tax gives 9 and 59, and 30.5 gives 5.49 and 35.99.
    ''' </summary>
    Private xImporte As Double
    Private xImpuesto As Double
    ''' <summary>
    ''' Summed by the reports: two sales of 59 and 35.99 plus an opening of 200 give the employee
    ''' report's 294.99.
    ''' </summary>
    Private xTotal As Double
    ''' <summary>
    ''' Free text carried into the daily report's Observacion column.
    ''' </summary>
    Private xObservacion As String
    ''' <summary>
    ''' Open (1) or closed (0); CerrarCajaEmpleadoDAL with 0 closes the employee's movements in one
    ''' call, 3 rows in the tests, after which sums taken with 1 count nothing.
    ''' </summary>
    Private xEstado As Integer

    Property IdEmpleado() As Integer
        Get
            Return xIdEmpleado
        End Get
        Set(ByVal value As Integer)
            xIdEmpleado = value
        End Set
    End Property
    Property IdCaja() As Integer
        Get
            Return xIdCaja
        End Get
        Set(ByVal value As Integer)
            xIdCaja = value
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
    Property FechaRegistro() As String
        Get
            Return xFechaRegistro
        End Get
        Set(ByVal value As String)
            xFechaRegistro = value
        End Set
    End Property
    Property IdOpcion() As Integer
        Get
            Return xIdOpcion
        End Get
        Set(ByVal value As Integer)
            xIdOpcion = value
        End Set
    End Property
    Property Concepto() As String
        Get
            Return xConcepto
        End Get
        Set(ByVal value As String)
            xConcepto = value
        End Set
    End Property
    Property NroComprobante() As String
        Get
            Return xNroComprobante
        End Get
        Set(ByVal value As String)
            xNroComprobante = value
        End Set
    End Property
    Property TipoComprobante() As String
        Get
            Return xTipoComprobante
        End Get
        Set(ByVal value As String)
            xTipoComprobante = value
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
    Property Importe() As Double
        Get
            Return xImporte
        End Get
        Set(ByVal value As Double)
            xImporte = value
        End Set
    End Property
    Property Impuesto() As Double
        Get
            Return xImpuesto
        End Get
        Set(ByVal value As Double)
            xImpuesto = value
        End Set
    End Property
    Property Total() As Double
        Get
            Return xTotal
        End Get
        Set(ByVal value As Double)
            xTotal = value
        End Set
    End Property
    Property Observacion() As String
        Get
            Return xObservacion
        End Get
        Set(ByVal value As String)
            xObservacion = value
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
End Class
