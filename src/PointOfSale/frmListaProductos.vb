Namespace PointOfSale
''' <summary>
''' Lista de productos. El elegido (doble clic, Enter o Aceptar) deja su código en
''' Variables.PasaCodigo y lo carga la pantalla que abrió la lista (Variables.NombreForm).
''' </summary>
Public Class frmListaProductos
    Inherits frmLista

    Public Sub New()
        MyBase.New("Lista de Productos", "SELECT Codigo, Detalle, Costo, Precio1, Existencia FROM productos ORDER BY Detalle")
    End Sub

    Protected Overrides Sub Elegir(fila As DataGridViewRow)
        Variables.PasaCodigo = fila.Cells("Codigo").Value.ToString
        If Variables.NombreForm = "CompraManual" Then
            frmCompraManual.CargarProducto()
        ElseIf Variables.NombreForm = "AjusteInventario" Then
            frmAjusteInventario.CargarProducto()
        End If
    End Sub
End Class
End Namespace
