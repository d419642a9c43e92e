Namespace PointOfSale
''' <summary>
''' Encabezado de un documento (compra, cotización, entrada, salida, nota, estimado) y, en
''' VariablesClases.Detalle, una de sus líneas.
''' </summary>
Public Class clsFactura
    Public TipoDocumento As String
    Public Consecutivo As String
    Public Fecha As String
    Public Hora As String
    Public FechaXML As String
    Public IdCaja As String
    Public IdCajero As String
    Public IdProveedor As String
    Public IdCliente As String
    Public MedioPago As String
    Public Condicion As String
    Public Plazo As String
    Public Estado As String
    Public CodigoMoneda As String
    Public CodigoPago As String
    Public CodigoReferencia As String
    Public ClaveReferencia As String
    Public Nota As String
    Public SubTotal As Double
    Public TotalDescuento As Double
    Public TotalExento As Double
    Public TotalGravado As Double
    Public TotalImpuesto As Double
    Public TotalFactura As Double

    ' Línea
    Public IdProducto As String
    ''' <summary>
    ''' Within a line, this field holds the product description; the shared line object itself is
    ''' also named Detalle in VariablesClases.
    ''' </summary>
    Public Detalle As String
    ''' <summary>
    ''' Cantidad must be whole when the product's UnidadMedida is "Unid"; frmEditarLineaCompra
    ''' rejects 2.5, for example.
    ''' </summary>
    Public Cantidad As Double
    Public Precio As Double
    ''' <summary>
    ''' Precio1 to Precio3 are the net price plus Utilidad1 to Utilidad3 percent: 1100 with a 10%
    ''' discount gives 990, and 990 + 30% = 1287.
    ''' </summary>
    Public Precio1 As Double
    Public Precio2 As Double
    Public Precio3 As Double
    Public Pvp As Double
    ''' <summary>
    ''' Descuento and Impuesto are percentages, not amounts.
    ''' </summary>
    Public Descuento As Double
    Public Impuesto As Double
    ''' <summary>
    ''' TotalLinea is Cantidad × Precio before the discount, and MontoDescuento is that total ×
    ''' Descuento / 100: 5 × 1100 = 5500, and 10% of it is 550.
    ''' </summary>
    Public MontoDescuento As Double
    Public TotalLinea As Double
End Class
End Namespace
