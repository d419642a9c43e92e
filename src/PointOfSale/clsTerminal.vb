Namespace PointOfSale
''' <summary>La terminal (caja) y su impresora de tiquetes.</summary>
Public Class clsTerminal
    Public Id As String
    Public ImpPtoVenta As String
End Class
End Namespace
