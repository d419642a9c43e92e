Namespace PointOfSale
' Las opciones del menú de Form1 que abren las pantallas de compras y de ajuste de inventario.
Partial Class Form1

    Private Sub mnuCompraManual_Click(sender As Object, e As EventArgs) Handles mnuCompraManual.Click
        frmCompraManual.MdiParent = Me
        frmCompraManual.Show()
    End Sub

    Private Sub mnuAjusteInventario_Click(sender As Object, e As EventArgs) Handles mnuAjusteInventario.Click
        frmAjusteInventario.MdiParent = Me
        frmAjusteInventario.Show()
    End Sub

End Class
End Namespace
