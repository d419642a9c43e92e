Namespace PointOfSale
''' <summary>
''' The supplier as CargarDatosProveedor reads it; all text, including Plazo, such as "30".
''' </summary>
Public Class clsProveedor
    Public Id As String
    Public NombreComercial As String
    Public CorreoElectronico As String
    Public MedioPago As String
    Public Condicion As String
    Public Plazo As String
End Class
End Namespace
