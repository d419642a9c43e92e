Namespace PointOfSale
''' <summary>
''' Los objetos en uso: el documento y su línea, el movimiento de kardex, el abono, el ajuste, y la
''' terminal, cajero, usuario y empresa que se leen de My.Settings al iniciar (CargarConfiguracion).
''' </summary>
Public Module VariablesClases
    Public Factura As New clsFactura
    Public Detalle As New clsFactura
    Public Kardex As New clsKardex
    Public Abono As New clsAbonoFactura
    Public Ajuste As New clsAjusteInventario
    Public Terminal As New clsTerminal
    Public Cajero As New clsCajero
    Public Usuario As New clsUsuario
    Public Producto As New clsProducto
    Public Proveedor As New clsProveedor
    Public Cliente As New clsCliente
    Public Empresa As New clsEmpresa

    Public Sub CargarConfiguracion()
        Terminal.Id = My.Settings.TerminalId
        Terminal.ImpPtoVenta = My.Settings.ImpPtoVenta
        Cajero.Id = My.Settings.CajeroId
        Cajero.Nombre = My.Settings.CajeroNombre
        Usuario.Nombre = My.Settings.UsuarioNombre
        Empresa.NombreComercial = My.Settings.EmpresaNombreComercial
        Empresa.Representante = My.Settings.EmpresaRepresentante
        Empresa.Cedula = My.Settings.EmpresaCedula
        Empresa.Telefono = My.Settings.EmpresaTelefono
        Empresa.Direccion1 = My.Settings.EmpresaDireccion1
        Empresa.Direccion2 = My.Settings.EmpresaDireccion2
        Empresa.CorreoElectronico = My.Settings.EmpresaCorreoElectronico
        Empresa.CodigoPais = My.Settings.EmpresaCodigoPais
        Empresa.CasaMatriz = My.Settings.EmpresaCasaMatriz
    End Sub
End Module
End Namespace
