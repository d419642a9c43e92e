Namespace PointOfSale
''' <summary>
''' Lista de las compras guardadas. La elegida (doble clic, Enter o Aceptar) queda como documento
''' de referencia en frmCompraManual: su tipo de documento ("01", el de una compra) y su número.
''' </summary>
Public Class frmListaFacturaElectronica
    Inherits frmLista

    Public Sub New()
        MyBase.New("Lista de Facturas", "SELECT c.Id, c.Fecha, p.NombreComercial AS Proveedor, c.Total, c.Estado FROM compra c LEFT JOIN proveedores p ON p.Id = c.IdProveedor ORDER BY c.Id DESC")
    End Sub

    Protected Overrides Sub Elegir(fila As DataGridViewRow)
        frmCompraManual.lblCodigoReferencia.Text = "01"
        frmCompraManual.lblClaveReferencia.Text = fila.Cells("Id").Value.ToString
    End Sub
End Class
End Namespace
