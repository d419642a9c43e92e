Namespace PointOfSale
''' <summary>
''' The user name that CargarConfiguracion copies from My.Settings at startup.
''' </summary>
Public Class clsUsuario
    Public Nombre As String
End Class
End Namespace
