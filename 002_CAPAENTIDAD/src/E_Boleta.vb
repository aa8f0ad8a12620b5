''' <summary>
''' Holder for a receipt header: a sale document of the same shape as an invoice.
''' </summary>
Public Class E_Boleta
    Inherits E_Factura
End Class
