Namespace PointOfSale
''' <summary>
''' The product as CargarDatosProducto reads it; Utilidad1 to Utilidad3 are the percentages behind
''' Precio1 to Precio3.
''' </summary>
Public Class clsProducto
    Public Codigo As String
    Public Detalle As String
    Public UnidadMedida As String
    Public Costo As Double
    Public Existencia As Double
    Public Tarifa As Double
    Public Utilidad1 As Double
    Public Utilidad2 As Double
    Public Utilidad3 As Double
End Class
End Namespace
