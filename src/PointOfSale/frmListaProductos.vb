Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' Lista de productos. El elegido (doble clic, Enter o Aceptar) deja su código en
''' Variables.PasaCodigo y lo carga la pantalla que abrió la lista (Variables.NombreForm).
''' </summary>
Public Class frmListaProductos

    Private Sub frmListaProductos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        ConexionDB.Conectar()
        Try
            Call New MySqlDataAdapter("SELECT Codigo, Detalle, Costo, Precio1, Existencia FROM productos ORDER BY Detalle", ConexionDB.Conexion).Fill(dt)
        Finally
            ConexionDB.Desconectar()
        End Try
        dgvLista.DataSource = dt
    End Sub

    Private Sub Elegir()
        If dgvLista.CurrentRow Is Nothing Then Exit Sub
        Variables.PasaCodigo = dgvLista.CurrentRow.Cells("Codigo").Value.ToString
        If Variables.NombreForm = "CompraManual" Then
            frmCompraManual.CargarProducto()
        ElseIf Variables.NombreForm = "AjusteInventario" Then
            frmAjusteInventario.CargarProducto()
        End If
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
