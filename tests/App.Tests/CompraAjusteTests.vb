Imports System.IO
Imports System.Reflection
Imports PointOfSale

''' <summary>
''' Compras (frmCompraManual) y ajuste de inventario (frmAjusteInventario) abiertos desde el menú de
''' la ventana principal, con proveedor y productos elegidos en sus listas, sobre la base de pruebas.
''' Las pantallas se abren unas a otras por sus instancias por defecto (My.Forms), así que se usa
''' la de Form1.
''' </summary>
<Collection("db")>
Public Class CompraAjusteTests
    Implements IDisposable

    ''' <summary>
    ''' The shared test database, which xUnit injects through the "db" collection.
    ''' </summary>
    Private ReadOnly db As BaseDatos
    ''' <summary>
    ''' The tests read from it the texts of the messages shown, and set through it the file path
    ''' (Archivo) and the typed answer (Respuesta) the screens receive.
    ''' </summary>
    Private ReadOnly modales As New Ventanas
    ''' <summary>
    ''' The screens reach each other through default instances, so the default Form1 must be their
    ''' MDI parent for the lists and menus to find them.
    ''' </summary>
    Private ReadOnly principal As Form1 = Global.My.MyProject.Forms.Form1

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from these truncated tables;
    ''' TRUNCATE also restarts the ids at 1, which the assertions expect.
    ''' </summary>
    Public Sub New(db As BaseDatos)
        Me.db = db
        db.Ejecutar("TRUNCATE proveedores; TRUNCATE productos; TRUNCATE kardex; TRUNCATE compra; TRUNCATE compradetalle; TRUNCATE abonocompra; " &
                    "TRUNCATE salida; TRUNCATE salidadetalle; TRUNCATE ajusteinventario; TRUNCATE ajusteinventariodetalle")
        ' Supplier 1 buys on 30-day credit by transfer; supplier 2 pays cash.
        db.Ejecutar("INSERT INTO proveedores (Id, NombreComercial, MedioPago, Condicion, Plazo) VALUES " &
                    "(1, 'Distribuidora Central', 'Transferencia', 'Crédito', '30'), (2, 'Mayoreo Contado', 'Efectivo', 'Contado', '0')")
        ' P001 is taxed at 13% with profit margins of 30, 20 and 10; P002 is tax-exempt; both are
        ' "Unid", so fractional quantities are rejected.
        db.Ejecutar("INSERT INTO productos (Codigo, Detalle, UnidadMedida, Costo, Utilidad1, Utilidad2, Utilidad3, Tarifa, Existencia) VALUES " &
                    "('P001', 'Cafe molido 500 g', 'Unid', 1000, 30, 20, 10, 13, 10), ('P002', 'Arroz 1 kg', 'Unid', 500, 25, 15, 5, 0, 20)")
        ' Loads the terminal, cashier and company from settings, because the saved documents take
        ' their ids from them.
        VariablesClases.CargarConfiguracion()
        ' Shows the main window so menu clicks open their screens as its MDI children.
        principal.Show()
    End Sub

    <Fact>
    Public Sub CompraACredito_DeDosProductos_GuardaDocumentoExistenciasPreciosKardexYAbono()
        Dim compra = Abrir(Of frmCompraManual)(principal.mnuCompraManual)
        Elegir(Of frmListaProveedores)(compra.btnProveeedores, "Id", "1")
        Assert.Equal("Distribuidora Central", compra.txtNombreProveedor.Text)

        Elegir(Of frmListaProductos)(compra.btnProductos, "Codigo", "P001")
        ' Adds P001 as 5 × 1100 with a 10% discount: TotalLinea is 5500 and MontoDescuento is 550.
        Linea(compra, "5", "1100", "10")
        compra.txtCodigo.Text = "P002"
        ' Enter on the code box loads the product without going through the list.
        Enter(compra.txtCodigo)
        Linea(compra, "4", "500", "0")
        ' The total is 7500 (5500 + 2000), minus 550 of discount, plus 13% on the taxed 4950
        ' (643.50), which gives 7593.50, shown with a thousands separator.
        Assert.Equal("7,593.50", compra.txtTotal.Text)
        compra.btnCobro.PerformClick()

        ' Saving must show exactly one message and then clear the grid.
        Assert.Equal({"Documento se guardó con éxito...!!!"}, modales.Mensajes)
        Assert.Equal(0, compra.dgvDatos.RowCount)
        ' The supplier's credit terms make the purchase Pendiente with a 30-day term; SubTotal
        ' 7500, discount 550, exempt 2000, taxed 5500, tax 643.50. The note text is checked
        ' exactly as the program saves it.
        Assert.Equal("1|Transferencia|Crédito|Pendiente|30|CRC|01|Compra de merdaderia|7500.00000|550.00000|2000.00000|5500.00000|643.50000|7593.50000",
                     Consultar("SELECT CONCAT_WS('|', IdProveedor, MedioPago, Condicion, Estado, Plazo, CodigoMoneda, CodigoPago, Nota, SubTotal, DescTotal, Exento, Gravado, ImpVenta, Total) FROM compra"))
        Assert.Equal("1|P001|5|1100|13|10|550|5500;1|P002|4|500|0|0|0|2000",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdCompra, IdProducto, Cantidad, Precio, Impuesto, Descuento, MontoDescuento, TotalLinea) ORDER BY Id SEPARATOR ';') FROM compradetalle"))
        ' Stock goes 10 + 5 = 15 and 20 + 4 = 24, and Costo becomes the purchase price. P001 net
        ' 990 gives 1287, 1188 and 1089, and Pvp = 1287 × 1.13 = 1454.31; P002 is exempt, so Pvp
        ' equals Precio1, 625.
        Assert.Equal("P001|15|1100|1287.00|1188.00|1089.00|1454.31;P002|24|500|625.00|575.00|525.00|625.00",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', Codigo, Existencia, Costo, ROUND(Precio1, 2), ROUND(Precio2, 2), ROUND(Precio3, 2), ROUND(Pvp, 2)) ORDER BY Codigo SEPARATOR ';') FROM productos"))
        ' Each line writes a type-1 kardex entry whose Total is Cantidad × Costo before the
        ' discount (5 × 1100 = 5500), with Venta 0.
        Assert.Equal("1|1|Compra|P001|5|1100|0|5500|Compra de merdaderia;1|1|Compra|P002|4|500|0|2000|Compra de merdaderia",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Costo, Venta, Total, Nota) ORDER BY Id SEPARATOR ';') FROM kardex"))
        ' A single payment row is expected, with Abono and Saldo both 0 and the supplier's payment
        ' method.
        Assert.Equal("1|01|1|1|1|0.00000|0.00000|Transferencia",
                     Consultar("SELECT CONCAT_WS('|', IdCompra, TipoDocumento, IdProveedor, IdCaja, IdCajero, Abono, Saldo, MedioPago) FROM abonocompra"))
    End Sub

    <Fact>
    Public Sub SalidaDeMercaderia_RestaExistenciaSinTocarPreciosNiAbonos()
        Dim compra = Abrir(Of frmCompraManual)(principal.mnuCompraManual)
        Elegir(Of frmListaProveedores)(compra.btnProveeedores, "Id", "2")
        ' Setting SelectedValue in code does not raise SelectionChangeCommitted, so the handler is
        ' called directly, as a user's choice would trigger it.
        compra.cmbDocumento.SelectedValue = "4"
        Invocar(compra.cmbDocumento, "OnSelectionChangeCommitted", EventArgs.Empty)
        ' Index 1 of the note list is the note the assertions expect, "Gasto del Almacen".
        compra.cmbNota.SelectedIndex = 1
        compra.txtCodigo.Text = "P001"
        Enter(compra.txtCodigo)
        ' 3 × 1000 plus 13% tax gives the 3390 total checked below.
        Linea(compra, "3", "1000", "0")
        compra.btnCobro.PerformClick()

        Assert.Equal({"Documento se guardó con éxito...!!!"}, modales.Mensajes)
        Assert.Equal("2|Cancelado|Gasto del Almacen|3390.00000", Consultar("SELECT CONCAT_WS('|', IdProveedor, Estado, Nota, Total) FROM salida"))
        Assert.Equal("1|P001|3", Consultar("SELECT CONCAT_WS('|', IdSalida, IdProducto, Cantidad) FROM salidadetalle"))
        ' Stock goes 10 − 3 = 7, while Costo and Precio1 keep their seeded values.
        Assert.Equal("7|1000|0", Consultar("SELECT CONCAT_WS('|', Existencia, Costo, Precio1) FROM productos WHERE Codigo = 'P001'"))
        Assert.Equal("2|Salida|3|Gasto del Almacen", Consultar("SELECT CONCAT_WS('|', IdTransaccion, Doc, Cantidad, Nota) FROM kardex"))
        ' COUNT(*) comes back as a 64-bit integer, hence 0L; the sum checks that neither table got
        ' a row.
        Assert.Equal(0L, Consultar("SELECT COUNT(*) FROM compra") + Consultar("SELECT COUNT(*) FROM abonocompra"))
    End Sub

    <Fact>
    Public Sub ConteoDesdeArchivo_GuardaAjusteLineasExistenciasYKardex()
        ' P001 entró 10 por compra y no tiene inventario inicial; P002 tiene un inventario inicial de 20.
        db.Ejecutar("INSERT INTO kardex (Fecha, IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Nota) VALUES " &
                    "(NOW(), 1, 1, 'Compra', 'P001', 10, 'Compra de merdaderia'), (NOW(), 3, 1, 'Ajuste', 'P002', 20, 'Inventario inicial')")
        ' The database name makes the file name unique for each run.
        Dim archivo = Path.Combine(Path.GetTempPath(), "conteo_" & db.Nombre & ".txt")
        ' The malformed line and the unknown code P999 are skipped, which leaves the two rows
        ' asserted next.
        File.WriteAllText(archivo, "P001,12" & vbLf & "linea sin conteo" & vbLf & "P999,4" & vbLf & "P002,18" & vbLf)
        Try
            Dim ajuste = Abrir(Of frmAjusteInventario)(principal.mnuAjusteInventario)
            modales.Archivo = archivo
            ajuste.btnArchivo.PerformClick()
            Assert.Equal(2, ajuste.dgvDatos.RowCount)
            ' The total is counted quantity × cost: 12 × 1000 + 18 × 500 = 21,000.00.
            Assert.Equal("21,000.00", ajuste.txtTotal.Text)
            ajuste.txtNota.Text = "Conteo mensual"
            ajuste.btnCobro.PerformClick()
        Finally
            File.Delete(archivo)
        End Try

        Assert.Equal("Documento se guardó con éxito...!!!", modales.Mensajes.Last())
        Assert.Equal("ADMIN|1|Conteo mensual", Consultar("SELECT CONCAT_WS('|', Usuario, Aplicado, Nota) FROM ajusteinventario"))
        ' System stock comes from the kardex entries (10 and 20); Diferencia = counted − system,
        ' so 12 − 10 = 2 and 18 − 20 = −2.
        Assert.Equal("1|P001|10|12|2;1|P002|20|18|-2",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdAjuste, IdProducto, ExistenciaSistema, ExistenciaFisica, Diferencia) ORDER BY Id SEPARATOR ';') FROM ajusteinventariodetalle"))
        ' After saving, each product's Existencia is its counted quantity.
        Assert.Equal("P001|12;P002|18", Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', Codigo, Existencia) ORDER BY Codigo SEPARATOR ';') FROM productos"))
        ' Id > 2 skips the two seeded rows. Total = Cantidad × Costo (2 × 1000, −2 × 500); P001,
        ' which had no initial inventory, gets the note "Inventario inicial".
        Assert.Equal("3|1|P001|2|1000|2000|Inventario inicial;3|1|P002|-2|500|-1000|Ajuste de Inventario",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdTransaccion, IdFactura, IdProducto, Cantidad, Costo, Total, Nota) ORDER BY Id SEPARATOR ';') FROM kardex WHERE Doc = 'Ajuste' AND Id > 2"))
    End Sub

    <Fact>
    Public Sub ConteoEditadoEnLaGrilla_GuardaLaDiferenciaDeSuProducto()
        ' P001 entró 10 por compra; P002 tiene un inventario inicial de 20.
        db.Ejecutar("INSERT INTO kardex (Fecha, IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Nota) VALUES " &
                    "(NOW(), 1, 1, 'Compra', 'P001', 10, 'Compra de merdaderia'), (NOW(), 3, 1, 'Ajuste', 'P002', 20, 'Inventario inicial')")
        Dim ajuste = Abrir(Of frmAjusteInventario)(principal.mnuAjusteInventario)
        ' Each count is entered as a user would: pick the product from the list, type the
        ' quantity, press Enter.
        For Each conteo In {({"P001", "12"}), ({"P002", "18"})}
            Elegir(Of frmListaProductos)(ajuste.btnProductos, "Codigo", conteo(0))
            ajuste.txtCantidad.Text = conteo(1)
            Enter(ajuste.txtCantidad)
        Next
        ' The click on column 2 of the first row asks for a new count, which the answer "11"
        ' supplies, so the difference becomes 11 − 10 = 1, shown in column 7.
        modales.Respuesta = "11"
        Invocar(ajuste.dgvDatos, "OnCellClick", New DataGridViewCellEventArgs(2, 0))
        Assert.Equal("1.00", ajuste.dgvDatos.Rows(0).Cells(7).Value)
        ajuste.btnCobro.PerformClick()

        ' The kardex keeps the edited difference for P001 and the original one for P002.
        Assert.Equal("P001|1;P002|-2", Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdProducto, Cantidad) ORDER BY Id SEPARATOR ';') FROM kardex WHERE Id > 2"))
    End Sub

    <Fact>
    Public Sub ConteoManual_RechazaUnCodigoQueNoExisteYCuentaUnaEntradaAnotadaComoAjusteUnaVez()
        ' P001 tiene un inventario inicial de 10 y una entrada de 5 anotada "Ajuste de Inventario".
        db.Ejecutar("INSERT INTO kardex (Fecha, IdTransaccion, IdFactura, Doc, IdProducto, Cantidad, Nota) VALUES " &
                    "(NOW(), 3, 1, 'Ajuste', 'P001', 10, 'Inventario inicial'), (NOW(), 2, 1, 'Entrada', 'P001', 5, 'Ajuste de Inventario')")
        Dim ajuste = Abrir(Of frmAjusteInventario)(principal.mnuAjusteInventario)
        ajuste.txtCodigo.Text = "P999"
        ' The unknown code gives one message, and the quantity typed afterwards adds no row.
        Enter(ajuste.txtCodigo)
        ajuste.txtCantidad.Text = "3"
        Enter(ajuste.txtCantidad)
        Assert.Equal({"El producto no existe...!!!"}, modales.Mensajes)
        Assert.Equal(0, ajuste.dgvDatos.RowCount)

        ajuste.txtCodigo.Text = "P001"
        Enter(ajuste.txtCodigo)
        ajuste.txtCantidad.Text = "15"
        Enter(ajuste.txtCantidad)
        ' System stock is 10 + 5 = 15, with the "Ajuste de Inventario" entry counted once, so a
        ' count of 15 leaves a difference of 0.
        Assert.Equal(0.0, CDbl(ajuste.dgvDatos.Rows(0).Cells(7).Value))
    End Sub

    <Fact>
    Public Sub AjusteCuyoEncabezadoNoSeGuarda_NoGuardaLineasNiExistenciasNiKardex()
        Dim ajuste = Abrir(Of frmAjusteInventario)(principal.mnuAjusteInventario)
        Elegir(Of frmListaProductos)(ajuste.btnProductos, "Codigo", "P001")
        ajuste.txtCantidad.Text = "12"
        Enter(ajuste.txtCantidad)
        ' With the header table renamed, saving the adjustment header fails; Finally restores the
        ' table so later tests find it.
        db.Ejecutar("RENAME TABLE ajusteinventario TO ajusteinventario_fuera")
        Try
            ajuste.btnCobro.PerformClick()
        Finally
            db.Ejecutar("RENAME TABLE ajusteinventario_fuera TO ajusteinventario")
        End Try

        ' The error must be the first message, and no success message may follow it.
        Assert.StartsWith("Error al guardar el ajuste: ", modales.Mensajes.First())
        Assert.DoesNotContain("Documento se guardó con éxito...!!!", modales.Mensajes)
        ' Nothing is written once the header fails: no lines, no kardex and no stock change (10
        ' stays 10).
        Assert.Equal(0L, Consultar("SELECT COUNT(*) FROM ajusteinventariodetalle") + Consultar("SELECT COUNT(*) FROM kardex"))
        Assert.Equal("10", Consultar("SELECT Existencia FROM productos WHERE Codigo = 'P001'").ToString())
    End Sub

    <Fact>
    Public Sub CantidadNoNumericaYCompraSinProveedor_SeRechazanSinGuardar()
        Dim ajuste = Abrir(Of frmAjusteInventario)(principal.mnuAjusteInventario)
        Elegir(Of frmListaProductos)(ajuste.btnProductos, "Codigo", "P002")
        Assert.Equal("Arroz 1 kg", ajuste.txtDetalle.Text)
        ajuste.txtCantidad.Text = "doce"
        Enter(ajuste.txtCantidad)
        ' The non-numeric count adds no row to the adjustment grid.
        Assert.Equal(0, ajuste.dgvDatos.RowCount)

        Dim compra = Abrir(Of frmCompraManual)(principal.mnuCompraManual)
        compra.txtCodigo.Text = "P001"
        Enter(compra.txtCodigo)
        compra.txtCantidad.Text = "dos"
        Enter(compra.txtCantidad)
        ' A valid line is still added after the rejected quantity, which leaves one row.
        Linea(compra, "2", "1000", "0")
        ' Saving without a supplier is rejected.
        compra.btnCobro.PerformClick()

        ' Exactly these three messages are expected, in this order.
        Assert.Equal({"Cantidad, Precio o Descuento no son numéricos...!!!", "La cantidad no es nuerico", "Seleccione el proveedor"}, modales.Mensajes)
        Assert.Equal(1, compra.dgvDatos.RowCount)
        ' Neither rejection writes to the purchase or kardex tables, and P001's stock is
        ' untouched.
        Assert.Equal(0L, Consultar("SELECT COUNT(*) FROM compra") + Consultar("SELECT COUNT(*) FROM kardex"))
        Assert.Equal("10", Consultar("SELECT Existencia FROM productos WHERE Codigo = 'P001'").ToString())
    End Sub

    ''' <summary>Escribe cantidad, precio y descuento con Enter en cada uno, como el usuario.</summary>
    Private Shared Sub Linea(compra As frmCompraManual, cantidad As String, precio As String, descuento As String)
        ' Each value is followed by Enter so the form's handlers run in the same order as when a
        ' user types them.
        compra.txtCantidad.Text = cantidad
        Enter(compra.txtCantidad)
        compra.txtPrecio.Text = precio
        Enter(compra.txtPrecio)
        compra.txtDesc.Text = descuento
        Enter(compra.txtDesc)
    End Sub

    Private Shared Sub Enter(caja As Control)
        ' OnKeyPress is protected, so it is reached through reflection; character 13 raises the
        ' box's KeyPress handlers just like the Enter key.
        Invocar(caja, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    Private Shared Sub Invocar(control As Control, metodo As String, e As EventArgs)
        ' The exact type of e picks the overload, for example DataGridViewCellEventArgs for
        ' OnCellClick; with no match GetMethod gives Nothing and Invoke fails.
        control.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>Abre una pantalla desde el menú de la ventana principal.</summary>
    Private Function Abrir(Of T As Form)(opcion As ToolStripMenuItem) As T
        opcion.PerformClick()
        ' Single requires exactly one open child of type T; screens are default instances, so
        ' reopening returns the same one.
        Return principal.MdiChildren.OfType(Of T).Single()
    End Function

    ''' <summary>Abre la lista con su botón, marca la fila cuya columna vale valor y pulsa Aceptar.</summary>
    Private Sub Elegir(Of T As Form)(boton As Button, columna As String, valor As String)
        boton.PerformClick()
        Dim lista = principal.MdiChildren.OfType(Of T).Single()
        Dim grilla = CType(lista.Controls.Find("dgvLista", True)(0), DataGridView)
        ' Exactly one row must have that value in the column; making its first cell current is
        ' what the list's Aceptar reads.
        grilla.CurrentCell = grilla.Rows.Cast(Of DataGridViewRow).Single(Function(f) f.Cells(columna).Value.ToString() = valor).Cells(0)
        CType(lista.Controls.Find("btnAceptar", True)(0), Button).PerformClick()
    End Sub

    Private Function Consultar(sql As String) As Object
        ' Returns the first column of the first row and throws if the query returns no rows.
        Return db.Filas(sql)(0)(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the MDI parent also closes its child screens, so the next test gets fresh
        ' default instances.
        modales.Dispose()
        principal.Close()
    End Sub
End Class
