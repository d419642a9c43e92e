Namespace PointOfSale
''' <summary>
''' Lista de proveedores. El elegido (doble clic, Enter o Aceptar) deja su Id en
''' Variables.PasaCodigo y lo carga la pantalla que abrió la lista (Variables.NombreForm).
''' </summary>
Public Class frmListaProveedores
    Inherits frmLista

    Public Sub New()
        MyBase.New("Lista de Proveedores", "SELECT Id, NombreComercial AS Nombre, Cedula, Telefono, Condicion FROM proveedores ORDER BY NombreComercial")
    End Sub

    Protected Overrides Sub Elegir(fila As DataGridViewRow)
        Variables.PasaCodigo = fila.Cells("Id").Value.ToString
        If Variables.NombreForm = "CompraManual" Then
            frmCompraManual.CargarProveedor()
        End If
    End Sub
End Class
End Namespace
