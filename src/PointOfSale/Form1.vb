Namespace PointOfSale
''' <summary>
''' Ventana principal: cada pantalla del programa se abre dentro de ella desde su menú.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VariablesClases.CargarConfiguracion()
    End Sub

    ' Cada opción del menú muestra su pantalla (su instancia por defecto) dentro de esta ventana.
    Private Sub mnuPantalla_Click(sender As Object, e As EventArgs) Handles mnuCompraManual.Click, mnuAjusteInventario.Click,
            mnuAbrirCajon.Click, mnuDownloadEstimados.Click, mnuImportarClientes.Click, mnuImportarProductos.Click,
            mnuImportarProveedores.Click, mnuAbout.Click
        Dim frm As Form
        Select Case True
            Case sender Is mnuCompraManual : frm = frmCompraManual
            Case sender Is mnuAjusteInventario : frm = frmAjusteInventario
            Case sender Is mnuAbrirCajon : frm = frmAbrirCajon
            Case sender Is mnuDownloadEstimados : frm = frmDownloadEstimados
            Case sender Is mnuImportarClientes : frm = frmImportarClientes
            Case sender Is mnuImportarProductos : frm = frmImportarProductos
            Case sender Is mnuImportarProveedores : frm = frmImportarProveedores
            Case Else : frm = frmAbout
        End Select
        frm.MdiParent = Me
        frm.Show()
        frm.Activate()
    End Sub

End Class
End Namespace
