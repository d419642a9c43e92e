' Windows form for entering purchase-side stock documents by hand: a purchase, a quotation, a
' goods entry, a goods exit or a supplier note. The user picks a supplier and products, and the
' Enter key moves through the code, quantity, price and discount boxes until AgrgarLinesDetalle
' appends a line to dgvDatos. The eleven grid columns are read by index everywhere else, and
' SumarTotales refreshes the total boxes after every change. Saving through btnCobro calls
' GuardarFactura, which inserts the header and takes its generated id. It then writes the detail
' lines, builds the 20-digit consecutive number and the 50-character key, adjusts stock, writes
' kardex rows and, for pending purchases, an installment row. These steps pass data through shared
' globals such as Factura, Kardex, Detalle, Producto, Proveedor, TablaFactura, Clave and
' NumeroConsecutivo, each reading what the previous one left.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Namespace PointOfSale
Public Class frmCompraManual

    ''' <summary>
    ''' Index of the grid row last opened for editing; it is set in dgvDatos_CellDoubleClick before
    ''' the edit dialog is shown, and being public it is visible outside this form.
    ''' </summary>
    Public row As Integer
    ''' <summary>
    ''' Windows API import that returns the handle of this window's system menu; passing False for
    ''' bRevert returns the current menu instead of restoring the default one.
    ''' </summary>
    <Runtime.InteropServices.DllImport("USER32", CharSet:=Runtime.InteropServices.CharSet.Ansi,
    SetLastError:=True, ExactSpelling:=True)> Private Shared Function GetSystemMenu(ByVal hwnd As Integer,
    ByVal bRevert As Integer) As Integer

    End Function
    ''' <summary>
    ''' Windows API import that deletes one system-menu item; a wFlags value of 1024 (MF_BYPOSITION)
    ''' makes nPosition a zero-based position rather than a command id.
    ''' </summary>
    <Runtime.InteropServices.DllImport("USER32", CharSet:=Runtime.InteropServices.CharSet.Ansi,
   SetLastError:=True, ExactSpelling:=True)> Private Shared Function RemoveMenu(ByVal hMenu As Integer,
   ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    End Function
    ''' <summary>
    ''' Runs once when the form opens: it removes one window-menu item, then fills the combos before
    ''' any line can be entered. Each database-backed loader sets SelectedIndex to 0, which throws
    ''' if its table returns no rows, so payment means, currencies, warehouses and reference codes
    ''' each need at least one row.
    ''' </summary>
    Private Sub frmCompraManual_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Ret As Integer
        Dim SysMenu As Integer
        SysMenu = GetSystemMenu(Me.Handle, False)
        ' Removes the item at zero-based position 1 of the system menu, its second entry; in the
        ' standard window menu that is Move.
        Ret = RemoveMenu(SysMenu, 1, 1024)
        CargarPagos()
        CargarMoneda()
        CargarBodegas()
        Cargareferencia()
        CargarDocumentos()
        ' Purchase is the first entry of cmbDocumento and is selected by default, so the note list
        ' starts with the purchase note to match it.
        CargarNotaCompra()
    End Sub

    ''' <summary>
    ''' Fills cmbBodega with Id and Nombre from bodegas, ordered by Id, through the shared
    ''' connection, which is opened before the call and closed after it.
    ''' </summary>
    Private Sub CargarBodegas()
        ConexionDB.Conectar()
        ConexionDB.cargarCombo("bodegas", "Id,Nombre", "order by Id", cmbBodega)
        cmbBodega.SelectedIndex = 0
        ConexionDB.Desconectar()
    End Sub
    ''' <summary>
    ''' Builds the five document types in memory rather than reading them from the database. The Id
    ''' values are the strings "1" to "5", which cmbDocumento_SelectionChangeCommitted, the ticket
    ''' title and GuardarFactura compare against, and GuardarFactura pads them to "01" to "05".
    ''' Changing an Id here has to be matched in all three places.
    ''' </summary>
    Private Sub CargarDocumentos()
        cmbDocumento.Items.Clear()
        Dim dt As New DataTable("Tabla")
        Dim dr As DataRow
        dt.Columns.Add("Id")
        dt.Columns.Add("Detalle")

        dr = dt.NewRow
        dr.Item("Id") = "1"
        dr.Item("Detalle") = "Compra"
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr.Item("Id") = "2"
        dr.Item("Detalle") = "Cotización"
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr.Item("Id") = "3"
        dr.Item("Detalle") = "Entrada de Mercadería"
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr.Item("Id") = "4"
        dr.Item("Detalle") = "Salida de Mercadería"
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr.Item("Id") = "5"
        dr.Item("Detalle") = "Nota Credito"
        dt.Rows.Add(dr)
        cmbDocumento.DataSource = dt
        ' With ValueMember set to Id, SelectedValue yields the Id string, which is the value all
        ' the "1" to "5" comparisons use.
        cmbDocumento.ValueMember = "Id"
        cmbDocumento.DisplayMember = "Detalle"

    End Sub
    ''' <summary>
    ''' Each CargarNota method replaces the whole cmbNota list and selects its first entry, so the
    ''' note saved later as Factura.Nota comes from the list of the document type last chosen
    ''' through these methods.
    ''' </summary>
    Public Sub CargarNotaSalida()
        cmbNota.Items.Clear()
        With cmbNota
            .Items.Add("Ajuste de Inventario")
            .Items.Add("Gasto del Almacen")
            .Items.Add("Devuelto al proveedor")
            .Items.Add("Traslado a otro Almacen")
            .Items.Add("Salida de mercaderia Vencida")
            .Items.Add("Salida de mercaderia Robada")
            .Items.Add("Otros")
        End With
        cmbNota.SelectedIndex = 0
    End Sub
    Public Sub CargarNotaEntrada()
        cmbNota.Items.Clear()
        With cmbNota
            .Items.Add("Ajuste de Inventario")
            .Items.Add("Inventario inicial")
            .Items.Add("Entrada de mercaderia Bonificada")
            .Items.Add("Entrada de mercaderia Regalias")
            .Items.Add("Entrada por Producción")
            .Items.Add("Recibir Mercaderia De Otro Almacen")
            .Items.Add("Otras")
        End With
        cmbNota.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Single-entry note list for purchases. It is called at load and from LimpiarFactura, as well
    ''' as when the user picks the purchase type.
    ''' </summary>
    Public Sub CargarNotaCompra()
        cmbNota.Items.Clear()
        With cmbNota
            .Items.Add("Compra de merdaderia")
        End With
        cmbNota.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Note list for document type "5"; it is chosen in cmbDocumento_SelectionChangeCommitted.
    ''' </summary>
    Public Sub CargarNotaProveedor()
        cmbNota.Items.Clear()
        With cmbNota
            .Items.Add("Nota de Compra")
        End With
        cmbNota.SelectedIndex = 0
    End Sub
    Public Sub CargarNotaCotizacion()
        cmbNota.Items.Clear()
        With cmbNota
            .Items.Add("Cotización")
        End With
        cmbNota.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Only the first three currencies by Id are offered. GuardarFactura stores cmbMoneda.Text, the
    ''' displayed name, as CodigoMoneda, not the selected value.
    ''' </summary>
    Private Sub CargarMoneda()
        ConexionDB.Conectar()
        ConexionDB.cargarCombo("codigomoneda", "Id,Nombre", "order by Id LIMIT 3", cmbMoneda)
        cmbMoneda.SelectedIndex = 0
        ConexionDB.Desconectar()
    End Sub
    ''' <summary>
    ''' Only the first four payment means by Id are loaded. Their values go through
    ''' ObtenerCodigoPago, which turns them into two-digit codes.
    ''' </summary>
    Private Sub CargarPagos()
        ConexionDB.Conectar()
        ConexionDB.cargarCombo("mediospago", "Id,Nombre", "order by Id LIMIT 4", cmbPago)
        cmbPago.SelectedIndex = 0
        ConexionDB.Desconectar()
    End Sub
    ''' <summary>
    ''' GuardarFactura takes the header's reference from lblCodigoReferencia and lblClaveReferencia,
    ''' not from this combo.
    ''' </summary>
    Private Sub Cargareferencia()
        ConexionDB.Conectar()
        ConexionDB.cargarCombo("codigosreferencia", "Id,Nombre", "order by Id", cmbReferencia)
        cmbReferencia.SelectedIndex = 0
        ConexionDB.Desconectar()
    End Sub
    ''' <summary>
    ''' Code, description and cost are read from the shared Producto right after
    ''' ConsultasSQL.CargarDatosProducto runs, using the code placed in PasaCodigo. The same
    ''' Producto's Detalle, Tarifa, Utilidad1 to Utilidad3 and UnidadMedida are read again by
    ''' AgrgarLinesDetalle when the line is added.
    ''' </summary>
    Public Sub CargarProducto()
        ConsultasSQL.CargarDatosProducto()

        txtCodigo.Text = Producto.Codigo
        txtDetalle.Text = Producto.Detalle
        ' The cost is shown here with two decimals; txtPrecio_KeyPress rewrites it with three once
        ' the user confirms it.
        txtPrecio.Text = Producto.Costo.ToString("0.00")
        ' Focus moves on to the quantity only when the shared Respuesta flag is True; otherwise it
        ' stays where it was.
        If Respuesta = True Then
            txtCantidad.Focus()
        End If
    End Sub
    ''' <summary>
    ''' lblCodigoProveedor receives the supplier id, and btnCobro_Click refuses to save while it is
    ''' blank. The header's IdProveedor, MedioPago, Condicion and Plazo come from this same shared
    ''' Proveedor.
    ''' </summary>
    Public Sub CargarProveedor()
        ConsultasSQL.CargarDatosProveedor()
        txtNombreProveedor.Text = Proveedor.NombreComercial
        lblCodigoProveedor.Text = Proveedor.Id
        txtCodigo.Focus()
    End Sub
    ''' <summary>
    ''' Resets the form after a successful save: it clears the reference, supplier, totals and grid,
    ''' and returns the document type and notes to purchase. Reenviado goes back to False, so the
    ''' next document's state again follows the supplier's condition.
    ''' </summary>
    Public Sub LimpiarFactura()
        Reenviado = False
        cmbPago.SelectedIndex = 0
        cmbMoneda.SelectedIndex = 0
        cmbDocumento.SelectedIndex = 3
        cmbReferencia.SelectedIndex = 0
        cmbDocumento.SelectedIndex = 0
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the note list
        ' is reloaded here by hand to match the purchase type left selected above.
        CargarNotaCompra()
        txtCodigo.Text = ""
        txtDetalle.Text = ""
        txtSubTotal.Text = "0.00"
        txtDescuento.Text = "0.00"
        txtExento.Text = "0.00"
        txtGravado.Text = "0.00"
        txtImpuesto.Text = "0.00"
        txtTotal.Text = "0.00"
        lblCodigoReferencia.Text = ""
        lblClaveReferencia.Text = ""
        lblCodigoProveedor.Text = ""
        txtNombreProveedor.Text = ""
        dgvDatos.Rows.Clear()
        txtCodigo.Focus()
        ' The save button is disabled in btnCobro_Click and turned back on here, or there when the
        ' save fails. LimpiarParaReenevio does not turn it back on.
        btnCobro.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears the lines, totals and reference like LimpiarFactura but keeps the supplier, and
    ''' leaves cmbDocumento on index 3, "Salida de Mercadería". That assignment raises no
    ''' SelectionChangeCommitted, so cmbNota keeps whatever list it already had.
    ''' </summary>
    Public Sub LimpiarParaReenevio()
        Reenviado = False
        cmbPago.SelectedIndex = 0
        cmbMoneda.SelectedIndex = 0
        cmbDocumento.SelectedIndex = 3
        cmbReferencia.SelectedIndex = 0
        txtCodigo.Text = ""
        txtDetalle.Text = ""
        txtSubTotal.Text = "0.00"
        txtDescuento.Text = "0.00"
        txtExento.Text = "0.00"
        txtGravado.Text = "0.00"
        txtImpuesto.Text = "0.00"
        txtTotal.Text = "0.00"
        lblCodigoReferencia.Text = ""
        lblClaveReferencia.Text = ""
        dgvDatos.Rows.Clear()
        txtCodigo.Focus()
    End Sub
    ''' <summary>
    ''' Enter confirms the quantity. A numeric value is rewritten with grouping and three decimals,
    ''' so 1234.5 becomes "1,234.500" in a culture with comma grouping, and focus moves to the
    ''' price. Setting e.Handled keeps the text box from processing the Enter key further.
    ''' </summary>
    Private Sub txtCantidad_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCantidad.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            If IsNumeric(txtCantidad.Text) = True Then
                Dim cantidad As Double
                cantidad = txtCantidad.Text
                txtCantidad.Text = Format(cantidad, "###,##0.000")
                txtPrecio.Focus()
            Else
                MsgBox("La cantidad no es nuerico")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies captions, alignment, three-decimal formats and widths to the eleven grid columns.
    ''' The indices fixed here are the layout every other method reads by number: 0 code, 1
    ''' description, 2 quantity, 3 unit cost, 4 to 6 the three sale prices, 7 discount percent, 8
    ''' tax rate, 9 discount amount, 10 line amount. Adding or reordering a column means updating
    ''' every Cells(n) access in this form.
    ''' </summary>
    Private Sub FormatoGrilla()
        With dgvDatos
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .Columns(0).HeaderText = "Codigo"
            .Columns(1).HeaderText = "Detalle"
            .Columns(2).HeaderText = "Cant."
            .Columns(3).HeaderText = "Precio.U"
            .Columns(4).HeaderText = "Precio.1"
            .Columns(5).HeaderText = "Precio.2"
            .Columns(6).HeaderText = "Precio.3"
            .Columns(7).HeaderText = "Desc.%"
            .Columns(8).HeaderText = "Tarifa"
            .Columns(9).HeaderText = "M.Desc."
            .Columns(10).HeaderText = "Importe"
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(2).DefaultCellStyle.Format = "0.000"
            .Columns(3).DefaultCellStyle.Format = "0.000"
            .Columns(4).DefaultCellStyle.Format = "0.000"
            .Columns(5).DefaultCellStyle.Format = "0.000"
            .Columns(6).DefaultCellStyle.Format = "0.000"
            .Columns(7).DefaultCellStyle.Format = "0.000"
            .Columns(8).DefaultCellStyle.Format = "0.000"
            .Columns(9).DefaultCellStyle.Format = "0.000"
            .Columns(10).DefaultCellStyle.Format = "0.000"

            .Columns(0).Width = 100
            .Columns(1).Width = 300
            .Columns(2).Width = 70
            .Columns(3).Width = 100
            .Columns(4).Width = 100
            .Columns(5).Width = 100
            .Columns(6).Width = 100
            .Columns(7).Width = 70
            .Columns(8).Width = 70
            .Columns(9).Width = 70
            .Columns(10).Width = 100
        End With
    End Sub
    ''' <summary>
    ''' Saves the document with every step written inline: header insert, generated id, detail rows,
    ''' key creation, stock changes, kardex rows and the pending-purchase installment. It maps only
    ''' the document values "1" to "4", uses capitalized table names and the kardex codes "CO", "EN"
    ''' and "SA", and stores the kardex amount in CostoTotal.
    ''' </summary>
    Public Sub GuardarFactura_old()

        Factura = New clsFactura
        Kardex = New clsKardex
        Factura.TipoDocumento = cmbDocumento.SelectedValue

        If Factura.TipoDocumento = "1" Then
            Factura.TipoDocumento = "01"
        ElseIf Factura.TipoDocumento = "2" Then
            Factura.TipoDocumento = "02"
        ElseIf Factura.TipoDocumento = "3" Then
            Factura.TipoDocumento = "03"
        ElseIf Factura.TipoDocumento = "4" Then
            Factura.TipoDocumento = "04"
        End If
        Factura.CodigoMoneda = cmbMoneda.Text
        Factura.CodigoPago = cmbPago.SelectedValue
        If Factura.CodigoPago = "1" Then
            Factura.CodigoPago = "01"
        ElseIf Factura.CodigoPago = "2" Then
            Factura.CodigoPago = "02"
        ElseIf Factura.CodigoPago = "3" Then
            Factura.CodigoPago = "03"
        ElseIf Factura.CodigoPago = "4" Then
            Factura.CodigoPago = "04"
        ElseIf Factura.CodigoPago = "5" Then
            Factura.CodigoPago = "05"
        ElseIf Factura.CodigoPago = "6" Then
            Factura.CodigoPago = "99"
        End If
        Factura.Nota = cmbNota.Text
        Factura.CodigoPago = cmbPago.SelectedValue
        If Factura.CodigoPago = "1" Then
            Factura.CodigoPago = "01"
        ElseIf Factura.CodigoPago = "2" Then
            Factura.CodigoPago = "02"
        ElseIf Factura.CodigoPago = "3" Then
            Factura.CodigoPago = "03"
        ElseIf Factura.CodigoPago = "4" Then
            Factura.CodigoPago = "04"
        ElseIf Factura.CodigoPago = "5" Then
            Factura.CodigoPago = "05"
        ElseIf Factura.CodigoPago = "6" Then
            Factura.CodigoPago = "99"

        End If
        ' The quotation branch sets no kardex code, so the kardex block further down, which runs
        ' only for "CO", "EN" or "SA", writes nothing for quotations.
        If Factura.TipoDocumento = "01" Then
            TablaFactura = "Compra"
            TablaDetalle = "CompraDetalle"
            IdDetalle = "IdCompra"
            Kardex.TipoDoc = "CO"
            Kardex.IdTransaccion = 1
        ElseIf Factura.TipoDocumento = "02" Then
            TablaFactura = "Cotizacion"
            TablaDetalle = "CotizacionDetalle"
            IdDetalle = "IdCotizacion"
        ElseIf Factura.TipoDocumento = "03" Then
            TablaFactura = "Ingreso"
            TablaDetalle = "IngresoDetalle"
            IdDetalle = "IdIngreso"
            Kardex.TipoDoc = "EN"
            Kardex.IdTransaccion = 1
        ElseIf Factura.TipoDocumento = "04" Then
            TablaFactura = "Salida"
            TablaDetalle = "SalidaDetalle"
            IdDetalle = "IdSalida"
            Kardex.TipoDoc = "SA"
            Kardex.IdTransaccion = 2

        End If

        Factura.SubTotal = txtSubTotal.Text
        Factura.TotalDescuento = txtDescuento.Text
        Factura.TotalExento = txtExento.Text
        Factura.TotalGravado = txtGravado.Text
        Factura.TotalImpuesto = txtImpuesto.Text
        Factura.TotalFactura = txtTotal.Text
        Factura.IdCaja = Terminal.Id
        Factura.IdCajero = Cajero.Id
        Factura.IdProveedor = Proveedor.Id
        Factura.MedioPago = cmbPago.Text
        Factura.Condicion = Proveedor.Condicion
        Factura.Plazo = Proveedor.Plazo
        ' A supplier on credit leaves the document pending and any other condition marks it paid;
        ' a True Reenviado then forces it to paid.
        If Factura.Condicion = "Crédito" Then
            Factura.Estado = "Pendiente"
        Else
            Factura.Estado = "Cancelado"
        End If
        If Reenviado = True Then
            Factura.Estado = "Cancelado"
        End If
        If lblClaveReferencia.Text = "" Then
            Factura.CodigoReferencia = ""
            Factura.ClaveReferencia = ""
        Else
            Factura.CodigoReferencia = lblCodigoReferencia.Text.Trim
            Factura.ClaveReferencia = lblClaveReferencia.Text.Trim
        End If
        Factura.FechaXML = Format(Date.Now, "yyyy-MM-ddTHH:mm:ssK")
        Factura.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        Factura.Hora = Format(Date.Now, "HH:mm:ss")
        Try
            ConexionDB.Conectar()
            Dim Cmd1 As New MySqlCommand("insert into " & TablaFactura & "(IdProvedor, MedioPago, Fecha, Hora, Condicion, Estado, IdCaja, IdCajero, SubTotal, DescTotal, Exento, Gravado, ImpVenta, Total, CodigoReferencia, ClaveReferencia, CodigoMoneda, CodigoPago, Plazo, Nota) values (@IdProveedor, @MedioPago, @Fecha, @Hora, @Condicion, @Estado, @IdCaja, @IdCajero, @SubTotal, @DescTotal, @Exento, @Gravado, @ImpVenta, @Total, @CodigoReferencia, @ClaveReferencia, @CodigoMoneda, @CodigoPago, @Plazo, @Nota)", ConexionDB.Conexion)
            Cmd1.Parameters.AddWithValue("@IdProveedor", Factura.IdProveedor)
            Cmd1.Parameters.AddWithValue("@MedioPago", Factura.MedioPago)
            Cmd1.Parameters.AddWithValue("@Fecha", Factura.Fecha)
            Cmd1.Parameters.AddWithValue("@Hora", Factura.Hora)
            Cmd1.Parameters.AddWithValue("@Condicion", Factura.Condicion)
            Cmd1.Parameters.AddWithValue("@Estado", Factura.Estado)
            Cmd1.Parameters.AddWithValue("@IdCaja", Factura.IdCaja)
            Cmd1.Parameters.AddWithValue("@IdCajero", Factura.IdCajero)
            Cmd1.Parameters.AddWithValue("@SubTotal", Factura.SubTotal)
            Cmd1.Parameters.AddWithValue("@DescTotal", Factura.TotalDescuento)
            Cmd1.Parameters.AddWithValue("@Exento", Factura.TotalExento)
            Cmd1.Parameters.AddWithValue("@Gravado", Factura.TotalGravado)
            Cmd1.Parameters.AddWithValue("@ImpVenta", Factura.TotalImpuesto)
            Cmd1.Parameters.AddWithValue("@Total", Factura.TotalFactura)
            Cmd1.Parameters.AddWithValue("@CodigoReferencia", Factura.CodigoReferencia)
            Cmd1.Parameters.AddWithValue("@ClaveReferencia", Factura.ClaveReferencia)
            Cmd1.Parameters.AddWithValue("@CodigoMoneda", Factura.CodigoMoneda)
            Cmd1.Parameters.AddWithValue("@CodigoPago", Factura.CodigoPago)
            Cmd1.Parameters.AddWithValue("@Plazo", Factura.Plazo)
            Cmd1.Parameters.AddWithValue("@Nota", Factura.Nota)
            Cmd1.ExecuteNonQuery()
            Dim cmdDos As New MySqlCommand("SELECT LAST_INSERT_ID()" & TablaFactura, ConexionDB.Conexion)
            Factura.Consecutivo = CInt(cmdDos.ExecuteScalar())
            ConexionDB.Desconectar()
            For Each dr As DataGridViewRow In dgvDatos.Rows
                Factura.IdProducto = dr.Cells(0).Value.ToString
                Factura.Detalle = dr.Cells(1).Value.ToString
                Factura.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
                Factura.Precio = Convert.ToDouble(dr.Cells(3).Value)
                Factura.Descuento = Convert.ToDouble(dr.Cells(7).Value)
                Factura.Impuesto = Convert.ToDouble(dr.Cells(8).Value)
                Factura.MontoDescuento = Convert.ToDouble(dr.Cells(9).Value)
                Factura.TotalLinea = Convert.ToDouble(dr.Cells(10).Value)

                ConexionDB.Conectar()
                Dim cmd As New MySqlCommand("insert into " & TablaDetalle & "(" & IdDetalle & ",IdProducto,Cantidad,Precio,Impuesto,Descuento,MotoDescuento,TotalLinea)values(@IdDocumento, @IdProducto, @Cantidad, @Precio, @Impuesto, @Descuento, @MontoDescuento, @TotalLinea)", ConexionDB.Conexion)
                cmd.Parameters.AddWithValue("@IdDocumento", Factura.Consecutivo)
                cmd.Parameters.AddWithValue("@IdProducto", Factura.IdProducto)
                cmd.Parameters.AddWithValue("@Cantidad", Factura.Cantidad)
                cmd.Parameters.AddWithValue("@Precio", Factura.Precio)
                cmd.Parameters.AddWithValue("@Impuesto", Factura.Impuesto)
                cmd.Parameters.AddWithValue("@Descuento", Factura.Descuento)
                cmd.Parameters.AddWithValue("@MontoDescuento", Factura.MontoDescuento)
                cmd.Parameters.AddWithValue("@TotalLinea", Factura.TotalLinea)
                cmd.ExecuteNonQuery()
                ConexionDB.Desconectar()
            Next
            Clave = ""
            NumeroConsecutivo = ""
            CrearClaveNumeroCosecutivo()
            FechaEnvio = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            FechaRegistro = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            FechaRespuesta = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")

            EnvioCorreo = "0"
            EstadoEnvio = "Pendiente"
            EnviadoHacienda = "Pendiente"
            EstadoRespuestaHacienda = ""
            If Proveedor.CorreoElectronico.Length = 0 Then
                EnvioCorreo = "0"
            Else
                EnvioCorreo = "1"
            End If
            ' Purchases and entries add stock and overwrite cost and prices, exits subtract stock,
            ' and quotations leave products untouched.
            If TablaFactura = "Compra" Or TablaFactura = "Ingreso" Then
                For Each dr As DataGridViewRow In dgvDatos.Rows
                    Detalle = New clsFactura
                    Detalle.IdProducto = dr.Cells(0).Value.ToString
                    Detalle.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
                    Detalle.Precio = Convert.ToDouble(dr.Cells(3).Value)
                    Detalle.Precio1 = Convert.ToDouble(dr.Cells(4).Value)
                    Detalle.Precio2 = Convert.ToDouble(dr.Cells(5).Value)
                    Detalle.Precio3 = Convert.ToDouble(dr.Cells(6).Value)
                    Detalle.Impuesto = Convert.ToDouble(dr.Cells(8).Value)
                    ' The sale price including tax is Precio1 plus Precio1 times the rate over
                    ' 100: 1125 at 13 gives 146.25 of tax and a Pvp of 1271.25.
                    Dim total_impuesto_uni As Double = (Detalle.Precio1 * Detalle.Impuesto) / 100
                    Detalle.Pvp = Detalle.Precio1 + total_impuesto_uni

                    ConexionDB.Conectar()
                    Dim cmdX As New MySqlCommand("UPDATE Productos SET Existencia=Existencia + @Cantidad,Costo= @Costo,Precio1= @Precio1,Precio2= @Precio2,Precio3= @Precio3,Pvp= @Pvp WHERE Codigo =@Codigo", ConexionDB.Conexion)
                    cmdX.Parameters.AddWithValue("@Cantidad", Detalle.Cantidad)
                    cmdX.Parameters.AddWithValue("@Costo", Detalle.Precio)
                    cmdX.Parameters.AddWithValue("@Precio1", Detalle.Precio1)
                    cmdX.Parameters.AddWithValue("@Precio2", Detalle.Precio2)
                    cmdX.Parameters.AddWithValue("@Precio3", Detalle.Precio3)
                    cmdX.Parameters.AddWithValue("@Pvp", Detalle.Pvp)
                    cmdX.Parameters.AddWithValue("@Codigo", Detalle.IdProducto)
                    cmdX.ExecuteNonQuery()
                    ConexionDB.Desconectar()
                Next
            End If
            If TablaFactura = "Salida" Then
                Dim codigo As String
                Dim cantidad As Double
                codigo = ""
                For Each dr As DataGridViewRow In dgvDatos.Rows
                    codigo = dr.Cells(0).Value.ToString
                    cantidad = Convert.ToDouble(dr.Cells(2).Value)

                    ConexionDB.Conectar()
                    Dim cmdX As New MySqlCommand("UPDATE Productos SET Existencia=Existencia - @Cantidad WHERE Codigo = @Codigo", ConexionDB.Conexion)
                    cmdX.Parameters.AddWithValue("@Cantidad", cantidad)
                    cmdX.Parameters.AddWithValue("@Codigo", codigo)
                    cmdX.ExecuteNonQuery()
                    ConexionDB.Desconectar()
                Next
            End If
            Kardex.IdFactura = Factura.Consecutivo
            Kardex.Fecha = Format(Date.Now, "yyyy-MM-dd")
            Kardex.Nota = Factura.Nota
            If Kardex.TipoDoc = "CO" Or Kardex.TipoDoc = "EN" Or Kardex.TipoDoc = "SA" Then
                For Each dr As DataGridViewRow In dgvDatos.Rows
                    Kardex.IdProducto = dr.Cells(0).Value.ToString
                    Kardex.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
                    Kardex.Total = Convert.ToDouble(dr.Cells(10).Value)

                    ConexionDB.Conectar()
                    Dim cmdX As New MySqlCommand("insert into Kardex(Fecha,IdTransaccion,IdFactura,Doc,IdProducto,Cantidad,CostoTotal,Nota) values (@Fecha, @IdTransaccion, @IdFactura, @Doc, @IdProducto, @Cantidad, @CostoTotal, @Nota)", ConexionDB.Conexion)
                    cmdX.Parameters.AddWithValue("@Fecha", Kardex.Fecha)
                    cmdX.Parameters.AddWithValue("@IdTransaccion", Kardex.IdTransaccion)
                    cmdX.Parameters.AddWithValue("@IdFactura", Kardex.IdFactura)
                    cmdX.Parameters.AddWithValue("@Doc", Kardex.TipoDoc)
                    cmdX.Parameters.AddWithValue("@IdProducto", Kardex.IdProducto)
                    cmdX.Parameters.AddWithValue("@Cantidad", Kardex.Cantidad)
                    cmdX.Parameters.AddWithValue("@CostoTotal", Kardex.Total)
                    cmdX.Parameters.AddWithValue("@Nota", Kardex.Nota)
                    cmdX.ExecuteNonQuery()
                    ConexionDB.Desconectar()
                Next
            End If
            ' Only a purchase that is still pending creates an AbonoCompra row, and that row has
            ' zero paid and zero balance.
            If TablaFactura = "Compra" Then
                If Factura.Estado = "Pendiente" Then
                    Abono = New clsAbonoFactura
                    Abono.IdFactura = Factura.Consecutivo
                    Abono.Fecha = Factura.Fecha
                    Abono.TipoDocumento = Factura.TipoDocumento
                    Abono.IdProveedor = Factura.IdProveedor
                    Abono.IdCaja = Factura.IdCaja
                    Abono.IdCajero = Factura.IdCajero
                    Abono.Abono = 0
                    Abono.Saldo = 0
                    Abono.MedioPago = Factura.MedioPago
                    ConexionDB.Conectar()
                    Dim cmdx As New MySqlCommand("insert into AbonoCompra(IdCompra,Fecha,TipoDocumento,IdProvedor,IdCaja,IdCajero,Abono,Saldo,MedioPago)values(@IdCompra, @Fecha, @TipoDocumento, @IdProveedor, @IdCaja, @IdCajero, @Abono, @Saldo, @MedioPago)", ConexionDB.Conexion)
                    cmdx.Parameters.AddWithValue("@IdCompra", Abono.IdFactura)
                    cmdx.Parameters.AddWithValue("@Fecha", Abono.Fecha)
                    cmdx.Parameters.AddWithValue("@TipoDocumento", Abono.TipoDocumento)
                    cmdx.Parameters.AddWithValue("@IdProveedor", Abono.IdProveedor)
                    cmdx.Parameters.AddWithValue("@IdCaja", Abono.IdCaja)
                    cmdx.Parameters.AddWithValue("@IdCajero", Abono.IdCajero)
                    cmdx.Parameters.AddWithValue("@Abono", Abono.Abono)
                    cmdx.Parameters.AddWithValue("@Saldo", Abono.Saldo)
                    cmdx.Parameters.AddWithValue("@MedioPago", Abono.MedioPago)
                    cmdx.ExecuteNonQuery()
                    ConexionDB.Desconectar()
                End If
            End If
            MessageBox.Show("Documento se guardo con éxito...!!!", "Atención", MessageBoxButtons.OK)
        Catch en As OleDbException
            MsgBox(en.Message)
        Finally
            ConexionDB.Desconectar()
        End Try
    End Sub
    ''' <summary>
    ''' Builds Factura from the form and from the shared supplier, terminal and cashier, inserts the
    ''' header, then runs the dependent steps in order. Any exception shows its message and is
    ''' rethrown, so the caller skips clearing the form. Each step opens and closes its own
    ''' connection, so rows written by earlier steps remain when a later one throws.
    ''' </summary>
    Public Sub GuardarFactura()

        Factura = New clsFactura
        Kardex = New clsKardex
        Factura.TipoDocumento = cmbDocumento.SelectedValue
        ' Turns the combo value "1" to "5" into the two-digit document type. Any other value is
        ' kept as it is, and EstablecerTablaYKardex then matches none of its cases.
        Select Case Factura.TipoDocumento
            Case "1"
                Factura.TipoDocumento = "01"
            Case "2"
                Factura.TipoDocumento = "02"
            Case "3"
                Factura.TipoDocumento = "03"
            Case "4"
                Factura.TipoDocumento = "04"
            Case "5"
                Factura.TipoDocumento = "05"
        End Select

        ' CodigoPago comes from the payment combo, while MedioPago a few lines below comes from
        ' the supplier record.
        Factura.CodigoPago = ObtenerCodigoPago(cmbPago.SelectedValue)
        Factura.CodigoMoneda = cmbMoneda.Text
        Factura.Nota = cmbNota.Text
        ' Has to run after Kardex is created and TipoDocumento is padded, because it chooses the
        ' tables by the two-digit code and writes TipoDoc and IdTransaccion onto this Kardex.
        EstablecerTablaYKardex(Factura.TipoDocumento)

        ' Totals are taken from the text boxes SumarTotales last filled, so they reflect the grid
        ' as it stood after the last line change.
        Factura.SubTotal = txtSubTotal.Text
        Factura.TotalDescuento = txtDescuento.Text
        Factura.TotalExento = txtExento.Text
        Factura.TotalGravado = txtGravado.Text
        Factura.TotalImpuesto = txtImpuesto.Text
        Factura.TotalFactura = txtTotal.Text
        Factura.IdCaja = Terminal.Id
        Factura.IdCajero = Cajero.Id
        Factura.IdProveedor = Proveedor.Id
        Factura.MedioPago = Proveedor.MedioPago
        Factura.Condicion = Proveedor.Condicion
        Factura.Plazo = Proveedor.Plazo
        EstablecerEstadoFactura(Factura)

        ' A reference is stored only when the key label is filled; when the key is empty, the code
        ' label is ignored.
        If lblClaveReferencia.Text = "" Then
            Factura.CodigoReferencia = ""
            Factura.ClaveReferencia = ""
        Else
            Factura.CodigoReferencia = lblCodigoReferencia.Text.Trim
            Factura.ClaveReferencia = lblClaveReferencia.Text.Trim
        End If
        ' FechaXML carries the UTC offset through the "K" specifier, while Fecha and Hora use
        ' plain local date and time formats.
        Factura.FechaXML = Format(Date.Now, "yyyy-MM-ddTHH:mm:ssK")
        Factura.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        Factura.Hora = Format(Date.Now, "HH:mm:ss")
        Try
            ConexionDB.Conectar()
            Dim Cmd1 As New MySqlCommand("INSERT INTO " & TablaFactura &
                                                 " (IdProveedor, MedioPago, Fecha, Hora, Condicion, Estado," &
                                                 " IdCaja, IdCajero, SubTotal, DescTotal, Exento, Gravado," &
                                                 " ImpVenta, Total, CodigoReferencia, ClaveReferencia," &
                                                 " CodigoMoneda, CodigoPago, Plazo, Nota)" &
                                                 " VALUES (@IdProveedor, @MedioPago, @Fecha, @Hora, @Condicion, @Estado," &
                                                 " @IdCaja, @IdCajero, @SubTotal, @DescTotal, @Exento, @Gravado," &
                                                 " @ImpVenta, @Total, @CodigoReferencia, @ClaveReferencia," &
                                                 " @CodigoMoneda, @CodigoPago, @Plazo, @Nota)", ConexionDB.Conexion)
            Cmd1.Parameters.AddWithValue("@IdProveedor", Factura.IdProveedor)
            Cmd1.Parameters.AddWithValue("@MedioPago", Factura.MedioPago)
            Cmd1.Parameters.AddWithValue("@Fecha", Factura.Fecha)
            Cmd1.Parameters.AddWithValue("@Hora", Factura.Hora)
            Cmd1.Parameters.AddWithValue("@Condicion", Factura.Condicion)
            Cmd1.Parameters.AddWithValue("@Estado", Factura.Estado)
            Cmd1.Parameters.AddWithValue("@IdCaja", Factura.IdCaja)
            Cmd1.Parameters.AddWithValue("@IdCajero", Factura.IdCajero)
            Cmd1.Parameters.AddWithValue("@SubTotal", Factura.SubTotal)
            Cmd1.Parameters.AddWithValue("@DescTotal", Factura.TotalDescuento)
            Cmd1.Parameters.AddWithValue("@Exento", Factura.TotalExento)
            Cmd1.Parameters.AddWithValue("@Gravado", Factura.TotalGravado)
            Cmd1.Parameters.AddWithValue("@ImpVenta", Factura.TotalImpuesto)
            Cmd1.Parameters.AddWithValue("@Total", Factura.TotalFactura)
            Cmd1.Parameters.AddWithValue("@CodigoReferencia", Factura.CodigoReferencia)
            Cmd1.Parameters.AddWithValue("@ClaveReferencia", Factura.ClaveReferencia)
            Cmd1.Parameters.AddWithValue("@CodigoMoneda", Factura.CodigoMoneda)
            Cmd1.Parameters.AddWithValue("@CodigoPago", Factura.CodigoPago)
            Cmd1.Parameters.AddWithValue("@Plazo", Factura.Plazo)
            Cmd1.Parameters.AddWithValue("@Nota", Factura.Nota)
            Cmd1.ExecuteNonQuery()
            ' In MySQL, LAST_INSERT_ID is kept per connection, so it is read on the same open
            ' connection right after the insert and before Desconectar. This id links the detail,
            ' kardex and installment rows to the header.
            Dim cmdDos As New MySqlCommand("SELECT LAST_INSERT_ID()", ConexionDB.Conexion)
            Factura.Consecutivo = CInt(cmdDos.ExecuteScalar())
            ConexionDB.Desconectar()

            ' The order matters: the details need Consecutivo, the key built by
            ' EnviarParametrosXML uses it as the document number, and the installment reads the
            ' Factura.Estado set before the insert.
            GuardarDetallesFactura()
            EnviarParametrosXML()
            ModificarExistenciaProductos()
            RegistrarKardex()
            GuardarAbonoFactura()

            MessageBox.Show("Documento se guardó con éxito...!!!", "Atención", MessageBoxButtons.OK)
        Catch ex As Exception
            ' The user sees this message first and then, through the rethrow, the caller's own
            ' error message as well.
            MsgBox("Error: " & ex.Message)
            Throw
        Finally
            ConexionDB.Desconectar()
        End Try
    End Sub
    ''' <summary>
    ''' Maps payment combo values to two-digit codes, so "1" gives "01" and "6" gives "99". Any
    ''' other value, including Nothing from an empty combo, gives an empty code.
    ''' </summary>
    Private Function ObtenerCodigoPago(codigo As String) As String
        Select Case codigo
            Case "1"
                Return "01"
            Case "2"
                Return "02"
            Case "3"
                Return "03"
            Case "4"
                Return "04"
            Case "5"
                Return "05"
            Case "6"
                Return "99"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Chooses the header table, detail table, detail key column and kardex data for a two-digit
    ''' type. The table names are lowercase, and ModificarExistenciaProductos and
    ''' GuardarAbonoFactura compare them with exact lowercase literals, so changing their case here
    ''' silently stops stock or installment writes. IdTransaccion is 1 for stock coming in
    ''' (purchase, entry) and 2 for stock going out (exit, supplier note).
    ''' </summary>
    Private Sub EstablecerTablaYKardex(tipoDocumento As String)
        Select Case tipoDocumento
            Case "01"
                TablaFactura = "compra"
                TablaDetalle = "compradetalle"
                IdDetalle = "IdCompra"
                Kardex.TipoDoc = "Compra"
                Kardex.IdTransaccion = 1
            Case "02"
                TablaFactura = "cotizacion"
                TablaDetalle = "cotizaciondetalle"
                IdDetalle = "IdCotizacion"
                ' "Cotizacion" is not in RegistrarKardex's list and "cotizacion" is not in
                ' ModificarExistenciaProductos, so quotations write neither kardex rows nor stock
                ' changes.
                Kardex.TipoDoc = "Cotizacion"

            Case "03"
                TablaFactura = "ingreso"
                TablaDetalle = "ingresodetalle"
                IdDetalle = "IdIngreso"
                Kardex.TipoDoc = "Entrada"
                Kardex.IdTransaccion = 1
            Case "04"
                TablaFactura = "salida"
                TablaDetalle = "salidadetalle"
                IdDetalle = "IdSalida"
                Kardex.TipoDoc = "Salida"
                Kardex.IdTransaccion = 2
            Case "05"
                TablaFactura = "notacompra"
                TablaDetalle = "notacompradetalle"
                IdDetalle = "IdNota"
                Kardex.TipoDoc = "Nota-Compra"
                Kardex.IdTransaccion = 2
        End Select
    End Sub

    ''' <summary>
    ''' The condition is compared exactly with "Crédito", accent included, to give "Pendiente";
    ''' every other condition gives "Cancelado". A True shared Reenviado flag forces "Cancelado"
    ''' regardless.
    ''' </summary>
    Private Sub EstablecerEstadoFactura(facturaActual As clsFactura)
        facturaActual.Estado = If(facturaActual.Condicion = "Crédito", "Pendiente", "Cancelado")
        If Reenviado = True Then
            facturaActual.Estado = "Cancelado"
        End If
    End Sub

    ''' <summary>
    ''' Inserts one detail row per grid line, each keyed by Factura.Consecutivo in the column named
    ''' by IdDetalle. The line fields are reused on the shared Factura object, so after the loop
    ''' they hold the last row's values. A code or description cell holding Nothing throws on
    ''' ToString and stops the save partway.
    ''' </summary>
    Private Sub GuardarDetallesFactura()
        For Each dr As DataGridViewRow In dgvDatos.Rows
            Factura.IdProducto = dr.Cells(0).Value.ToString
            Factura.Detalle = dr.Cells(1).Value.ToString
            Factura.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
            Factura.Precio = Convert.ToDouble(dr.Cells(3).Value)
            Factura.Descuento = Convert.ToDouble(dr.Cells(7).Value)
            Factura.Impuesto = Convert.ToDouble(dr.Cells(8).Value)
            Factura.MontoDescuento = Convert.ToDouble(dr.Cells(9).Value)
            Factura.TotalLinea = Convert.ToDouble(dr.Cells(10).Value)
            ConexionDB.Conectar()
            Dim cmd As New MySqlCommand("INSERT INTO " & TablaDetalle &
                                        " (" & IdDetalle & ", IdProducto, Cantidad, Precio," &
                                        " Impuesto, Descuento, MontoDescuento, TotalLinea)" &
                                        " VALUES (@IdDocumento, @IdProducto, @Cantidad, @Precio," &
                                        " @Impuesto, @Descuento, @MontoDescuento, @TotalLinea)", ConexionDB.Conexion)
            cmd.Parameters.AddWithValue("@IdDocumento", Factura.Consecutivo)
            cmd.Parameters.AddWithValue("@IdProducto", Factura.IdProducto)
            cmd.Parameters.AddWithValue("@Cantidad", Factura.Cantidad)
            cmd.Parameters.AddWithValue("@Precio", Factura.Precio)
            cmd.Parameters.AddWithValue("@Impuesto", Factura.Impuesto)
            cmd.Parameters.AddWithValue("@Descuento", Factura.Descuento)
            cmd.Parameters.AddWithValue("@MontoDescuento", Factura.MontoDescuento)
            cmd.Parameters.AddWithValue("@TotalLinea", Factura.TotalLinea)
            cmd.ExecuteNonQuery()
            ConexionDB.Desconectar()
        Next
    End Sub

    ''' <summary>
    ''' Clears Clave and NumeroConsecutivo before rebuilding them. CrearNumeroConsecutivo appends to
    ''' NumeroConsecutivo, so without this reset a second save would give a 40-character number and
    ''' CrearClaveNumerica would throw. The three timestamps are set as shared variables.
    ''' </summary>
    Private Sub EnviarParametrosXML()
        Clave = ""
        NumeroConsecutivo = ""
        CrearClaveNumeroCosecutivo()
        FechaEnvio = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        FechaRegistro = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        FechaRespuesta = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' EnvioCorreo is "1" when the supplier has an e-mail address and "0" when it is empty.
        EnvioCorreo = If(Proveedor.CorreoElectronico.Length = 0, "0", "1")
    End Sub

    ''' <summary>
    ''' Purchases and entries add the quantity to stock and overwrite the product's cost and three
    ''' sale prices with the line's values; exits and supplier notes subtract the quantity. The
    ''' UPDATE matches by Codigo, so a code with no product row changes nothing and raises no error.
    ''' </summary>
    Private Sub ModificarExistenciaProductos()
        If TablaFactura = "compra" Or TablaFactura = "ingreso" Then
            For Each dr As DataGridViewRow In dgvDatos.Rows
                Detalle = New clsFactura
                Detalle.IdProducto = dr.Cells(0).Value.ToString
                Detalle.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
                Detalle.Precio = Convert.ToDouble(dr.Cells(3).Value)
                Detalle.Precio1 = Convert.ToDouble(dr.Cells(4).Value)
                Detalle.Precio2 = Convert.ToDouble(dr.Cells(5).Value)
                Detalle.Precio3 = Convert.ToDouble(dr.Cells(6).Value)
                Detalle.Impuesto = Convert.ToDouble(dr.Cells(8).Value)
                ' Pvp is Precio1 plus its tax: a Precio1 of 1125 at a rate of 13 gives 146.25 of
                ' tax and 1271.25.
                Dim total_impuesto_uni As Double = (Detalle.Precio1 * Detalle.Impuesto) / 100
                Detalle.Pvp = Detalle.Precio1 + total_impuesto_uni
                ConexionDB.Conectar()
                Dim cmdX As New MySqlCommand("UPDATE productos SET Existencia = Existencia + @Cantidad" &
                                         ", Costo = @Costo, Precio1 = @Precio1" &
                                         ", Precio2 = @Precio2, Precio3 = @Precio3" &
                                         ", Pvp = @Pvp WHERE Codigo = @Codigo",
                                         ConexionDB.Conexion)
                cmdX.Parameters.AddWithValue("@Cantidad", Detalle.Cantidad)
                cmdX.Parameters.AddWithValue("@Costo", Detalle.Precio)
                cmdX.Parameters.AddWithValue("@Precio1", Detalle.Precio1)
                cmdX.Parameters.AddWithValue("@Precio2", Detalle.Precio2)
                cmdX.Parameters.AddWithValue("@Precio3", Detalle.Precio3)
                cmdX.Parameters.AddWithValue("@Pvp", Detalle.Pvp)
                cmdX.Parameters.AddWithValue("@Codigo", Detalle.IdProducto)
                cmdX.ExecuteNonQuery()
                ConexionDB.Desconectar()
            Next
        End If
        If TablaFactura = "salida" Or TablaFactura = "notacompra" Then
            For Each dr As DataGridViewRow In dgvDatos.Rows
                Dim codigo = dr.Cells(0).Value.ToString
                Dim cantidad = Convert.ToDouble(dr.Cells(2).Value)
                ConexionDB.Conectar()
                Dim cmdX As New MySqlCommand("UPDATE productos SET Existencia = Existencia - @Cantidad WHERE Codigo = @Codigo", ConexionDB.Conexion)
                cmdX.Parameters.AddWithValue("@Cantidad", cantidad)
                cmdX.Parameters.AddWithValue("@Codigo", codigo)
                cmdX.ExecuteNonQuery()
                ConexionDB.Desconectar()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes one kardex row per grid line for the four stock-moving types, taking the cost from
    ''' column 3, a Venta of 0 and Total from the line amount in column 10. Every row carries the
    ''' header's Consecutivo and note, and the date includes the time.
    ''' </summary>
    Private Sub RegistrarKardex()
        Kardex.IdFactura = Factura.Consecutivo
        Kardex.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        Kardex.Nota = Factura.Nota
        If Kardex.TipoDoc = "Compra" Or Kardex.TipoDoc = "Entrada" Or Kardex.TipoDoc = "Salida" Or Kardex.TipoDoc = "Nota-Compra" Then
            For Each dr As DataGridViewRow In dgvDatos.Rows
                Kardex.IdProducto = dr.Cells(0).Value.ToString
                Kardex.Cantidad = Convert.ToDouble(dr.Cells(2).Value)
                Kardex.Costo = Convert.ToDouble(dr.Cells(3).Value)
                Kardex.Venta = 0
                Kardex.Total = Convert.ToDouble(dr.Cells(10).Value)
                ConexionDB.Conectar()
                Dim cmdX As New MySqlCommand("INSERT INTO kardex (Fecha, IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Costo, Venta, Total, Nota) VALUES (@Fecha, @IdTransaccion, @IdFactura, @Doc, @IdProducto, @Cantidad, @Costo, @Venta, @Total, @Nota)", ConexionDB.Conexion)
                cmdX.Parameters.AddWithValue("@Fecha", Kardex.Fecha)
                cmdX.Parameters.AddWithValue("@IdTransaccion", Kardex.IdTransaccion)
                cmdX.Parameters.AddWithValue("@IdFactura", Kardex.IdFactura)
                cmdX.Parameters.AddWithValue("@Doc", Kardex.TipoDoc)
                cmdX.Parameters.AddWithValue("@IdProducto", Kardex.IdProducto)
                cmdX.Parameters.AddWithValue("@Cantidad", Kardex.Cantidad)
                cmdX.Parameters.AddWithValue("@Costo", Kardex.Costo)
                cmdX.Parameters.AddWithValue("@Venta", Kardex.Venta)
                cmdX.Parameters.AddWithValue("@Total", Kardex.Total)
                cmdX.Parameters.AddWithValue("@Nota", Kardex.Nota)
                cmdX.ExecuteNonQuery()
                ConexionDB.Desconectar()
            Next
        End If
    End Sub

    ''' <summary>
    ''' A pending purchase gets an abonocompra row with Abono and Saldo both 0, plus the header's
    ''' date, type, supplier, terminal, cashier and payment means. Purchases marked "Cancelado" and
    ''' all other document types get none.
    ''' </summary>
    Private Sub GuardarAbonoFactura()
        If TablaFactura = "compra" AndAlso Factura.Estado = "Pendiente" Then
            Abono = New clsAbonoFactura
            Abono.IdFactura = Factura.Consecutivo
            Abono.Fecha = Factura.Fecha
            Abono.TipoDocumento = Factura.TipoDocumento
            Abono.IdProveedor = Factura.IdProveedor
            Abono.IdCaja = Factura.IdCaja
            Abono.IdCajero = Factura.IdCajero
            Abono.Abono = 0
            Abono.Saldo = 0
            Abono.MedioPago = Factura.MedioPago
            ConexionDB.Conectar()
            Dim cmdx As New MySqlCommand("INSERT INTO abonocompra(IdCompra, Fecha, TipoDocumento, IdProveedor, IdCaja," &
                                     " IdCajero, Abono, Saldo, MedioPago)" &
                                     " VALUES (@IdCompra, @Fecha, @TipoDocumento, @IdProveedor, @IdCaja," &
                                     " @IdCajero, @Abono, @Saldo, @MedioPago)", ConexionDB.Conexion)
            cmdx.Parameters.AddWithValue("@IdCompra", Abono.IdFactura)
            cmdx.Parameters.AddWithValue("@Fecha", Abono.Fecha)
            cmdx.Parameters.AddWithValue("@TipoDocumento", Abono.TipoDocumento)
            cmdx.Parameters.AddWithValue("@IdProveedor", Abono.IdProveedor)
            cmdx.Parameters.AddWithValue("@IdCaja", Abono.IdCaja)
            cmdx.Parameters.AddWithValue("@IdCajero", Abono.IdCajero)
            cmdx.Parameters.AddWithValue("@Abono", Abono.Abono)
            cmdx.Parameters.AddWithValue("@Saldo", Abono.Saldo)
            cmdx.Parameters.AddWithValue("@MedioPago", Abono.MedioPago)
            cmdx.ExecuteNonQuery()
            ConexionDB.Desconectar()
        End If
    End Sub

    Private Sub btnProveeedores_Click(sender As Object, e As EventArgs) Handles btnProveeedores.Click
        NombreForm = "CompraManual"
        frmListaProveedores.MdiParent = Form1
        frmListaProveedores.Show()
    End Sub

    Private Sub btnAbrirCajon_Click(sender As Object, e As EventArgs) Handles btnAbrirCajon.Click
        frmAbrirCajon.MdiParent = Form1
        frmAbrirCajon.Show()
    End Sub

    ''' <summary>
    ''' Removes the row holding the current cell and recomputes the totals. With no current cell,
    ''' reading RowIndex throws and the catch shows the generic message instead.
    ''' </summary>
    Private Sub btnBorrarLinea_Click(sender As Object, e As EventArgs) Handles btnBorrarLinea.Click
        Try
            If dgvDatos.RowCount > 0 Then
                dgvDatos.Rows.RemoveAt(dgvDatos.CurrentCell.RowIndex)
                Call SumarTotales()

            End If
        Catch ex As Exception
            MessageBox.Show("No se pudo eliminar la fila...!!!", "Atención", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes every total box from the grid. Each line amount in column 10 goes to exempt or
    ''' taxed by its rate, tax is charged only on taxed lines after their discount, and every
    ''' discount from column 9 is summed. Subtotal is exempt plus taxed, and total is subtotal minus
    ''' discounts plus tax. Every result is shown with grouping and two decimals.
    ''' </summary>
    Private Sub SumarTotales()
        Dim desc, tarifa, sub_total As Double
        Dim subTotal As Double = 0
        Dim exento As Double = 0
        Dim gravado As Double = 0
        Dim descuento As Double = 0
        Dim impuesto As Double = 0

        Dim subt As Double = 0
        Dim impt As Double = 0

        Dim total As Double = 0

        For Each dr As DataGridViewRow In dgvDatos.Rows
            subt = Convert.ToDouble(dr.Cells(10).Value)
            ' A rate of exactly 0 counts as exempt and a positive rate as taxed. A negative rate
            ' falls into neither, yet its discount is still added below.
            If CDbl(dr.Cells(8).Value) = 0 Then
                exento = exento + subt
            ElseIf CDbl(dr.Cells(8).Value) > 0 Then
                gravado = gravado + subt
                sub_total = Convert.ToDouble(dr.Cells(10).Value)
                desc = Convert.ToDouble(dr.Cells(9).Value)
                tarifa = Convert.ToDouble(dr.Cells(8).Value)
                sub_total = sub_total - desc
                ' Tax uses the line amount after its discount: an amount of 100 with a discount of
                ' 10 at a rate of 13 gives (90 × 13) / 100 = 11.70.
                impuesto = (Double.Parse(sub_total) * Double.Parse(tarifa)) / 100
                impt = impt + impuesto
            End If
            descuento = descuento + Convert.ToDouble(dr.Cells(9).Value)
        Next
        subTotal = Double.Parse(exento) + Double.Parse(gravado)

        txtImpuesto.Text = impt.ToString("###,##0.00")
        txtSubTotal.Text = subTotal.ToString("###,##0.00")
        txtDescuento.Text = descuento.ToString("###,##0.00")
        txtExento.Text = exento.ToString("###,##0.00")
        txtGravado.Text = gravado.ToString("###,##0.00")
        ' With that single line, the total is 100 - 10 + 11.70 = 101.70.
        total = subTotal - descuento
        total = total + impt

        txtTotal.Text = total.ToString("###,##0.00")
    End Sub
    ''' <summary>
    ''' Enter in the code box passes the trimmed code through the shared PasaCodigo and loads the
    ''' product; no line is added until Enter is pressed in the discount box.
    ''' </summary>
    Private Sub txtCodigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            PasaCodigo = txtCodigo.Text.Trim
            CargarProducto()
        End If
    End Sub

    ''' <summary>
    ''' Clears any earlier reference before the invoice list opens, so a reference is kept only if
    ''' the labels are filled again afterwards.
    ''' </summary>
    Private Sub btnFacturas_Click(sender As Object, e As EventArgs) Handles btnFacturas.Click

        lblCodigoReferencia.Text = ""
        lblClaveReferencia.Text = ""

        frmListaFacturaElectronica.MdiParent = Form1
        frmListaFacturaElectronica.Show()

    End Sub
    ''' <summary>
    ''' The shared NombreForm is set to "CompraManual" before the product list opens as an MDI child
    ''' of Form1, the same way the supplier button does it.
    ''' </summary>
    Private Sub btnProductos_Click(sender As Object, e As EventArgs) Handles btnProductos.Click
        NombreForm = "CompraManual"
        frmListaProductos.MdiParent = Form1
        frmListaProductos.Show()
    End Sub

    Private Sub btnVerProducto_Click(sender As Object, e As EventArgs) Handles btnVerProducto.Click

        frmVerProducto.MdiParent = Form1
        frmVerProducto.Show()
    End Sub
    ''' <summary>
    ''' Prints on the terminal's point-of-sale printer; prinTicket_PrintPage draws the ticket from
    ''' the current state of the form.
    ''' </summary>
    Public Sub PrintTiquete()
        prinTicket.PrinterSettings.PrinterName = Terminal.ImpPtoVenta
        prinTicket.Print()
    End Sub

    ''' <summary>
    ''' Draws the ticket from the current text boxes and grid and from the shared Empresa,
    ''' Proveedor, Cajero, Factura, NumeroConsecutivo and Clave. Totals are parsed back from the
    ''' formatted text boxes, so they match what SumarTotales displayed. The shared position
    ''' variables Y, Z, p and X are reset before the line loop; Z starts at 350 and grows by 15 per
    ''' line, so ten lines end at 500 before the totals block begins.
    ''' </summary>
    Private Sub prinTicket_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles prinTicket.PrintPage
        Dim cant, Descripcion, marca As String
        Dim importe, descuento, sTotal, exento, gravado, iva, Total, impuesto As Double
        sTotal = txtSubTotal.Text
        descuento = txtDescuento.Text
        exento = txtExento.Text
        gravado = txtGravado.Text
        iva = txtImpuesto.Text
        Total = txtTotal.Text
        Dim tituloDocumento As String = ""
        ' The title depends only on the combo value.
        If cmbDocumento.SelectedValue = "1" Then
            tituloDocumento = "COMPRA"
        ElseIf cmbDocumento.SelectedValue = "2" Then
            tituloDocumento = "COTIZACION"
        ElseIf cmbDocumento.SelectedValue = "3" Then
            tituloDocumento = "ENTRADA DE MERCADERIA"
        ElseIf cmbDocumento.SelectedValue = "4" Then
            tituloDocumento = "SALIDA DE MERCADERIA"
        ElseIf cmbDocumento.SelectedValue = "5" Then
            tituloDocumento = "NOTA CREDITO"
        End If
        Dim esquina As New StringFormat
        esquina.Alignment = StringAlignment.Far
        Dim centro As New StringFormat
        centro.Alignment = StringAlignment.Center
        Dim izquierda As New StringFormat
        izquierda.Alignment = StringAlignment.Near

        Try
            ' Each font is disposed before the next one is created, and the last one is disposed
            ' after the footer.
            Dim fuente As New Font("Arial", 14, FontStyle.Bold)
            e.Graphics.DrawString(Empresa.NombreComercial, fuente, Brushes.Black, 0, 85)
            fuente.Dispose()
            fuente = New Font("Arial", 8, FontStyle.Regular)
            e.Graphics.DrawString(Empresa.Representante, fuente, Brushes.Black, 0, 105)
            e.Graphics.DrawString(Empresa.Cedula, fuente, Brushes.Black, 0, 120)
            e.Graphics.DrawString(Empresa.Telefono, fuente, Brushes.Black, 0, 135)
            e.Graphics.DrawString(Empresa.Direccion1, fuente, Brushes.Black, 0, 150)
            e.Graphics.DrawString(Empresa.Direccion2, fuente, Brushes.Black, 0, 165)
            e.Graphics.DrawString(Empresa.CorreoElectronico, fuente, Brushes.Black, 0, 180)
            fuente.Dispose()
            fuente = New Font("Arial", 8, FontStyle.Regular)
            e.Graphics.DrawString("========================================", fuente, Brushes.Black, 0, 200)
            e.Graphics.DrawString(tituloDocumento & " :", fuente, Brushes.Black, 0, 215)
            e.Graphics.DrawString(NumeroConsecutivo, fuente, Brushes.Black, 70, 215)
            e.Graphics.DrawString("CLAVE NUMERICA :", fuente, Brushes.Black, 0, 230)
            fuente.Dispose()
            fuente = New Font("Arial", 7, FontStyle.Regular)
            e.Graphics.DrawString(Clave, fuente, Brushes.Black, 0, 245)
            fuente.Dispose()
            fuente = New Font("Arial", 8, FontStyle.Regular)
            e.Graphics.DrawString("CLIENTE :", fuente, Brushes.Black, 0, 260)
            e.Graphics.DrawString(Proveedor.NombreComercial, fuente, Brushes.Black, 70, 260)
            e.Graphics.DrawString("VENTA :", fuente, Brushes.Black, 0, 275)
            ' Only the first eight characters of the payment name and the first ten of
            ' Factura.Fecha, its "yyyy-MM-dd" date part, are printed.
            e.Graphics.DrawString(Mid(cmbPago.Text, 1, 8), fuente, Brushes.Black, 70, 275)
            e.Graphics.DrawString("FECHA :", fuente, Brushes.Black, 150, 275)
            e.Graphics.DrawString(Mid(Factura.Fecha, 1, 10), fuente, Brushes.Black, 190, 275)
            e.Graphics.DrawString("CAJERO :", fuente, Brushes.Black, 0, 290)
            e.Graphics.DrawString(Cajero.Nombre, fuente, Brushes.Black, 70, 290)
            e.Graphics.DrawString("========================================", fuente, Brushes.Black, 0, 305)
            e.Graphics.DrawString("CANT", fuente, Brushes.Black, 0, 320) 'CANT
            e.Graphics.DrawString("DESCRIPCION", fuente, Brushes.Black, 70, 320) 'DESCRIPCION
            e.Graphics.DrawString("IMPORTE", fuente, Brushes.Black, 200, 320) 'IMPORTE
            e.Graphics.DrawString("========================================", fuente, Brushes.Black, 10, 335)

            ' Line layout: the quantity is right-aligned to x 40, the description starts at x 45
            ' and is cut to 18 characters, and the amount is right-aligned to x 250.
            Y = 40
            Z = 350
            p = 45
            X = 250
            For Each dr As DataGridViewRow In dgvDatos.Rows
                Descripcion = dr.Cells(1).Value.ToString
                cant = Convert.ToDouble(dr.Cells(2).Value)
                impuesto = Convert.ToDouble(dr.Cells(8).Value)
                importe = Convert.ToDouble(dr.Cells(10).Value)
                ' Taxed lines get a "*" after the quantity, which the footer legend explains; a
                ' quantity of 2 with a positive rate prints "2*".
                If impuesto > 0 Then
                    marca = "*"
                Else
                    marca = " "
                End If
                cant = cant & marca
                e.Graphics.DrawString(cant, fuente, Brushes.Black, Y, Z, esquina)
                e.Graphics.DrawString(Mid(Descripcion, 1, 18), fuente, Brushes.Black, p, Z)
                e.Graphics.DrawString(Format(importe, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
                Z = Z + 15
            Next
            Y = 10
            e.Graphics.DrawString("========================================", fuente, Brushes.Black, Y, Z)
            Z = Z + 15
            e.Graphics.DrawString("SUB TOTAL ", fuente, Brushes.Black, Y, Z) 'SUBTOTAL
            e.Graphics.DrawString(Format(sTotal, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("DESCUENTO", fuente, Brushes.Black, Y, Z) ' DESCUENTO
            e.Graphics.DrawString(Format(descuento, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("EXENTO  ", fuente, Brushes.Black, Y, Z) 'EXENTO
            e.Graphics.DrawString(Format(exento, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("GRAVADO ", fuente, Brushes.Black, Y, Z) 'GRAVADO
            e.Graphics.DrawString(Format(gravado, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("IVA", fuente, Brushes.Black, Y, Z)
            e.Graphics.DrawString(Format(iva, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("TOTAL", fuente, Brushes.Black, Y, Z)
            e.Graphics.DrawString(Format(Total, "###,##0.00"), fuente, Brushes.Black, X, Z, esquina)
            Z = Z + 15
            e.Graphics.DrawString("========================================", fuente, Brushes.Black, 10, Z)
            Y = 0
            Z = Z + 15
            fuente.Dispose()
            fuente = New Font("Arial", 8, FontStyle.Regular)
            e.Graphics.DrawString("GRACIAS POR SU COMPRA", fuente, Brushes.Black, Y, Z)
            Z = Z + 15
            e.Graphics.DrawString("*=PRODUCTO GRAVADO", fuente, Brushes.Black, Y, Z)
            Z = Z + 15
            e.Graphics.DrawString("REVISAR VUELTO ANTES DE SALIR", fuente, Brushes.Black, Y, Z)
            Z = Z + 15
            e.Graphics.DrawString("Autorizada mediante resolucion No.", fuente, Brushes.Black, Y, Z)
            Z = Z + 15
            e.Graphics.DrawString("DTG-R-033-2019 Del 20-06-2019", fuente, Brushes.Black, Y, Z)
            fuente.Dispose()
            ' The whole ticket is drawn on one page, and HasMorePages False ends the print job
            ' after it.
            e.HasMorePages = False
        Catch ex As Exception

            MessageBox.Show("ERROR: " & ex.Message, "Administrador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared inputs, then builds in order the 20-character consecutive number, an 8-digit
    ''' security code and the 50-character key. The order is required because CrearClaveNumerica
    ''' checks the length of NumeroConsecutivo and includes CodigoSeguridad.
    ''' </summary>
    Public Sub CrearClaveNumeroCosecutivo()
        ' With no document number nothing is built, and Clave and NumeroConsecutivo keep the empty
        ' values EnviarParametrosXML gave them.
        If Factura.Consecutivo = "" Then Exit Sub
        NumeroCedula = Empresa.Cedula
        CodigoPais = Empresa.CodigoPais
        TerminalPos = Terminal.Id
        NumeroFactura = Factura.Consecutivo.Trim
        TipoDocumento = Factura.TipoDocumento
        CasaMatriz = Empresa.CasaMatriz
        ' The situation is fixed at "3" for every document from this form; CrearClaveNumerica
        ' allows only one character here.
        SituacionComprobante = "3"
        CrearNumeroConsecutivo()
        CodigoSeguridad = CrearCodigoSeguridad(8)
        CrearClaveNumerica()
    End Sub

    ''' <summary>
    ''' Checks maximum lengths before padding, then appends branch (3), terminal (5), type (2) and
    ''' number (10) to NumeroConsecutivo. Branch "1", terminal "2", type "01" and number "57" give
    ''' "001" + "00002" + "01" + "0000000057" = "00100002010000000057", 20 characters. Because it
    ''' appends rather than assigns, the caller must clear NumeroConsecutivo first.
    ''' </summary>
    Public Sub CrearNumeroConsecutivo()
        Try
            If CasaMatriz.Trim.Length > 3 Then
                Throw New Exception("Casa Matiz no debe de superar los 3 caracteres")
            End If
            If TerminalPos.Trim.Length > 5 Then
                Throw New Exception("Número de terminal no debe de superar los 5 caracteres")
            End If
            If TipoDocumento.Trim.Length > 2 Then
                Throw New Exception("Tipo Comprobante no debe de superar los 2 caracteres")
            End If
            If NumeroFactura.Trim.Length > 10 Then
                Throw New Exception("Número Factura no debe de superar los 10 caracteres")
            End If
            ' Left zero-padding brings shorter values up to their fixed widths; values over a
            ' limit were rejected above rather than cut.
            CasaMatriz = CasaMatriz.Trim.PadLeft(3, "0")
            TerminalPos = TerminalPos.Trim.PadLeft(5, "0")
            TipoDocumento = TipoDocumento.Trim.PadLeft(2, "0")
            NumeroFactura = NumeroFactura.Trim.PadLeft(10, "0")
            NumeroConsecutivo = NumeroConsecutivo + CasaMatriz + TerminalPos + TipoDocumento + NumeroFactura
            If NumeroConsecutivo.Trim.Length < 20 Then
                Throw New Exception("Número de secuencia inválido, debe tener 20 caracteres")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the key from the date in dtpFecha rather than the save time, together with the
    ''' country code, issuer id, consecutive number, situation and security code. The widths are 3 +
    ''' 2 + 2 + 2 + 12 + 20 + 1 + 8 = 50. The country code and consecutive number must match their
    ''' width exactly, while the other parts are only checked against a maximum.
    ''' </summary>
    Public Sub CrearClaveNumerica()
        Try
            Dia = dtpFecha.Value.Day
            Mes = dtpFecha.Value.Month
            Anno = dtpFecha.Value.Year
            ' A four-digit year keeps its last two digits, so 2024 becomes "24".
            If Anno.Trim.Length = 4 Then
                Anno = Anno.Substring(2, 2)
            End If
            If CodigoPais.Trim.Length <> 3 Then
                Throw New Exception("Código país debe tener 3 caracteres")
            End If
            If Dia.Trim.Length > 2 Then
                Throw New Exception("Día no debe de superar los 2 caracteres")
            End If
            If Mes.Trim.Length > 2 Then
                Throw New Exception("Mes no debe de superar los 2 caracteres")
            End If
            If Anno.Trim.Length > 2 Then
                Throw New Exception("Año no debe de superar los 2 caracteres")
            End If
            If NumeroCedula.Trim.Length > 12 Then
                Throw New Exception("Número Identifiaccion de superar los 12 caracteres")
            End If
            If NumeroConsecutivo.Trim.Length <> 20 Then
                Throw New Exception("Número Consecutivo debe tener 20 caracteres")
            End If
            If SituacionComprobante.Trim.Length > 1 Then
                Throw New Exception("Situacion Comprobante debe tener un caracter")
            End If
            If CodigoSeguridad.Trim.Length > 8 Then
                Throw New Exception("Codigo seguridad no debe de superar los 8 caracteres")
            End If
            ' Day 5 and month 3 become "05" and "03", and a 9-digit issuer id gains three leading
            ' zeros to reach 12.
            Dia = Dia.PadLeft(2, "0")
            Mes = Mes.PadLeft(2, "0")
            Anno = Anno.PadLeft(2, "0")
            NumeroCedula = NumeroCedula.PadLeft(12, "0")
            Clave = CodigoPais + Dia + Mes + Anno + NumeroCedula + NumeroConsecutivo + SituacionComprobante + CodigoSeguridad
            ' A part shorter than its slot and not padded, such as a 7-digit security code, leaves
            ' the key under 50 characters, and it is rejected here.
            If Clave.Length <> 50 Then
                Throw New Exception("Clave inválida, debe de tener 50 caracteres")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns longitud characters drawn from the ten digits. Each character reads four
    ''' cryptographically random bytes as an unsigned 32-bit number and takes it modulo 10 as the
    ''' index into ValorTomado.
    ''' </summary>
    Private Function CrearCodigoSeguridad(ByVal longitud As Int32) As String
        Dim ValorTomado = "1234567890"
        Dim Builder As New Text.StringBuilder
        Dim generador As New Security.Cryptography.RNGCryptoServiceProvider
        Dim buffer(3) As Byte
        ' The decrement returns the new value, and longitud + 1 is then the old value, so the
        ' maximum is the count before this pass. Tracing 8: the checks see 8, 7, … 1 and loop,
        ' then see 0 and stop, giving exactly eight characters.
        Do While 0 < System.Math.Max(System.Threading.Interlocked.Decrement(longitud), longitud + 1)
            generador.GetBytes(buffer)
            Builder.Append(ValorTomado(CInt(BitConverter.ToUInt32(buffer, 0) Mod CUInt(ValorTomado.Length))))
        Loop
        Return Builder.ToString

    End Function

    ''' <summary>
    ''' F1 to F8 trigger the toolbar buttons through PerformClick, so the same handlers and checks
    ''' run as for a mouse click. KeyData includes modifier keys, so Shift+F7 matches none of these.
    ''' </summary>
    Private Sub frmCompraManual_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyData = Keys.F1 Then
            btnProductos.PerformClick()
        End If
        If e.KeyData = Keys.F2 Then
            btnProveeedores.PerformClick()
        End If
        If e.KeyData = Keys.F3 Then
            btnFacturas.PerformClick()
        End If
        If e.KeyData = Keys.F4 Then
            btnAbrirCajon.PerformClick()
        End If
        If e.KeyData = Keys.F5 Then
            btnBorrarLinea.PerformClick()
        End If
        If e.KeyData = Keys.F6 Then
            btnVerProducto.PerformClick()
        End If
        If e.KeyData = Keys.F7 Then
            btnCobro.PerformClick()
        End If
        If e.KeyData = Keys.F8 Then
            btnSalir.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Refuses to save an empty grid or a document without a supplier. A failure leaves the lines
    ''' in the grid for another attempt, and the user sees both GuardarFactura's own message and
    ''' this one.
    ''' </summary>
    Private Sub btnCobro_Click(sender As Object, e As EventArgs) Handles btnCobro.Click
        If dgvDatos.RowCount = 0 Then
            MessageBox.Show("No hay datos para procesar...!!!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(lblCodigoProveedor.Text) Then
            MessageBox.Show("Seleccione el proveedor", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            btnCobro.Enabled = False
            GuardarFactura()
            LimpiarFactura()
        Catch ex As Exception
            MessageBox.Show("Error al guardar los datos...!!!", "Atención", MessageBoxButtons.OK)
            btnCobro.Enabled = True
        End Try
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires only when the user picks a value, not for SelectedIndex set in code. Each document
    ''' type gets its own note list.
    ''' </summary>
    Private Sub cmbDocumento_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbDocumento.SelectionChangeCommitted
        If cmbDocumento.SelectedValue = "1" Then
            CargarNotaCompra()
        ElseIf cmbDocumento.SelectedValue = "2" Then
            CargarNotaCotizacion()
        ElseIf cmbDocumento.SelectedValue = "3" Then
            CargarNotaEntrada()
        ElseIf cmbDocumento.SelectedValue = "4" Then
            CargarNotaSalida()
        ElseIf cmbDocumento.SelectedValue = "5" Then
            CargarNotaProveedor()
        End If
    End Sub

    ''' <summary>
    ''' Enter confirms the unit cost with three decimals and moves to the discount box; non-numeric
    ''' text shows a message and keeps the focus here.
    ''' </summary>
    Private Sub txtPrecio_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPrecio.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            If IsNumeric(txtPrecio.Text) = True Then
                Dim precioCosto As Double
                precioCosto = txtPrecio.Text
                txtPrecio.Text = Format(precioCosto, "###,##0.000")
                txtDesc.Focus()
            Else
                MsgBox("El precio costo no es numerico....")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the discount box is the last step of the entry chain and adds the line.
    ''' </summary>
    Private Sub txtDesc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDesc.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            AgrgarLinesDetalle()
        End If
    End Sub
    ''' <summary>
    ''' Checks that quantity, cost and discount are numeric, builds a line from them and the current
    ''' Producto, and appends it to the grid in the column order of FormatoGrilla. It then reformats
    ''' the grid, selects the new row, recomputes the totals and resets the entry boxes for the next
    ''' product.
    ''' </summary>
    Private Sub AgrgarLinesDetalle()
        If IsNumeric(txtCantidad.Text.Trim) = False OrElse IsNumeric(txtPrecio.Text.Trim) = False OrElse IsNumeric(txtDesc.Text.Trim) = False Then
            MessageBox.Show("Cantidad, Precio o Descuento no son numéricos...!!!", "Atención", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim c As Double
        c = txtCantidad.Text.Trim
        txtCantidad.Text = Format(c, "#,###,##0.000")
        Dim des As Double
        Dim precio1, uti As Double
        Dim lineaFactura As New clsFactura
        lineaFactura.Detalle = Producto.Detalle
        lineaFactura.IdProducto = Producto.Codigo
        lineaFactura.Impuesto = Producto.Tarifa
        lineaFactura.Precio = Convert.ToDouble(txtPrecio.Text)
        lineaFactura.Cantidad = c
        lineaFactura.Descuento = Convert.ToDouble(txtDesc.Text)
        precio1 = lineaFactura.Precio
        ' Sale prices are built on the discounted cost: a cost of 1000 with 10 percent off gives
        ' 900, and a Utilidad1 of 25 makes Precio1 900 + 225 = 1125.
        des = (precio1 * lineaFactura.Descuento) / 100
        precio1 = precio1 - des

        uti = (Producto.Utilidad1 * precio1) / 100
        lineaFactura.Precio1 = precio1 + uti
        uti = (Producto.Utilidad2 * precio1) / 100
        lineaFactura.Precio2 = precio1 + uti
        uti = (Producto.Utilidad3 * precio1) / 100

        lineaFactura.Precio3 = precio1 + uti
        ' The line amount uses the undiscounted cost and the discount is kept apart in
        ' MontoDescuento: 2 × 1000 = 2000 with 200 of discount, which SumarTotales subtracts.
        lineaFactura.TotalLinea = lineaFactura.Cantidad * lineaFactura.Precio
        lineaFactura.MontoDescuento = (lineaFactura.TotalLinea * lineaFactura.Descuento) / 100

        Dim veri As Boolean
        ' True when the quantity has no fraction, so 2.000 passes and 1.5 does not.
        veri = Math.Floor(lineaFactura.Cantidad) = lineaFactura.Cantidad
        Try
            ' Products measured in "Unid" reject fractional quantities. Returning here also skips
            ' the reset of the boxes below, so the user can correct the quantity.
            If veri = False AndAlso Producto.UnidadMedida = "Unid" Then
                MessageBox.Show("Este Artículo no se puede vender por fracción...!!!", "Atención", MessageBoxButtons.OK)
                Exit Sub
            End If
            ' After the early return this condition always holds, so the row is always added when
            ' execution reaches it.
            If veri = True OrElse Producto.UnidadMedida <> "Unid" Then
                lineaFactura.SubTotal = lineaFactura.Precio * lineaFactura.Cantidad
                dgvDatos.Rows.Add(lineaFactura.IdProducto, lineaFactura.Detalle, lineaFactura.Cantidad, lineaFactura.Precio, lineaFactura.Precio1, lineaFactura.Precio2, lineaFactura.Precio3, lineaFactura.Descuento, lineaFactura.Impuesto, lineaFactura.MontoDescuento, lineaFactura.TotalLinea)
            End If
        Catch ex As FormatException
            MessageBox.Show("Error de cantidad...!!!", "Atención", MessageBoxButtons.OK)
        End Try
        ' Formatting is reapplied after each add and needs the grid's eleven columns to exist.
        FormatoGrilla()
        If dgvDatos.RowCount > 0 Then
            ' Moves the current cell to the new last row, keeping the current column, so delete
            ' and edit act on the newest line.
            dgvDatos.CurrentCell = dgvDatos.Rows(dgvDatos.Rows.Count - 1).Cells(dgvDatos.CurrentCell.ColumnIndex)
        End If
        SumarTotales()
        txtCodigo.Focus()
        txtCodigo.Text = ""
        txtDetalle.Text = ""
        txtPrecio.Text = "0.000"
        txtCantidad.Text = "1.000"
        txtDesc.Text = "0.000"


    End Sub
    ''' <summary>
    ''' Opens frmEditarLineaCompra modally with the row's values, using the shared Detalle and
    ''' PasaCodigo. It then writes Detalle's fields back into the row as three-decimal text and
    ''' recomputes the totals. Precio1 to Precio3 are written back from Detalle but not copied into
    ''' it beforehand, so the row takes whatever values Detalle holds when the dialog closes.
    ''' </summary>
    Private Sub dgvDatos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDatos.CellDoubleClick
        Try
            Dim fila As Integer = dgvDatos.CurrentRow.Index
            row = fila
            Dim fr As New frmEditarLineaCompra
            fr.txtCodigo.Text = dgvDatos(0, fila).Value.ToString
            PasaCodigo = dgvDatos(0, fila).Value.ToString
            Detalle = New clsFactura

            Detalle.Cantidad = dgvDatos(2, fila).Value
            Detalle.Precio = dgvDatos(3, fila).Value.ToString
            Detalle.Descuento = dgvDatos(7, fila).Value.ToString
            Detalle.Impuesto = dgvDatos(8, fila).Value.ToString
            Detalle.MontoDescuento = dgvDatos(9, fila).Value.ToString
            Detalle.TotalLinea = dgvDatos(10, fila).Value.ToString
            fr.txtCantidad.Text = Detalle.Cantidad.ToString("0.000")
            fr.txtPrecio.Text = Detalle.Precio.ToString("0.000")
            fr.txtDescuento.Text = Detalle.Descuento.ToString("0.000")
            fr.txtTarifa.Text = Detalle.Impuesto.ToString("0.000")
            fr.txtMontoDescuento.Text = Detalle.MontoDescuento.ToString("0.000")
            fr.txtImporte.Text = Detalle.TotalLinea.ToString("0.000")
            fr.ShowDialog()
            dgvDatos.Rows.Item(e.RowIndex).Cells(2).Value = Detalle.Cantidad.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(3).Value = Detalle.Precio.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(4).Value = Detalle.Precio1.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(5).Value = Detalle.Precio2.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(6).Value = Detalle.Precio3.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(7).Value = Detalle.Descuento.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(8).Value = Detalle.Impuesto.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(9).Value = Detalle.MontoDescuento.ToString("0.000")
            dgvDatos.Rows.Item(e.RowIndex).Cells(10).Value = Detalle.TotalLinea.ToString("0.000")
            ' The dialog is disposed only after its values have been copied; an exception before
            ' this point skips the disposal.
            fr.Dispose()
            Call SumarTotales()
            txtCodigo.Focus()
        Catch ex As Exception
            MessageBox.Show("No se pudo editar la línea: " & ex.Message, "Atención", MessageBoxButtons.OK)
        End Try

    End Sub
    ''' <summary>
    ''' Truncates the quantity to three decimals as the user types: "2.34567" becomes "2.345" and
    ''' the caret moves to the end. Setting Text raises this event again, but the second pass finds
    ''' three decimals and changes nothing.
    ''' </summary>
    Private Sub txtCantidad_TextChanged(sender As Object, e As EventArgs) Handles txtCantidad.TextChanged
        Dim texto = txtCantidad.Text

        If texto.Contains(".") Then

            Dim v_Num = texto.Split("."c)

            If v_Num.Length > 1 Then
                If v_Num(1).Length > 3 Then
                    txtCantidad.Text = v_Num(0) & "." & v_Num(1).Substring(0, 3)
                    txtCantidad.SelectionStart = txtCantidad.Text.Length
                End If
            End If

        End If


    End Sub

End Class
End Namespace
