''' <summary>
''' Collects in one E_Kardex object the document and guide numbers, descriptions, quantities,
''' prices, article and supplier ids and date inputs, each behind a property that stores and returns
''' its private field unchanged. Two integer selectors, Opcion and OpcionDetalle, sit beside the
''' data and are read by other code; their values are not checked here. Because no member is derived
''' from another, callers must fill Cantidad, Saldo and the prices themselves, and changing Cantidad
''' does not update Saldo.
''' </summary>
Public Class E_Kardex
    Private xOpcion As Integer
    Private xDescripcion As String
    ''' <summary>
    ''' idEmpleado is a String here, unlike the Integer IdEmpleado of E_Factura, E_GuiaRemision and
    ''' E_Proforma, so callers convert when moving a value between them.
    ''' </summary>
    Private xidEmpleado As String
    Private xDocumento As String
    Private xNroDocumento As String
    Private xDescEnt As String
    Private xNroOrden As String
    Private xMotivoS As String
    Private xObservacionS As String
    Private xNroReq As String
    ''' <summary>
    ''' Nro_guiaE and Nro_guiaS are two separate strings; setting one never touches the other.
    ''' </summary>
    Private xNro_guiaE As String
    Private xNro_guiaS As String
    ''' <summary>
    ''' Nro_Kardex is an Integer, so it reads as 0 when unset and cannot hold leading zeros or
    ''' letters, unlike the String number fields above it.
    ''' </summary>
    Private xNro_Kardex As Integer
    ''' <summary>
    ''' Fecha is a real Date, reading as Date.MinValue (January 1 of year 1) when unset, while
    ''' KardexFecha1, KardexFecha2 and FechaVenc are plain text.
    ''' </summary>
    Private xFecha As Date
    Private xOpcionDetalle As Integer
    ''' <summary>
    ''' Cantidad and Saldo are whole numbers stored independently; nothing here keeps Saldo
    ''' consistent with Cantidad.
    ''' </summary>
    Private xCantidad As Integer
    Private xSaldo As Integer
    ''' <summary>
    ''' idArticulo is text, so article codes keep their exact characters, including leading zeros.
    ''' </summary>
    Private xidArticulo As String
    ''' <summary>
    ''' precio and precioVenta are Double values with no relation enforced between them; both start
    ''' at 0.0.
    ''' </summary>
    Private xprecio As Double
    Private xKardexFecha1 As String
    Private xKardexFecha2 As String
    ''' <summary>
    ''' IdProveedor is an Integer, so an unset supplier id reads as 0.
    ''' </summary>
    Private xIdProveedor As Integer
    Private xprecioVenta As Double
    ''' <summary>
    ''' FechaVenc is held as a string, so no date format or range is checked when it is set.
    ''' </summary>
    Private xFechaVenc As String

    Property Opcion() As Integer
        Get
            Return xOpcion
        End Get
        Set(ByVal value As Integer)
            xOpcion = value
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
    Property idEmpleado() As String
        Get
            Return xidEmpleado
        End Get
        Set(ByVal value As String)
            xidEmpleado = value
        End Set
    End Property
    Property Documento() As String
        Get
            Return xDocumento
        End Get
        Set(ByVal value As String)
            xDocumento = value
        End Set
    End Property

    Property NroDocumento() As String
        Get
            Return xNroDocumento
        End Get
        Set(ByVal value As String)
            xNroDocumento = value
        End Set
    End Property
    Property DescEnt() As String
        Get
            Return xDescEnt
        End Get
        Set(ByVal value As String)
            xDescEnt = value
        End Set
    End Property
    Property NroOrden() As String
        Get
            Return xNroOrden
        End Get
        Set(ByVal value As String)
            xNroOrden = value
        End Set
    End Property
    Property MotivoS() As String
        Get
            Return xMotivoS
        End Get
        Set(ByVal value As String)
            xMotivoS = value
        End Set
    End Property
    Property ObservacionS() As String
        Get
            Return xObservacionS
        End Get
        Set(ByVal value As String)
            xObservacionS = value
        End Set
    End Property
    Property NroReq() As String
        Get
            Return xNroReq
        End Get
        Set(ByVal value As String)
            xNroReq = value
        End Set
    End Property
    Property Nro_guiaE() As String
        Get
            Return xNro_guiaE
        End Get
        Set(ByVal value As String)
            xNro_guiaE = value
        End Set
    End Property
    Property Nro_guiaS() As String
        Get
            Return xNro_guiaS
        End Get
        Set(ByVal value As String)
            xNro_guiaS = value
        End Set
    End Property
    Property Nro_Kardex() As Integer
        Get
            Return xNro_Kardex
        End Get
        Set(ByVal value As Integer)
            xNro_Kardex = value
        End Set
    End Property
    Property Fecha() As Date
        Get
            Return xFecha
        End Get
        Set(ByVal value As Date)
            xFecha = value
        End Set
    End Property
    Property OpcionDetalle() As Integer
        Get
            Return xOpcionDetalle
        End Get
        Set(ByVal value As Integer)
            xOpcionDetalle = value
        End Set
    End Property
    Property Cantidad() As Integer
        Get
            Return xCantidad
        End Get
        Set(ByVal value As Integer)
            xCantidad = value
        End Set
    End Property

    Property Saldo() As Integer
        Get
            Return xSaldo
        End Get
        Set(ByVal value As Integer)
            xSaldo = value
        End Set
    End Property
    Property idArticulo() As String
        Get
            Return xidArticulo
        End Get
        Set(ByVal value As String)
            xidArticulo = value

        End Set
    End Property
    Property precio() As Double
        Get
            Return xprecio
        End Get
        Set(ByVal value As Double)
            xprecio = value

        End Set
    End Property
    Property KardexFecha1() As String
        Get
            Return xKardexFecha1
        End Get
        Set(ByVal value As String)
            xKardexFecha1 = value

        End Set
    End Property
    Property KardexFecha2() As String
        Get
            Return xKardexFecha2
        End Get
        Set(ByVal value As String)
            xKardexFecha2 = value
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
    Property precioVenta() As Double
        Get
            Return xprecioVenta
        End Get
        Set(ByVal value As Double)
            xprecioVenta = value
        End Set
    End Property
    Property FechaVenc() As String
        Get
            Return xFechaVenc
        End Get
        Set(ByVal value As String)
            xFechaVenc = value
        End Set
    End Property
End Class
