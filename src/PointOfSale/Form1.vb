Namespace PointOfSale
''' <summary>
''' Ventana principal: cada pantalla del programa se abre dentro de ella desde su menú.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VariablesClases.CargarConfiguracion()
    End Sub

    Private Sub mnuAbrirCajon_Click(sender As Object, e As EventArgs) Handles mnuAbrirCajon.Click
        frmAbrirCajon.MdiParent = Me
        frmAbrirCajon.Show()
    End Sub

    Private Sub mnuDownloadEstimados_Click(sender As Object, e As EventArgs) Handles mnuDownloadEstimados.Click
        frmDownloadEstimados.MdiParent = Me
        frmDownloadEstimados.Show()
    End Sub

    Private Sub mnuImportarClientes_Click(sender As Object, e As EventArgs) Handles mnuImportarClientes.Click
        frmImportarClientes.MdiParent = Me
        frmImportarClientes.Show()
    End Sub

    Private Sub mnuImportarProductos_Click(sender As Object, e As EventArgs) Handles mnuImportarProductos.Click
        frmImportarProductos.MdiParent = Me
        frmImportarProductos.Show()
    End Sub

    Private Sub mnuImportarProveedores_Click(sender As Object, e As EventArgs) Handles mnuImportarProveedores.Click
        frmImportarProveedores.MdiParent = Me
        frmImportarProveedores.Show()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        frmAbout.MdiParent = Me
        frmAbout.Show()
    End Sub

End Class
End Namespace
