Namespace PointOfSale
''' <summary>Un abono (pago) a un documento a crédito.</summary>
Public Class clsAbonoFactura
    Public IdFactura As String
    Public Fecha As String
    Public TipoDocumento As String
    Public IdProveedor As String
    Public IdCaja As String
    Public IdCajero As String
    Public Abono As Double
    Public Saldo As Double
    Public MedioPago As String
End Class
End Namespace
