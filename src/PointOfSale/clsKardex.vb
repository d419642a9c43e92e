Namespace PointOfSale
''' <summary>Un movimiento de inventario; IdTransaccion 1 entrada, 2 salida, 3 ajuste.</summary>
Public Class clsKardex
    Public Fecha As String
    ''' <summary>
    ''' The tests use IdTransaccion 1 for a purchase, 2 for a stock-out and 3 for an adjustment.
    ''' </summary>
    Public IdTransaccion As Integer
    Public IdFactura As Integer
    Public TipoDoc As String
    Public IdProducto As String
    ''' <summary>
    ''' Cantidad can be negative in an adjustment, and Total is Cantidad × Costo: −2 × 500 = −1000.
    ''' </summary>
    Public Cantidad As Double
    Public Costo As Double
    Public Venta As Double
    Public Total As Double
    Public Nota As String
End Class
End Namespace
