Namespace PointOfSale
''' <summary>
''' Edita una línea de frmCompraManual, que llena las cajas y Variables.PasaCodigo con el código
''' antes de abrirla. Deja en VariablesClases.Detalle la línea recalculada como la calcula
''' AgrgarLinesDetalle (precios 1 a 3 según las utilidades del producto); al salir sin aceptar
''' queda la línea como estaba.
''' </summary>
Public Class frmEditarLineaCompra

    Private Sub frmEditarLineaCompra_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConsultasSQL.CargarDatosProducto()
        txtDetalle.Text = Producto.Detalle
        Detalle = Calcular()
    End Sub

    ''' <summary>La línea con los valores de las cajas, o Nothing si alguno no es válido.</summary>
    Private Function Calcular() As clsFactura
        If IsNumeric(txtCantidad.Text.Trim) = False OrElse IsNumeric(txtPrecio.Text.Trim) = False OrElse IsNumeric(txtDescuento.Text.Trim) = False Then
            MessageBox.Show("Cantidad, Precio o Descuento no son numéricos...!!!", "Atención", MessageBoxButtons.OK)
            Return Nothing
        End If
        Dim linea As New clsFactura
        linea.Cantidad = txtCantidad.Text.Trim
        If Math.Floor(linea.Cantidad) <> linea.Cantidad AndAlso Producto.UnidadMedida = "Unid" Then
            MessageBox.Show("Este Artículo no se puede vender por fracción...!!!", "Atención", MessageBoxButtons.OK)
            Return Nothing
        End If
        linea.Precio = txtPrecio.Text.Trim
        linea.Descuento = txtDescuento.Text.Trim
        linea.Impuesto = txtTarifa.Text.Trim
        Dim neto As Double = linea.Precio - (linea.Precio * linea.Descuento) / 100
        linea.Precio1 = neto + (Producto.Utilidad1 * neto) / 100
        linea.Precio2 = neto + (Producto.Utilidad2 * neto) / 100
        linea.Precio3 = neto + (Producto.Utilidad3 * neto) / 100
        linea.TotalLinea = linea.Cantidad * linea.Precio
        linea.MontoDescuento = (linea.TotalLinea * linea.Descuento) / 100
        txtMontoDescuento.Text = linea.MontoDescuento.ToString("0.000")
        txtImporte.Text = linea.TotalLinea.ToString("0.000")
        Return linea
    End Function

    Private Sub Cajas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCantidad.KeyPress, txtPrecio.KeyPress, txtDescuento.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Calcular()
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim linea As clsFactura = Calcular()
        If linea Is Nothing Then Exit Sub
        Detalle = linea
        Me.Close()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
End Namespace
