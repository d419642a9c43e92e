Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' Lista de las compras guardadas. La elegida (doble clic, Enter o Aceptar) queda como documento
''' de referencia en frmCompraManual: su tipo de documento ("01", el de una compra) y su número.
''' </summary>
Public Class frmListaFacturaElectronica

    Private Sub frmListaFacturaElectronica_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        ConexionDB.Conectar()
        Try
            Call New MySqlDataAdapter("SELECT c.Id, c.Fecha, p.NombreComercial AS Proveedor, c.Total, c.Estado FROM compra c LEFT JOIN proveedores p ON p.Id = c.IdProveedor ORDER BY c.Id DESC", ConexionDB.Conexion).Fill(dt)
        Finally
            ConexionDB.Desconectar()
        End Try
        dgvLista.DataSource = dt
    End Sub

    Private Sub Elegir()
        If dgvLista.CurrentRow Is Nothing Then Exit Sub
        frmCompraManual.lblCodigoReferencia.Text = "01"
        frmCompraManual.lblClaveReferencia.Text = dgvLista.CurrentRow.Cells("Id").Value.ToString
        Me.Close()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Elegir()
    End Sub

    Private Sub dgvLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLista.CellDoubleClick
        If e.RowIndex >= 0 Then Elegir()
    End Sub

    Private Sub dgvLista_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvLista.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Elegir()
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
End Namespace
