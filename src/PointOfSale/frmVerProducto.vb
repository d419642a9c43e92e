Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' Muestra el producto en uso (VariablesClases.Producto, el último cargado) tal como está en la
''' tabla productos: un renglón por dato.
''' </summary>
Public Class frmVerProducto

    Private Sub frmVerProducto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        ConexionDB.Conectar()
        Try
            Dim cmd As New MySqlCommand("SELECT Codigo, Detalle, UnidadMedida, Costo, Utilidad1, Utilidad2, Utilidad3, Precio1, Precio2, Precio3, Tarifa, Pvp, Existencia, Minimo, Maximo FROM productos WHERE Codigo = @Codigo", ConexionDB.Conexion)
            cmd.Parameters.AddWithValue("@Codigo", VariablesClases.Producto.Codigo)
            Call New MySqlDataAdapter(cmd).Fill(dt)
        Finally
            ConexionDB.Desconectar()
        End Try
        For Each columna As DataColumn In dt.Columns
            dgvDatos.Rows.Add(columna.ColumnName, If(dt.Rows.Count > 0, dt.Rows(0)(columna).ToString, ""))
        Next
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
End Namespace
