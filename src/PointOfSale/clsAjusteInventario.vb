Namespace PointOfSale
''' <summary>Encabezado de un ajuste (conteo) de inventario.</summary>
Public Class clsAjusteInventario
    Public Id As Integer
    Public Fecha As String
    Public Usuario As String
    Public Aplicado As Boolean
    Public Nota As String
End Class
End Namespace
