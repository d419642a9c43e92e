Namespace PointOfSale
''' <summary>
''' The company data that CargarConfiguracion copies from My.Settings at startup; all fields are
''' text, including CodigoPais and CasaMatriz.
''' </summary>
Public Class clsEmpresa
    Public NombreComercial As String
    Public Representante As String
    Public Cedula As String
    Public Telefono As String
    Public Direccion1 As String
    Public Direccion2 As String
    Public CorreoElectronico As String
    Public CodigoPais As String
    Public CasaMatriz As String
End Class
End Namespace
