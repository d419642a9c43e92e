' Builds and posts a physical-count adjustment: each counted product, typed in or read from a
' comma-separated text file, becomes a grid line whose count is compared with the stock the kardex
' implies. Saving writes a header, then one detail row, one stock overwrite and one kardex row per
' line. The line builders share form fields with the kardex queries: ObtenerEntradasKardex and
' ObtenerSalidasKardex fill TotalEntradas and TotalSalidas, TieneInventarioInicial fills
' InvInicial and TieneAjusteInventario fills Ajustes, so all four must run for a code before
' StockTeorico and Diferencia are computed. The kardex rows written at save carry Doc "Ajuste" and
' the line's type as Nota, which are exactly the rows the two Tiene functions look for on the next
' count, so each saved adjustment feeds the next one's theoretical stock. Grid columns are read by
' position: 0 code, 2 count, 3 price, 5 system stock, 6 amount, 7 kardex difference, 8 type.
Imports MySql.Data.MySqlClient
Imports System.IO

Namespace PointOfSale
Public Class frmAjusteInventario
    ''' <summary>
    ''' Rows parsed from the last text file loaded, with Codigo as String and Conteo as Double;
    ''' AgregarLinesDetalle walks it. CargarDocumentos declares a local of the same name, which does
    ''' not touch this field.
    ''' </summary>
    Private dt As DataTable
    ''' <summary>
    ''' Product code of the line being built; set by AgregarLinesDetalle, AgrgarLineaDetalle and
    ''' ActualizarImporte and passed to each kardex query.
    ''' </summary>
    Private codigo As String
    ''' <summary>
    ''' Count minus StockTeorico for the last line computed; it goes into grid column 7 and from
    ''' there into the kardex row's Cantidad at save.
    ''' </summary>
    Private Diferencia As Double
    Private SaldoActual As Double
    Private SaldoAnterior As Double

    ''' <summary>
    ''' Stock implied by the kardex: entries minus exits, plus InvInicial once an initial inventory
    ''' exists, plus Ajustes once adjustments exist.
    ''' </summary>
    Private StockTeorico As Double
    ''' <summary>
    ''' Physical count of the current line; in every branch it becomes the line's quantity.
    ''' </summary>
    Private ConteoFisico As Double
    ''' <summary>
    ''' Filled by ObtenerEntradasKardex and ObtenerSalidasKardex; each query sets its field to 0
    ''' when the product has no matching kardex rows.
    ''' </summary>
    Private TotalEntradas As Double
    Private TotalSalidas As Double
    ''' <summary>
    ''' InvInicial is reset to 0 and filled by TieneInventarioInicial, Ajustes the same way by
    ''' TieneAjusteInventario, so both must be called for the current code before they are read.
    ''' </summary>
    Private InvInicial As Double
    Private Ajustes As Double
    ''' <summary>
    ''' One grid line before it is added; Importe is Precio times ExistenciaFisica, so a count of 12
    ''' at a price of 2.50 gives 30.00.
    ''' </summary>
    Public Class clsLineaDetalle
        Public Property IdProducto As String
        Public Property Detalle As String
        Public Property Precio As Double
        Public Property ExistenciaSistema As Double
        Public Property ExistenciaFisica As Double
        Public Property Tarifa As Double
        Public Property Importe As Double
        Public Property Kardex As Double
        Public Property TipoMovimiento As String
    End Class
    ''' <summary>
    ''' Win32 imports used at load to take an item off the form's system menu.
    ''' </summary>
    Private Declare Function GetSystemMenu Lib "USER32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function RemoveMenu Lib "USER32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Public row As Integer

    Private Sub frmAjusteInventario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hMenu As Integer, Result As Integer
        hMenu = GetSystemMenu(Me.Handle, 0)
        ' RemoveMenu's flag 1024 is MF_BYPOSITION, so the 1 is read as a position in the system
        ' menu, not as a command id.
        Result = RemoveMenu(hMenu, 1, 1024)

        Call CargarBodegas()
        CargarDocumentos()
    End Sub


    ''' <summary>
    ''' Fills cmbBodega with Id and Nombre from bodegas ordered by Id and selects the first entry,
    ''' which needs at least one warehouse row, since selecting index 0 in an empty combo throws.
    ''' </summary>
    Private Sub CargarBodegas()
        ConexionDB.Conectar()
        ConexionDB.cargarCombo("bodegas", "Id,Nombre", "order by Id", cmbBodega)
        cmbBodega.SelectedIndex = 0
        ConexionDB.Desconectar()
    End Sub
    ''' <summary>
    ''' Binds cmbDocumento to a two-row in-memory table, so the choices are fixed here and not read
    ''' from the database: Id 1 "Inventario inicial" and Id 2 "Ajuste de Inventario".
    ''' </summary>
    Private Sub CargarDocumentos()
        cmbDocumento.Items.Clear()

        Dim dt = New DataTable("Tabla")
        dt.Columns.Add("Id")
        dt.Columns.Add("Detalle")

        Dim dr As DataRow = dt.NewRow()
        dr("Id") = "1"
        dr("Detalle") = "Inventario inicial"
        dt.Rows.Add(dr)

        dr = dt.NewRow()
        dr("Id") = "2"
        dr("Detalle") = "Ajuste de Inventario"
        dt.Rows.Add(dr)
        cmbDocumento.DataSource = dt
        cmbDocumento.ValueMember = "Id"
        cmbDocumento.DisplayMember = "Detalle"
    End Sub
    ''' <summary>
    ''' Resets the form for a new document: index 0 picks "Inventario inicial", the grid is emptied
    ''' and the total shown as 0.00. Both the save button and the file load call it, so a loaded
    ''' file replaces whatever lines were on screen.
    ''' </summary>
    Public Sub LimpiarFactura()
        Variables.Reenviado = False
        cmbDocumento.SelectedIndex = 0

        txtCodigo.Text = ""
        txtTotal.Text = "0.00"
        dgvDatos.Rows.Clear()
        txtCodigo.Focus()
    End Sub


    ''' <summary>
    ''' Applies headers, alignment, number formats and widths to the nine grid columns by index; it
    ''' runs after every added line, so the grid must already define at least nine columns. The
    ''' formats act only on cells holding numbers, not on values already written as text.
    ''' </summary>
    Private Sub FormatoGrilla()
        With dgvDatos
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' Cambiar el título de la primera columna
            .Columns(0).HeaderText = "Codigo"
            .Columns(1).HeaderText = "Detalle"
            .Columns(2).HeaderText = "Cant."
            .Columns(3).HeaderText = "Precio.U"
            .Columns(4).HeaderText = "Tarifa"
            .Columns(5).HeaderText = "Existencia"
            .Columns(6).HeaderText = "Importe"
            .Columns(7).HeaderText = "Kardex"
            .Columns(8).HeaderText = "Tipo-Movimiento"
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Count shows three decimals, matching the text box format used when a line is added;
            ' money columns and the kardex difference show two.
            .Columns(2).DefaultCellStyle.Format = "0.000"
            .Columns(3).DefaultCellStyle.Format = "0.00"
            .Columns(4).DefaultCellStyle.Format = "0.00"
            .Columns(5).DefaultCellStyle.Format = "0.00"
            .Columns(6).DefaultCellStyle.Format = "0.00"
            .Columns(7).DefaultCellStyle.Format = "0.00"

            .Columns(0).Width = 100
            .Columns(1).Width = 300
            .Columns(2).Width = 70
            .Columns(3).Width = 80
            .Columns(4).Width = 70
            .Columns(5).Width = 80
            .Columns(6).Width = 100
            .Columns(7).Width = 70
            .Columns(8).Width = 200
        End With
    End Sub

    ''' <summary>
    ''' Fills the shared header object and runs the four writes in a fixed order: the header insert
    ''' must come first because the detail and kardex rows take VariablesClases.Ajuste.Id from it.
    ''' Each step opens and closes its own connection and none is undone when a later step throws,
    ''' so rows written before an error stay in the database. Errors are shown here and not
    ''' rethrown, so the caller cannot tell a failed save from a good one.
    ''' </summary>
    Public Sub GuardarFactura()
        VariablesClases.Ajuste = New clsAjusteInventario
        VariablesClases.Kardex = New clsKardex

        VariablesClases.Ajuste.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        VariablesClases.Ajuste.Usuario = VariablesClases.Usuario.Nombre
        VariablesClases.Ajuste.Aplicado = True
        VariablesClases.Ajuste.Nota = txtNota.Text

        Try
            Call GuardarAjusteInventario()
            Call GuardarDetallesAjuste()
            Call ModificarExistenciaProductos()
            Call RegistrarKardex()

            MessageBox.Show("Documento se guardó con éxito...!!!", "Atención", MessageBoxButtons.OK)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        Finally
            ' Runs whether or not one of the steps threw.
            Call ConexionDB.Desconectar()
        End Try

    End Sub

    ''' <summary>
    ''' Inserts the header and reads its generated key back. MySQL keeps LAST_INSERT_ID per
    ''' connection, so the SELECT has to run on the same open connection before Desconectar. On
    ''' error it shows its own message and rethrows, so GuardarFactura shows a second message and
    ''' skips the remaining steps.
    ''' </summary>
    Private Sub GuardarAjusteInventario()
        Try
            Call ConexionDB.Conectar()

            Dim query As String = "INSERT INTO ajusteinventario (Fecha, Usuario, Aplicado, Nota) VALUES (@Fecha, @Usuario, @Aplicado, @Nota)"
            Dim cmd As New MySqlCommand(query, Conexion)
            cmd.Parameters.AddWithValue("@Fecha", VariablesClases.Ajuste.Fecha)
            cmd.Parameters.AddWithValue("@Usuario", VariablesClases.Ajuste.Usuario)
            cmd.Parameters.AddWithValue("@Aplicado", VariablesClases.Ajuste.Aplicado)
            cmd.Parameters.AddWithValue("@Nota", VariablesClases.Ajuste.Nota)

            cmd.ExecuteNonQuery()

            Dim cmd2 As New MySqlCommand("SELECT LAST_INSERT_ID()", Conexion)
            VariablesClases.Ajuste.Id = cmd2.ExecuteScalar()

            Call ConexionDB.Desconectar()

        Catch ex As Exception
            Call ConexionDB.Desconectar()
            MessageBox.Show("Error al guardar el ajuste: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes one detail row per grid line. The difference stored here is the count minus the
    ''' product's stored Existencia from column 5, not the kardex difference in column 7: with
    ''' Existencia 40 and a count of 35 this row gets -5, even when the kardex line shows -2.
    ''' </summary>
    Private Sub GuardarDetallesAjuste()
        For Each row As DataGridViewRow In dgvDatos.Rows

            Dim idAjuste As Integer = VariablesClases.Ajuste.Id
            Dim idProducto As String = row.Cells(0).Value.ToString()
            Dim existenciaFisica As Double = Convert.ToDouble(row.Cells(2).Value)
            Dim existenciaSistema As Double = Convert.ToDouble(row.Cells(5).Value)
            Dim diferencia As Double = existenciaFisica - existenciaSistema

            Call ConexionDB.Conectar()

            Dim cmd As New MySqlCommand("INSERT INTO ajusteinventariodetalle (IdAjuste, IdProducto, ExistenciaSistema, ExistenciaFisica, Diferencia) VALUES (@IdAjuste, @IdProducto, @ExistenciaSistema, @ExistenciaFisica, @Diferencia)", Conexion)
            cmd.Parameters.AddWithValue("@IdAjuste", idAjuste)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)
            cmd.Parameters.AddWithValue("@ExistenciaSistema", existenciaSistema)
            cmd.Parameters.AddWithValue("@ExistenciaFisica", existenciaFisica)
            cmd.Parameters.AddWithValue("@Diferencia", diferencia)

            cmd.ExecuteNonQuery()
            Call ConexionDB.Desconectar()
        Next
    End Sub

    ''' <summary>
    ''' Overwrites each product's Existencia with the count instead of adding a difference:
    ''' Existencia 40 and a count of 35 leave 35. When a code appears on two lines, the later line's
    ''' count is the one that remains.
    ''' </summary>
    Private Sub ModificarExistenciaProductos()
        For Each row As DataGridViewRow In dgvDatos.Rows
            Dim codigo As String = row.Cells(0).Value.ToString()
            Dim existenciaFisica As Double = Convert.ToDouble(row.Cells(2).Value)

            Call ConexionDB.Conectar()

            Dim updateCmd As New MySqlCommand("UPDATE productos SET Existencia = @Existencia WHERE Codigo = @Codigo", Conexion)
            updateCmd.Parameters.AddWithValue("@Existencia", existenciaFisica)
            updateCmd.Parameters.AddWithValue("@Codigo", codigo)
            updateCmd.ExecuteNonQuery()
            Call ConexionDB.Desconectar()
        Next
    End Sub


    ''' <summary>
    ''' Adds one kardex row per line with Doc "Ajuste", the line's difference from column 7 as
    ''' Cantidad and its type from column 8 as Nota. Those Nota values are what
    ''' TieneInventarioInicial and TieneAjusteInventario filter on, so this step is what makes a
    ''' product count as having an initial inventory or earlier adjustments next time. The fields
    ''' set before the loop are shared by every row, while the per-line fields of the one
    ''' VariablesClases.Kardex object are overwritten on each pass.
    ''' </summary>
    Private Sub RegistrarKardex()
        VariablesClases.Kardex.IdFactura = VariablesClases.Ajuste.Id
        VariablesClases.Kardex.IdTransaccion = 3
        VariablesClases.Kardex.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        VariablesClases.Kardex.TipoDoc = "Ajuste"

        For Each row As DataGridViewRow In dgvDatos.Rows

            VariablesClases.Kardex.IdProducto = row.Cells(0).Value.ToString
            ' Costo is the price column, which starts as the product's cost but can be changed in
            ' txtPrecio before the line is added.
            VariablesClases.Kardex.Costo = Convert.ToDouble(row.Cells(3).Value)
            ' A negative difference is posted as a negative Cantidad on the same kind of row; it
            ' is not turned into an exit.
            VariablesClases.Kardex.Cantidad = Convert.ToDouble(row.Cells(7).Value)
            VariablesClases.Kardex.Nota = row.Cells(8).Value.ToString
            VariablesClases.Kardex.Venta = 0

            ' Total values that posted quantity at cost, as on the other kardex rows.
            VariablesClases.Kardex.Total = VariablesClases.Kardex.Cantidad * VariablesClases.Kardex.Costo

            Call ConexionDB.Conectar()

            Dim cmd As New MySqlCommand("INSERT INTO kardex (Fecha, IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Costo, Venta, Total, Nota) VALUES (@Fecha, @IdTransaccion, @IdFactura, @Doc, @IdProducto, @Cantidad, @Costo, @Venta, @Total, @Nota)", Conexion)
            cmd.Parameters.AddWithValue("@Fecha", VariablesClases.Kardex.Fecha)
            cmd.Parameters.AddWithValue("@IdTransaccion", VariablesClases.Kardex.IdTransaccion)
            cmd.Parameters.AddWithValue("@IdFactura", VariablesClases.Kardex.IdFactura)
            cmd.Parameters.AddWithValue("@Doc", VariablesClases.Kardex.TipoDoc)
            cmd.Parameters.AddWithValue("@IdProducto", VariablesClases.Kardex.IdProducto)
            cmd.Parameters.AddWithValue("@Cantidad", VariablesClases.Kardex.Cantidad)
            cmd.Parameters.AddWithValue("@Costo", VariablesClases.Kardex.Costo)
            cmd.Parameters.AddWithValue("@Venta", VariablesClases.Kardex.Venta)
            cmd.Parameters.AddWithValue("@Total", VariablesClases.Kardex.Total)
            cmd.Parameters.AddWithValue("@Nota", VariablesClases.Kardex.Nota)
            cmd.ExecuteNonQuery()
            Call ConexionDB.Desconectar()
        Next
    End Sub


    Private Sub btnProveeedores_Click(sender As Object, e As EventArgs)
        Variables.NombreForm = "AjustarInventario"
        frmListaProveedores.MdiParent = Form1
        frmListaProveedores.Show()

    End Sub

    ''' <summary>
    ''' Removes the row holding the current cell and recomputes the total; with no current cell the
    ''' access throws and the catch shows the message instead.
    ''' </summary>
    Private Sub btnBorrarLinea_Click(sender As Object, e As EventArgs) Handles btnBorrarLinea.Click
        Try
            If dgvDatos.RowCount > 0 Then
                dgvDatos.Rows.RemoveAt(dgvDatos.CurrentCell.RowIndex)
                SumarTotal()
            End If
        Catch ex As Exception
            MessageBox.Show("No se pudo eliminar la fila...!!!", "Atención", MessageBoxButtons.OK)
        End Try
        txtCantidad.Focus()
    End Sub
    ''' <summary>
    ''' Adds the values of the column named Column7, skipping empty and DBNull cells, and shows them
    ''' with N2, so 1234.5 appears as 1,234.50 under a comma-grouping culture. A cell that does not
    ''' convert to a number makes the whole sum fail with a message and leaves txtTotal as it was.
    ''' </summary>
    Private Sub SumarTotal()
        Try
            Dim total As Double = 0
            For Each row As DataGridViewRow In dgvDatos.Rows
                If row.Cells("Column7").Value IsNot Nothing AndAlso Not IsDBNull(row.Cells("Column7").Value) Then
                    total += Convert.ToDouble(row.Cells("Column7").Value)
                End If
            Next
            txtTotal.Text = total.ToString("N2")
        Catch ex As Exception
            MessageBox.Show("Error al sumar los importes: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub PrintTiquete()
        ' The printer is chosen by the name held in the terminal's point-of-sale setting.
        prinTicket.PrinterSettings.PrinterName = VariablesClases.Terminal.ImpPtoVenta
        prinTicket.Print()
    End Sub

    Private Sub prinTicket_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles prinTicket.PrintPage
    End Sub

    ''' <summary>
    ''' LimpiarFactura runs even when GuardarFactura hit an error, because that method catches and
    ''' reports its errors itself.
    ''' </summary>
    Private Sub btnCobro_Click(sender As Object, e As EventArgs) Handles btnCobro.Click
        If dgvDatos.RowCount = 0 Then
            MessageBox.Show("No hay datos para procesar...!!!", "Atención", MessageBoxButtons.OK)
            Exit Sub
        End If
        If dgvDatos.RowCount > 0 Then
            Call GuardarFactura()
            Call LimpiarFactura()
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a .txt file; on OK the form is cleared before loading, and Cancel leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub btnArchivo_Click(sender As Object, e As EventArgs) Handles btnArchivo.Click
        Dim openFileDialog As New OpenFileDialog()
        With openFileDialog
            .Filter = "Archivos de texto (*.txt)|*.txt"
            .Title = "Seleccionar archivo de datos"

        End With
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            Dim rutaArchivo As String = openFileDialog.FileName
            LimpiarFactura()
            CargarArchivoEnDataTable(rutaArchivo)
        End If
    End Sub
    ''' <summary>
    ''' Expects one "code,count" pair per line. A line with any other number of commas, or whose
    ''' count does not parse, is skipped without notice; TryParse uses the current culture, and a
    ''' decimal comma splits the line into three fields. Example: "A10, 7" gives code A10 and count
    ''' 7. Repeated codes stay as separate rows. Read errors and errors while building lines all
    ''' land in the one catch, which stops the load at that point.
    ''' </summary>
    Private Sub CargarArchivoEnDataTable(rutaArchivo As String)
        dt = New DataTable()
        dt.Columns.Add("Codigo", GetType(String))
        dt.Columns.Add("Conteo", GetType(Double))

        Try
            Dim lineas As String() = File.ReadAllLines(rutaArchivo)
            For Each linea As String In lineas
                Dim campos As String() = linea.Split(","c)
                If campos.Length = 2 Then
                    Dim codigo As String = campos(0).Trim()
                    Dim conteo As Double
                    If Double.TryParse(campos(1).Trim(), conteo) Then
                        dt.Rows.Add(codigo, conteo)
                    End If
                End If
            Next

            Call AgregarLinesDetalle()

            ' Clears the entry boxes after the batch so the form is ready for a typed line, with
            ' txtCantidad back at 1.00.
            txtCodigo.Clear()
            txtDetalle.Clear()
            txtCantidad.Text = "1.00"
            txtPrecio.Text = "0.00"
            txtCodigo.Focus()

        Catch ex As Exception
            MessageBox.Show("Error al leer el archivo: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Callers set Variables.PasaCodigo before this call; afterwards the boxes show
    ''' VariablesClases.Producto, with the product's Costo as the price. When the code is not found
    ''' Producto.Codigo is empty, which both line builders check.
    ''' </summary>
    Public Sub CargarProducto()
        ConsultasSQL.CargarDatosProducto()

        txtCodigo.Text = VariablesClases.Producto.Codigo
        txtDetalle.Text = VariablesClases.Producto.Detalle
        txtPrecio.Text = VariablesClases.Producto.Costo.ToString("0.00")
        txtExistencia.Text = VariablesClases.Producto.Existencia.ToString("0.00")
        txtCantidad.Focus()
    End Sub

    ''' <summary>
    ''' Builds one grid line per file row with the same calculation as AgrgarLineaDetalle, reusing
    ''' the form fields for each code in turn. txtCantidad must hold a number, since it is converted
    ''' before the count replaces it; anything else throws and ends the batch in the caller's catch.
    ''' The quantity placed in the grid is the count from the file.
    ''' </summary>
    Private Sub AgregarLinesDetalle()
        For Each fila As DataRow In dt.Rows
            codigo = fila("Codigo")
            ConteoFisico = fila("Conteo")

            Variables.PasaCodigo = codigo
            Call CargarProducto()
            ' A code that is no product is skipped like a malformed line.
            If VariablesClases.Producto.Codigo = "" Then Continue For

            Dim xCantidad As Double = txtCantidad.Text.Trim
            txtCantidad.Text = Format(xCantidad, "#,###,##0.000")

            Call ObtenerEntradasKardex(codigo)
            Call ObtenerSalidasKardex(codigo)

            Dim Tipo As String
            Tipo = ""
            ' A product with no "Inventario inicial" kardex row gets its first one here, with a
            ' theoretical stock of entries minus exits only. Example: entries 40 and exits 15 give
            ' 25, so a count of 28 posts an initial inventory of 3.
            If Not (TieneInventarioInicial(codigo)) Then
                Tipo = "Inventario inicial"
                StockTeorico = TotalEntradas - TotalSalidas
                Diferencia = ConteoFisico - StockTeorico

                xCantidad = ConteoFisico
            Else
                If TieneAjusteInventario(codigo) Then
                    Tipo = "Ajuste de Inventario"
                    ' Example: entradas 50, salidas 20, initial inventory 10 and earlier
                    ' adjustments summing to -3 give 37. A count of 35 then posts -2. Adjustments
                    ' and initial inventory are stored with Doc "Ajuste", which is outside both
                    ' Doc lists, so they are counted only here, through their Nota on an "Ajuste"
                    ' row. An Entrada or Salida carrying the same Nota is counted in its list.
                    StockTeorico = TotalEntradas - TotalSalidas
                    StockTeorico = StockTeorico + InvInicial
                    StockTeorico = StockTeorico + Ajustes

                    Diferencia = ConteoFisico - StockTeorico

                    xCantidad = ConteoFisico
                Else
                    ' With an initial inventory but no adjustments: entries 40, exits 15 and the
                    ' initial 3 give 28, so a count of 26 posts -2. TieneAjusteInventario leaves
                    ' Ajustes at 0 whenever it returns False, so this branch gives the same result
                    ' as the one above would.
                    Tipo = "Ajuste de Inventario"
                    StockTeorico = TotalEntradas - TotalSalidas
                    StockTeorico = StockTeorico + InvInicial

                    Diferencia = ConteoFisico - StockTeorico

                    xCantidad = ConteoFisico
                End If
            End If
            ' Crear el modelo de la línea de detalle
            Dim lineaDetalle As New clsLineaDetalle

            lineaDetalle.IdProducto = VariablesClases.Producto.Codigo
            lineaDetalle.Detalle = VariablesClases.Producto.Detalle
            lineaDetalle.ExistenciaFisica = xCantidad
            lineaDetalle.Precio = Convert.ToDouble(txtPrecio.Text)
            lineaDetalle.ExistenciaSistema = VariablesClases.Producto.Existencia
            lineaDetalle.Tarifa = VariablesClases.Producto.Tarifa
            lineaDetalle.Importe = lineaDetalle.Precio * lineaDetalle.ExistenciaFisica
            ' Agregar la línea de detalle al DataGridView
            dgvDatos.Rows.Add(lineaDetalle.IdProducto, lineaDetalle.Detalle, lineaDetalle.ExistenciaFisica,
                          lineaDetalle.Precio, lineaDetalle.Tarifa, lineaDetalle.ExistenciaSistema, lineaDetalle.Importe, Diferencia, Tipo)
            Call FormatoGrilla()

            If dgvDatos.RowCount > 0 Then
                ' Moves the current cell to the new last row, keeping the column, so the latest
                ' line is selected.
                dgvDatos.CurrentCell = dgvDatos.Rows(dgvDatos.Rows.Count - 1).Cells(dgvDatos.CurrentCell.ColumnIndex)

            End If

            ' The total is recomputed after each line, so it covers every line added before a
            ' later one throws.
            Call SumarTotal()
        Next
    End Sub


    ''' <summary>
    ''' Sums kardex Cantidad for the product over Doc Factura, Tiquete and Salida into TotalSalidas.
    ''' With GROUP BY, no row comes back when nothing matches, which is the Else case giving 0; a
    ''' matched group whose sum is NULL fails the conversion and ends in the message.
    ''' </summary>
    Public Sub ObtenerSalidasKardex(ByVal idProducto As String)
        If Not Conectar() Then
            MessageBox.Show("No se pudo conectar a la base de datos.")
            Exit Sub
        End If
        Try

            Dim sql As String = "
                                       SELECT
                                       IdProducto,
                                       SUM(Cantidad) AS TotalSalidas
                                       FROM kardex
                                       WHERE IdProducto = @IdProducto
                                       AND Doc IN ('Factura', 'Tiquete', 'Salida')
                                       GROUP BY IdProducto;
                                      "


            Dim cmd As New MySqlCommand(sql, Conexion)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)
            Dim reader As MySqlDataReader = cmd.ExecuteReader()

            If reader.Read() Then

                TotalSalidas = Convert.ToDouble(reader("TotalSalidas"))
            Else
                ' Si no se encuentra el producto en el kardex, asignar ceros
                TotalSalidas = 0
            End If

            reader.Close()

        Catch ex As Exception
            MessageBox.Show("Error al ejecutar la consulta: " & ex.Message)
        Finally
            Call Desconectar()
        End Try

    End Sub


    ''' <summary>
    ''' Same pattern as the exits query, for Doc Compra, Entrada and Nota-Credito into
    ''' TotalEntradas. Cantidad is summed as stored, so a negative entry lowers the total.
    ''' </summary>
    Public Sub ObtenerEntradasKardex(ByVal idProducto As String)
        If Not Conectar() Then
            MessageBox.Show("No se pudo conectar a la base de datos.")
            Exit Sub
        End If

        Try

            Dim sql As String = "                                 
                                      SELECT
                                      IdProducto,
                                      SUM(Cantidad) AS TotalEntradas
                                      FROM kardex
                                      WHERE IdProducto = @IdProducto
                                      AND Doc IN ('Compra', 'Entrada', 'Nota-Credito')
                                      GROUP BY IdProducto;
                                      "


            Dim cmd As New MySqlCommand(sql, Conexion)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)
            Dim reader As MySqlDataReader = cmd.ExecuteReader()

            If reader.Read() Then

                TotalEntradas = Convert.ToDouble(reader("TotalEntradas"))
            Else
                ' Si no se encuentra el producto en el kardex, asignar ceros
                TotalEntradas = 0
            End If

            reader.Close()

        Catch ex As Exception
            MessageBox.Show("Error al ejecutar la consulta: " & ex.Message)
        Finally
            Call Desconectar()
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the product has a kardex row with Doc "Ajuste" and Nota "Inventario
    ''' inicial", and puts that row's Cantidad in InvInicial, or 0 if it is null. Only one row is
    ''' read, and the query has no ORDER BY, so with several such rows which Cantidad is used is not
    ''' fixed by the query. InvInicial is reset first, so a False result comes with InvInicial at 0.
    ''' </summary>
    Public Function TieneInventarioInicial(ByVal idProducto As String) As Boolean
        Dim existeInvInicial As Boolean = False
        InvInicial = 0

        If Not Conectar() Then
            MessageBox.Show("No se pudo conectar a la base de datos.")
            Return False
        End If

        Try
            Dim sql As String = "
        SELECT Cantidad 
        FROM kardex 
        WHERE IdProducto = @IdProducto 
        AND Nota = 'Inventario inicial' 
        AND Doc = 'Ajuste' 
        LIMIT 1; "

            Dim cmd As New MySqlCommand(sql, Conexion)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)

            Dim reader As MySqlDataReader = cmd.ExecuteReader()

            If reader.Read() Then

                existeInvInicial = True
                If Not IsDBNull(reader("Cantidad")) Then
                    InvInicial = Convert.ToDouble(reader("Cantidad"))
                Else
                    InvInicial = 0
                End If

            End If

            reader.Close()

        Catch ex As Exception
            MessageBox.Show("Error al verificar inventario inicial: " & ex.Message)
        Finally
            Call Desconectar()
        End Try

        Return existeInvInicial
    End Function


    ''' <summary>
    ''' Reads the same row as TieneInventarioInicial and returns its Cantidad, or 0 when there is
    ''' none, the connection fails or the read throws; a null Cantidad fails the conversion and so
    ''' also ends in 0 after a message.
    ''' </summary>
    Public Function ObtenerCantidadInventarioInicial(ByVal idProducto As String) As Double
        Dim cantidad As Double = 0

        If Not Conectar() Then
            MessageBox.Show("No se pudo conectar a la base de datos.")
            Return 0
        End If

        Try
            Dim sql As String = "
            SELECT Cantidad 
            FROM kardex 
            WHERE IdProducto = @IdProducto 
            AND Nota = 'Inventario inicial' 
            AND Doc = 'Ajuste' 
            LIMIT 1;
        "

            Dim cmd As New MySqlCommand(sql, Conexion)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)

            Dim reader As MySqlDataReader = cmd.ExecuteReader()

            If reader.Read() Then
                cantidad = Convert.ToDouble(reader("Cantidad"))
            End If

            reader.Close()

        Catch ex As Exception
            MessageBox.Show("Error al obtener cantidad del inventario inicial: " & ex.Message)
            cantidad = 0
        Finally
            Call Desconectar()
        End Try

        Return cantidad
    End Function


    ''' <summary>
    ''' Enter loads the typed code into the boxes; Handled keeps the Enter key from reaching the
    ''' text box.
    ''' </summary>
    Private Sub txtCodigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then
            e.Handled = True
            Variables.PasaCodigo = txtCodigo.Text.Trim
            Call CargarProducto()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the count box adds the line for the product already loaded.
    ''' </summary>
    Private Sub txtCantidad_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCantidad.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then
            e.Handled = True
            Call AgrgarLineaDetalle()
        End If
    End Sub
    ''' <summary>
    ''' Turns the loaded product and the typed count into a grid line. Both the count and the price
    ''' must pass IsNumeric before anything is read. The kardex lookups run before the branch
    ''' because it reads the fields they fill, and the branch picks the document type and the
    ''' difference that RegistrarKardex will later post.
    ''' </summary>
    Private Sub AgrgarLineaDetalle()
        If Not IsNumeric(txtCantidad.Text.Trim) OrElse Not IsNumeric(txtPrecio.Text.Trim) Then
            MessageBox.Show("Cantidad, Precio o Descuento no son numéricos...!!!", "Atención", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' A code that is no product leaves VariablesClases.Producto without one, and a line without
        ' a code stops the save halfway.
        If VariablesClases.Producto.Codigo = "" Then
            MessageBox.Show("El producto no existe...!!!", "Atención", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim xCantidad As Double = txtCantidad.Text.Trim
        ' The count is shown with three decimals and thousands grouping, so 1234.5 becomes
        ' 1,234.500 under a comma-grouping culture.
        txtCantidad.Text = Format(xCantidad, "#,###,##0.000")

        ConteoFisico = xCantidad
        codigo = VariablesClases.Producto.Codigo


        Call ObtenerEntradasKardex(codigo)
        Call ObtenerSalidasKardex(codigo)

        Dim Tipo As String
        Tipo = ""
        ' Verificar si el producto tiene inventario inicial
        If Not (TieneInventarioInicial(codigo)) Then
            Tipo = "Inventario inicial"
            StockTeorico = TotalEntradas - TotalSalidas
            Diferencia = ConteoFisico - StockTeorico

            xCantidad = ConteoFisico
        Else
            ' Verificar si ya existe un Ajuste de Inventario para este producto
            If TieneAjusteInventario(codigo) Then
                Tipo = "Ajuste de Inventario"
                StockTeorico = TotalEntradas - TotalSalidas
                StockTeorico = StockTeorico + InvInicial
                StockTeorico = StockTeorico + Ajustes

                Diferencia = ConteoFisico - StockTeorico

                xCantidad = ConteoFisico
            Else
                ' Si no hay ajuste, hacer el primer Ajuste de Inventario
                Tipo = "Ajuste de Inventario"
                StockTeorico = TotalEntradas - TotalSalidas
                StockTeorico = StockTeorico + InvInicial

                Diferencia = ConteoFisico - StockTeorico

                xCantidad = ConteoFisico
            End If
        End If

        Dim lineaDetalle As New clsLineaDetalle

        lineaDetalle.IdProducto = VariablesClases.Producto.Codigo
        lineaDetalle.Detalle = VariablesClases.Producto.Detalle
        lineaDetalle.ExistenciaFisica = xCantidad
        ' Price is read back from txtPrecio, so a price typed over the product cost is what goes
        ' into Importe and later into the kardex Costo.
        lineaDetalle.Precio = Convert.ToDouble(txtPrecio.Text)
        lineaDetalle.ExistenciaSistema = VariablesClases.Producto.Existencia
        lineaDetalle.Tarifa = VariablesClases.Producto.Tarifa
        lineaDetalle.Importe = lineaDetalle.Precio * lineaDetalle.ExistenciaFisica

        dgvDatos.Rows.Add(lineaDetalle.IdProducto, lineaDetalle.Detalle, lineaDetalle.ExistenciaFisica,
                          lineaDetalle.Precio, lineaDetalle.Tarifa, lineaDetalle.ExistenciaSistema, lineaDetalle.Importe, Diferencia, Tipo)
        Call FormatoGrilla()

        If dgvDatos.RowCount > 0 Then
            dgvDatos.CurrentCell = dgvDatos.Rows(dgvDatos.Rows.Count - 1).Cells(dgvDatos.CurrentCell.ColumnIndex)

        End If
        Call SumarTotal()
        ' After the line is added the entry boxes go back to their defaults and focus returns to
        ' the code box for the next product.
        txtCodigo.Focus()
        txtCodigo.Text = ""
        txtDetalle.Text = ""
        txtPrecio.Text = "0.00"
        txtCantidad.Text = "1.00"
        txtExistencia.Text = "0.00"
    End Sub

    Private Sub btnProductos_Click(sender As Object, e As EventArgs) Handles btnProductos.Click
        Variables.NombreForm = "AjusteInventario"
        ' The list opens as an MDI child of Form1 and is not modal, so this method returns at
        ' once.
        frmListaProductos.MdiParent = Form1
        frmListaProductos.Show()
    End Sub

    ' Evento click del DataGridView
    Private Sub dgvDatos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDatos.CellClick
        If e.RowIndex >= 0 Then ' Evitar problemas si se hace clic en el encabezado
            If e.ColumnIndex = 2 Then ' Cantidad
                Dim input As String
                Dim numero As Double
                Dim columnName As String = "Cantidad"

                Do
                    input = InputBox("Ingrese un número para " & columnName & ":", "Entrada", "")
                    If input = "" Then Exit Do

                    If Not Double.TryParse(input, numero) Then
                        MessageBox.Show("Solo se permiten números")
                    End If
                Loop While Not Double.TryParse(input, numero)

                If input <> "" Then
                    ' Actualizar el valor del cell con el número ingresado
                    dgvDatos.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = numero.ToString("0.00")

                    ' Actualizar el importe
                    ActualizarImporte(e.RowIndex)
                End If
            End If
            Call SumarTotal()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes one edited row from its cells: reads count and price, using 0 when empty or
    ''' unparsable, reruns the kardex lookups for the row's code with the same branch as the line
    ''' builders, and writes Importe and the kardex difference back as text. The type in column 8
    ''' and the system stock in column 5 keep the values they got when the line was built.
    ''' </summary>
    Private Sub ActualizarImporte(rowIndex As Integer)
        Try

            Dim existeProducto As Boolean = dgvDatos.Rows(rowIndex).Cells(0).Value IsNot Nothing AndAlso Not IsDBNull(dgvDatos.Rows(rowIndex).Cells(0).Value)
            If existeProducto Then
                Dim producto As Double
                Dim idProductoStr As String = dgvDatos.Rows(rowIndex).Cells(0).Value.ToString()
                Double.TryParse(idProductoStr, producto)

            End If

            Dim cantidad As Double = 0
            Dim existeCantidad As Boolean = dgvDatos.Rows(rowIndex).Cells(2).Value IsNot Nothing AndAlso Not IsDBNull(dgvDatos.Rows(rowIndex).Cells(2).Value)
            If existeCantidad Then
                Double.TryParse(dgvDatos.Rows(rowIndex).Cells(2).Value.ToString(), cantidad)
            End If

            Dim precio As Double = 0
            Dim existePrecio As Boolean = dgvDatos.Rows(rowIndex).Cells(3).Value IsNot Nothing AndAlso Not IsDBNull(dgvDatos.Rows(rowIndex).Cells(3).Value)
            If existePrecio Then
                Double.TryParse(dgvDatos.Rows(rowIndex).Cells(3).Value.ToString(), precio)
            End If

            ConteoFisico = cantidad
            codigo = dgvDatos.Rows(rowIndex).Cells(0).Value

            Call ObtenerEntradasKardex(codigo)
            Call ObtenerSalidasKardex(codigo)

            Dim Tipo As String = ""
            If Not (TieneInventarioInicial(codigo)) Then
                Tipo = "Inventario inicial"
                StockTeorico = TotalEntradas - TotalSalidas
                Diferencia = ConteoFisico - StockTeorico
                cantidad = ConteoFisico
            ElseIf TieneAjusteInventario(codigo) Then
                Tipo = "Ajuste de Inventario"
                StockTeorico = TotalEntradas - TotalSalidas
                StockTeorico += InvInicial
                StockTeorico += Ajustes
                Diferencia = ConteoFisico - StockTeorico
                cantidad = ConteoFisico
            Else
                Tipo = "Ajuste de Inventario"
                StockTeorico = TotalEntradas - TotalSalidas
                StockTeorico += InvInicial

                Diferencia = ConteoFisico - StockTeorico
                cantidad = ConteoFisico
            End If

            ' Example: a count of 8 at a price of 4.25 writes 34.00 into column 6.
            Dim importe As Double = cantidad * precio

            dgvDatos.Rows(rowIndex).Cells(6).Value = importe.ToString("0.00")
            dgvDatos.Rows(rowIndex).Cells(7).Value = Diferencia.ToString("0.00")
        Catch ex As Exception
            MessageBox.Show("Error al procesar la fila " & rowIndex & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sums Cantidad of the product's kardex rows with Doc "Ajuste" and Nota "Ajuste de Inventario"
    ''' into Ajustes. SUM without GROUP BY always yields one row, NULL when nothing matches, so the
    ''' DBNull test is what separates False from True; adjustments that cancel out, such as +2 and
    ''' -2, still return True with Ajustes at 0.
    ''' </summary>
    Public Function TieneAjusteInventario(ByVal idProducto As String) As Boolean
        Dim existeAjuste As Boolean = False
        Ajustes = 0

        If Not Conectar() Then
            MessageBox.Show("No se pudo conectar a la base de datos.")
            Return False
        End If

        Try
            ' Buscar si hay algún ajuste en el kardex con la nota 'Ajuste de Inventario'
            Dim sql As String = "
            SELECT SUM(Cantidad) as TotalAjuste
            FROM kardex 
            WHERE IdProducto = @IdProducto 
            AND Nota = 'Ajuste de Inventario'
            AND Doc = 'Ajuste';"

            Dim cmd As New MySqlCommand(sql, Conexion)
            cmd.Parameters.AddWithValue("@IdProducto", idProducto)

            Dim reader As MySqlDataReader = cmd.ExecuteReader()

            If reader.Read() Then

                If Not IsDBNull(reader("TotalAjuste")) Then
                    existeAjuste = True
                    Ajustes = Convert.ToDouble(reader("TotalAjuste"))
                Else
                    Ajustes = 0
                End If
            End If

            reader.Close()

        Catch ex As Exception
            MessageBox.Show("Error al verificar ajustes de inventario: " & ex.Message)
        Finally
            Call Desconectar()
        End Try

        Return existeAjuste
    End Function


End Class
End Namespace
