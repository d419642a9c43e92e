Namespace PointOfSale
''' <summary>
''' The cashier, whose Id and Nombre CargarConfiguracion copies from My.Settings at startup.
''' </summary>
Public Class clsCajero
    Public Id As String
    Public Nombre As String
End Class
End Namespace
