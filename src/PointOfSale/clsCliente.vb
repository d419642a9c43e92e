Namespace PointOfSale
''' <summary>
''' The client as CargarDatosCliente reads it; every column is kept as text, Precio and Plazo
''' included.
''' </summary>
Public Class clsCliente
    Public Id As String
    Public NombreComercial As String
    Public Precio As String
    Public Plazo As String
    Public MedioPago As String
    Public Condicion As String
End Class
End Namespace
