Imports System.Diagnostics
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports PointOfSale
Imports Xunit

''' <summary>
''' Bajar estimados del servicio (el stand-in stubs/EstimadosApi, arrancado aquí en un puerto libre
''' con una copia de sus datos de muestra) e importar XML de clientes, productos y proveedores, por
''' los botones de las pantallas, sobre la base de pruebas con esas tablas vacías.
''' </summary>
<Collection("db")>
Public Class EstimadosImportTests
    Implements IDisposable

    ''' <summary>
    ''' BaseDatos arrives through the "db" collection fixture, and xUnit runs the tests of one
    ''' collection one after another. That matters because every test here truncates and fills the
    ''' same tables.
    ''' </summary>
    Private ReadOnly db As BaseDatos
    Private ReadOnly raiz As String = BuscarRaiz()
    ''' <summary>
    ''' GetTempFileName already creates an empty file. The constructor overwrites it with the sample
    ''' data, the Python service reads and rewrites it, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly datosServidor As String = Path.GetTempFileName()
    Private ReadOnly servidor As Process
    ''' <summary>
    ''' Ventanas answers message boxes and file dialogs from a timer. xUnit builds a new instance
    ''' for each test, so Mensajes holds only that test's messages.
    ''' </summary>
    Private ReadOnly ventanas As New Ventanas

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' TRUNCATE also resets AUTO_INCREMENT, so downloaded estimates get Ids 1 and 2. The
        ' IdEstimado and ORDER BY Id expectations below depend on that.
        db.Ejecutar("TRUNCATE estimado; TRUNCATE estimadodetalle; TRUNCATE clientes; TRUNCATE productos; TRUNCATE proveedores")
        VariablesClases.CargarConfiguracion()

        ' The copy goes over the file GetTempFileName created, so the overwrite flag is required.
        ' The service then marks this copy and leaves the repository sample unchanged.
        File.Copy(Path.Combine(raiz, "stubs/EstimadosApi/estimados.json"), datosServidor, True)
        ' Redirecting output requires UseShellExecute False. The -u flag keeps Python from
        ' buffering, so the startup line reaches the pipe straight away and the ReadLine below
        ' does not block forever.
        Dim inicio As New ProcessStartInfo("python3", String.Format("-u ""{0}"" --port 0 --data ""{1}""", Path.Combine(raiz, "stubs/EstimadosApi/estimados_api.py"), datosServidor)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        ' The URL is the last space-separated word of the first output line. It is read before any
        ' form asks the server for data.
        servidor = Process.Start(inicio)
        ' Primera línea: "EstimadosApi escuchando en http://127.0.0.1:PUERTO/"
        Variables.httpURL = servidor.StandardOutput.ReadLine().Split(" "c).Last()
    End Sub

    <Fact>
    Public Sub BajarDosEstimados_GuardaEstimadosConSusLineasYLosMarcaEnElServidor()
        ' Client 1 uses 'Precio 1' and client 2 uses 'Precio 2'. The stored line prices below are
        ' 1000 and 900 for P001, which match Precio1 and Precio2.
        db.Ejecutar("INSERT INTO clientes (Id, NombreComercial, MedioPago, Condicion, Precio, Plazo) VALUES " &
                    "(1, 'Pulperia La Esquina', 'Efectivo', 'Contado', 'Precio 1', '0'), (2, 'Abastecedor El Sol', 'Tarjeta', 'Crédito', 'Precio 2', '30')")
        db.Ejecutar("INSERT INTO productos (Codigo, Detalle, Tarifa, Precio1, Precio2, Precio3) VALUES " &
                    "('P001', 'Cafe molido 500 g', 13, 1000, 900, 800), ('P002', 'Arroz 1 kg', 0, 500, 450, 400)")

        Using frm As New frmDownloadEstimados
            frm.Show()
            Boton(frm, "btnActualizar").PerformClick()
            Dim grilla = CType(frm.Controls.Find("dgvLista", True)(0), DataGridView)
            Assert.Equal(2, grilla.RowCount)
            For Each fila As DataGridViewRow In grilla.Rows
                ' Every row is ticked in column 9 so the download takes both estimates.
                fila.Cells(9).Value = True
            Next
            Boton(frm, "btnBajar").PerformClick()

            ' "El proceso se ha completado correctamente." is the only message box text, so
            ' nothing failed along the way.
            Assert.Equal({"El proceso se ha completado correctamente."}, ventanas.Mensajes)
            ' La lista se recarga del servidor con los estimados ya marcados.
            Assert.Equal({"2", "2"}, grilla.Rows.Cast(Of DataGridViewRow).Select(Function(f) CStr(f.Cells(8).Value)))
        End Using

        ' For estimate 1, P001 gives 2×1000=2000 at 13% tax and P002 gives 1×500=500 at 0%. That
        ' makes SubTotal 2500, Exento 500, Gravado 2000, ImpVenta 260 and Total 2760. Estimate 2
        ' works the same way: 117 tax on 900, plus 1800 exempt, gives 2817.
        Assert.Equal("1|Efectivo|Cancelado|01|2500.00000|500.00000|2000.00000|260.00000|2760.00000;" &
                     "2|Tarjeta|Pendiente|02|2700.00000|1800.00000|900.00000|117.00000|2817.00000",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdCliente, MedioPago, Estado, CodigoPago, SubTotal, Exento, Gravado, ImpVenta, Total) ORDER BY Id SEPARATOR ';') FROM estimado"))
        Assert.Equal("1|P001|2|1000|13|2000;1|P002|1|500|0|500;2|P001|1|900|13|900;2|P002|4|450|0|1800",
                     Consultar("SELECT GROUP_CONCAT(CONCAT_WS('|', IdEstimado, IdProducto, Cantidad, Precio, Impuesto, TotalLinea) ORDER BY Id SEPARATOR ';') FROM estimadodetalle"))
        ' After the download the service has rewritten its data file, and each estimate's Sit is
        ' 2. That is the same value the reloaded grid shows in column 8.
        Dim enServidor = JObject.Parse(File.ReadAllText(datosServidor))("estimados")
        Assert.Equal({2, 2}, enServidor.Select(Function(e) CInt(e("Sit"))))
    End Sub

    <Fact>
    Public Sub BajarConElServidorCaido_NoGuardaNingunEstimadoYLosDesmarca()
        Using frm As New frmDownloadEstimados
            frm.Show()
            Boton(frm, "btnActualizar").PerformClick()
            Dim grilla = CType(frm.Controls.Find("dgvLista", True)(0), DataGridView)
            For Each fila As DataGridViewRow In grilla.Rows
                fila.Cells(9).Value = True
            Next
            ' The server is killed only after the list has loaded. The grid therefore has rows,
            ' but each download request fails.
            servidor.Kill()
            servidor.WaitForExit()
            Boton(frm, "btnBajar").PerformClick()

            ' There is one failure message for each ticked row.
            Assert.Equal({"No es posible obtener Respusta del servidor:", "No es posible obtener Respusta del servidor:"}, ventanas.Mensajes)
            Assert.Equal({False, False}, grilla.Rows.Cast(Of DataGridViewRow).Select(Function(f) CBool(f.Cells(9).Value)))
        End Using
        Assert.Equal(0, CInt(Consultar("SELECT COUNT(*) FROM estimado")))
    End Sub

    <Theory>
    <InlineData("clientes", "SELECT GROUP_CONCAT(CONCAT_WS('|', NombreComercial, Condicion, Precio, CreditoMaximo, Exoneracion) ORDER BY Id SEPARATOR ';') FROM clientes",
                "Pulperia La Esquina|Contado|Precio 1|0|0;Abastecedor El Sol|Crédito|Precio 2|150000.5|1")>
    <InlineData("productos", "SELECT GROUP_CONCAT(CONCAT_WS('|', Codigo, Detalle, Tarifa, Precio1, Precio2, Existencia, IdProveedor) ORDER BY Codigo SEPARATOR ';') FROM productos",
                "P001|Cafe molido 500 g|13|1000|900|50|1;P002|Arroz 1 kg|0|500|450|80|1")>
    <InlineData("proveedores", "SELECT GROUP_CONCAT(CONCAT_WS('|', NombreComercial, Condicion, Plazo, CreditoMaximo) ORDER BY Id SEPARATOR ';') FROM proveedores",
                "Distribuidora Central|Crédito|15|500000")>
    Public Sub ImportarXml_MuestraElArchivoYAgregaSusFilas(tabla As String, consulta As String, esperado As String)
        Using frm = PantallaImportar(tabla)
            frm.Show()
            ventanas.Archivo = Path.Combine(raiz, "tests/App.Tests/Datos", tabla & ".xml")
            Boton(frm, "cmdCargarExel").PerformClick()
            ' lblTotal is compared with the number of ';'-separated records in the expected text,
            ' so each XML row must reach the table once.
            Assert.Equal(CStr(esperado.Split(";"c).Length), frm.Controls.Find("lblTotal", True)(0).Text)

            Boton(frm, "cmdGuardarAcess").PerformClick()
            ' ProperCase turns "clientes" into "Clientes", which matches the screen's success
            ' message.
            Assert.Equal({StrConv(tabla, VbStrConv.ProperCase) & " importados correctamente."}, ventanas.Mensajes)
        End Using
        Assert.Equal(esperado, Consultar(consulta))
    End Sub

    <Fact>
    Public Sub ImportarXml_SinTablaDeDatos_SeRechazaConElMensajeDeLaPantalla()
        Using frm = PantallaImportar("clientes")
            frm.Show()
            ' vacio.xml makes the screen refuse the file, leaving lblTotal at 0.
            ventanas.Archivo = Path.Combine(raiz, "tests/App.Tests/Datos/vacio.xml")
            Boton(frm, "cmdCargarExel").PerformClick()
            Assert.Equal({"El XML no contiene datos válidos de clientes."}, ventanas.Mensajes)
            Assert.Equal("0", frm.Controls.Find("lblTotal", True)(0).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Any name other than "clientes" or "productos" opens the proveedores screen.
    ''' </summary>
    Private Shared Function PantallaImportar(tabla As String) As Form
        Select Case tabla
            Case "clientes" : Return New frmImportarClientes
            Case "productos" : Return New frmImportarProductos
            Case Else : Return New frmImportarProveedores
        End Select
    End Function

    Private Shared Function Boton(frm As Form, nombre As String) As Button
        ' Find searches nested controls too, and indexing (0) throws if no control has that name.
        Return CType(frm.Controls.Find(nombre, True)(0), Button)
    End Function

    Private Function Consultar(sql As String) As String
        Return CStr(db.Filas(sql)(0)(0))
    End Function

    Private Shared Function BuscarRaiz() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "stubs/EstimadosApi/estimados_api.py"))
            ' TrimEnd is needed because BaseDirectory ends in a separator. Without it,
            ' GetDirectoryName would return the same folder and the loop would never climb.
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c, "\"c))
        Loop
        Return dir
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ventanas.Dispose()
        ' The server-down test has already killed the process, so Kill runs only if it is still
        ' alive. WaitForExit runs in both cases before the data file is deleted.
        If Not servidor.HasExited Then servidor.Kill()
        servidor.WaitForExit()
        File.Delete(datosServidor)
    End Sub
End Class
