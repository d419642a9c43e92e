Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' La ventana de las listas (frmListaProductos, frmListaProveedores, frmListaFacturaElectronica):
''' muestra las filas de su consulta; la fila elegida (doble clic, Enter o Aceptar) la toma Elegir
''' de cada lista y la ventana se cierra.
''' </summary>
Public MustInherit Class frmLista

    Private ReadOnly consulta As String

    Protected Sub New(titulo As String, consulta As String)
        InitializeComponent()
        Me.Name = Me.GetType().Name
        Me.Text = titulo
        Label3.Text = titulo
        Me.consulta = consulta
    End Sub

    Protected MustOverride Sub Elegir(fila As DataGridViewRow)

    Private Sub frmLista_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        ConexionDB.Conectar()
        Try
            Call New MySqlDataAdapter(consulta, ConexionDB.Conexion).Fill(dt)
        Finally
            ConexionDB.Desconectar()
        End Try
        dgvLista.DataSource = dt
    End Sub

    Private Sub Elegir()
        If dgvLista.CurrentRow Is Nothing Then Exit Sub
        Elegir(dgvLista.CurrentRow)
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
