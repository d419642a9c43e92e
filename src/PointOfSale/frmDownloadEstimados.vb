' Lists estimates published by a web server in a grid, lets the user tick some, and copies each
' ticked estimate into the local MySQL tables estimado and estimadodetalle. For each ticked row,
' btnBajar_Click sets IdFactura and the client code and downloads the estimate's lines into
' dtDetalleNube. It then reprices those lines from the local productos table into dtDetalleLocal
' by the client's price level, totals them into VariablesClases.Factura, and inserts the header
' and the lines. Rows saved this way are sent back to the server with Sit 2, and then the list is
' reloaded. The tick box at grid index 9 links these steps, so the list must be loaded before
' downloading, and the server update must run before the reload.
Imports System.IO
Imports System.Net
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json

Namespace PointOfSale
''' <summary>
''' The grid dgvLista holds unbound columns filled row by row: index 0 is the estimate id, 1 the
''' client id, 6 the total and 9 the tick box. The code below reads and writes cells by those
''' indexes.
''' </summary>
Public Class frmDownloadEstimados
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Win32 imports used only by the Load handler to strip an entry from the window's system menu;
    ''' handles are passed as Integer.
    ''' </summary>
    Private Declare Function GetSystemMenu Lib "USER32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer

    Private Declare Function RemoveMenu Lib "USER32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Flag for RemoveMenu that makes nPosition a zero-based index into the menu rather than a
    ''' command id.
    ''' </summary>
    Const MF_BYPOSITION = &H400&

    ''' <summary>
    ''' Lines of the estimate downloaded from the server for IdFactura; btnBajar_Click reads only
    ''' their IdProducto and Cantidad columns.
    ''' </summary>
    Dim dtDetalleNube As DataTable
    ''' <summary>
    ''' Lines rebuilt locally with prices from productos. CargarPrecioProducto appends to it, and
    ''' btnBajar_Click totals and inserts it. It is recreated for each ticked estimate, so lines
    ''' never mix between estimates.
    ''' </summary>
    Dim dtDetalleLocal As DataTable
    ''' <summary>
    ''' Id of the estimate being downloaded. btnBajar_Click sets it from grid column 0 before the
    ''' detail methods build their URL with it.
    ''' </summary>
    Private IdFactura As Integer
    Private TotalDescuento As Double = 0
    Private SubTotal As Double = 0
    Private TotalExento As Double = 0
    Private TotalGravado As Double = 0
    Private TotalImpuesto As Double = 0
    Private ImpuestoLinea As Double = 0
    Private TotalFactura As Double = 0
    Private Tarifa As Double = 0
    Private Estado As String

    Private IdCliente As String
    Private TipoPago As String
    Private TipoPrecio As String
    Private Sit As Integer


#Region "Funciones y Procedimientos"
    ''' <summary>
    ''' Runs once when the form loads and only changes the system menu; the list stays empty until
    ''' the refresh or search button is pressed.
    ''' </summary>
    Private Sub frmDownloadEstimados_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hMenu As Integer = GetSystemMenu(CInt(Me.Handle), 0)

        'Remove the close button
        Dim ret As Integer = RemoveMenu(hMenu, 1, MF_BYPOSITION)
    End Sub
    ''' <summary>
    ''' Sets headers, widths, formats and alignment by column indexes 0 to 8, so the grid must
    ''' already have at least nine columns in the order Id, client id, client, date, seller id,
    ''' seller, total, route, Sit. The tick column is added at index 9 only when no column named
    ''' checkBoxColumn exists, so calling this again does not add a second one.
    ''' </summary>
    Private Sub FormatoGrilla()
        dgvLista.AlternatingRowsDefaultCellStyle.BackColor = SystemColors.ControlLight

        'NUNCA AGREGAR UNA COLUMNA mientras tenga asignado un datasource, tiene que quitarlo antes y después lo agregas, si no exepcion.

        dgvLista.MultiSelect = False

        dgvLista.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        dgvLista.Columns(0).HeaderText = "Id"
        dgvLista.Columns(1).HeaderText = "IdCliente"
        dgvLista.Columns(2).HeaderText = "Cliente"
        dgvLista.Columns(3).HeaderText = "Fecha"
        dgvLista.Columns(4).HeaderText = "IdVend."
        dgvLista.Columns(5).HeaderText = "Vendedor"
        dgvLista.Columns(6).HeaderText = "Total"
        dgvLista.Columns(7).HeaderText = "IdRuta"
        dgvLista.Columns(8).HeaderText = "Sit"

        dgvLista.Columns(0).Width = 50
        dgvLista.Columns(1).Width = 75
        dgvLista.Columns(2).Width = 185
        dgvLista.Columns(3).Width = 100
        dgvLista.Columns(4).Width = 60
        dgvLista.Columns(5).Width = 160
        dgvLista.Columns(6).Width = 100
        dgvLista.Columns(7).Width = 50
        dgvLista.Columns(8).Width = 50

        ' "0.00" shows two decimals, for example 1234.5 as 1234.50. It affects only numeric cells,
        ' not text that is already formatted.
        dgvLista.Columns(6).DefaultCellStyle.Format = "0.00"
        dgvLista.Columns("Fecha").DefaultCellStyle.Format = "dd/MM/yyyy"

        dgvLista.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvLista.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvLista.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        If dgvLista.Columns("checkBoxColumn") Is Nothing Then
            'Quitar esta columna si cambia la grilla por que hay que agregarla.
            Dim checkBoxColumn As New DataGridViewCheckBoxColumn()
            checkBoxColumn.HeaderText = ""
            checkBoxColumn.Width = 30
            checkBoxColumn.Name = "checkBoxColumn"
            ' Inserting at index 9 puts the box right after the nine data columns, which is the
            ' index every loop in this form reads the tick from.
            dgvLista.Columns.Insert(9, checkBoxColumn)

        End If
    End Sub
    ''' <summary>
    ''' Downloads the estimate list from the PHP endpoint as a JSON array of Estimado and rebuilds
    ''' the grid from it. The JSON that is parsed is the text returned by WebClient.DownloadString;
    ''' the HttpWebRequest response is only opened and then closed in Finally. If anything fails
    ''' before the grid is cleared, a message box shows the error and the previous rows stay,
    ''' because the clearing happens inside the Try after the download.
    ''' </summary>
    Private Sub GetAllEstimadoPHP()

        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim siteUrlstring As String = Variables.httpURL & "json_estimado.php"

        Try

            ' Forces TLS 1.2 for every later request in the process, since ServicePointManager
            ' settings are global.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            request = DirectCast(WebRequest.Create(siteUrlstring), HttpWebRequest)

            Dim client As New System.Net.WebClient

            ' Get the response
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            Dim searchResult As String = client.DownloadString(siteUrlstring)
            Dim listings() As Estimado = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Estimado())(searchResult)
            ' The DataSource is released first because Rows.Clear and Rows.Add throw on a bound
            ' grid; the rows are then rebuilt as unbound rows.
            dgvLista.DataSource = Nothing
            dgvLista.Rows.Clear()

            ' Values go in grid column order 0 to 8, leaving the tick box unset, so every reloaded
            ' row starts unticked. Total is stored as text with two decimals, for example 1500
            ' becomes "1500.00", which Actualizar_EstimadosPHP later turns back into a number with
            ' CDec.
            For Each post As Estimado In listings
                dgvLista.Rows.Add(post.Id, post.IdCliente, post.Nombre, post.Fecha, post.IdVendedor, post.NombreVendedor, post.Total.ToString("0.00"), post.IdRuta, post.Sit)
            Next

        Catch e As Exception
            ' An empty or malformed response also ends up here; for example, a null array makes
            ' the For Each throw.
            MsgBox(e.Message)
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
        ' These formatting lines and the count run even after an error, so the label then shows
        ' the number of rows left in the grid.
        dgvLista.Columns(3).DefaultCellStyle.Format = "dd/MM/yyyy"
        dgvLista.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvLista.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvLista.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Sorting uses the cell values of column 0, which hold the Integer Id, so ids sort
        ' numerically: 2 comes before 10.
        dgvLista.Sort(dgvLista.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        lblCount.Text = "Total Estimados : " & dgvLista.RowCount.ToString

    End Sub
    ''' <summary>
    ''' Same flow as GetAllEstimadoPHP, but against the /api/Estimado/ route. Total is added as a
    ''' number instead of formatted text, and the grid is not sorted afterward. The TLS setting is
    ''' not changed here, so whatever ServicePointManager already holds is used.
    ''' </summary>
    Private Sub GetAllEstimado()

        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim siteUrlstring As String = httpURL & "/api/Estimado/"

        Try

            request = DirectCast(WebRequest.Create(siteUrlstring), HttpWebRequest)

            Dim client As New System.Net.WebClient

            ' Get the response
            response = DirectCast(request.GetResponse(), HttpWebResponse)


            Dim searchResult As String = client.DownloadString(siteUrlstring)
            Dim listings() As Estimado = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Estimado())(searchResult)
            dgvLista.DataSource = Nothing
            dgvLista.Rows.Clear()

            For Each post As Estimado In listings
                dgvLista.Rows.Add(post.Id, post.IdCliente, post.Nombre, post.Fecha, post.IdVendedor, post.NombreVendedor, post.Total, post.IdRuta, post.Sit)
            Next

        Catch e As Exception
            MsgBox(e.Message)
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
        dgvLista.Columns(3).DefaultCellStyle.Format = "dd/MM/yyyy"
        dgvLista.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvLista.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvLista.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        lblCount.Text = "Total Facturas : " & dgvLista.RowCount.ToString

    End Sub
    ''' <summary>
    ''' Fetches the lines of estimate IdFactura from the web_api path and parses them into
    ''' dtDetalleNube. Respuesta reports the outcome to the caller: True only after the JSON parses
    ''' into a table, and False on a network error, a JSON error or any other exception, each with
    ''' its own message. The Using blocks close the response and the reader on every path.
    ''' </summary>
    Private Sub GetAllEstimadoDetallePHP02()
        Try
            Dim url As String = httpURL & "/web_api/json_estimadodetalle.php?id=" & IdFactura
            Dim TokenRequest As WebRequest = System.Net.WebRequest.Create(url)

            Dim Tokenhttprequest As HttpWebRequest = CType(TokenRequest, HttpWebRequest)
            Tokenhttprequest.Method = "GET"
            Tokenhttprequest.ContentType = "application/json"
            Dim result As String = ""
            Using httpResponse As HttpWebResponse = CType(Tokenhttprequest.GetResponse(), HttpWebResponse)

                Using streamReader = New StreamReader(httpResponse.GetResponseStream())
                    result = streamReader.ReadToEnd()
                    ' The JSON must be an array of flat objects; Json.NET builds one column per
                    ' property and takes column types from the first object.
                    dtDetalleNube = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(result)
                    Respuesta = True
                End Using
            End Using

        Catch netEx As WebException
            Respuesta = False
            MessageBox.Show("Error de red al intentar obtener la respuesta del servidor: " & netEx.Message)

        Catch jsonEx As Newtonsoft.Json.JsonException
            Respuesta = False
            MessageBox.Show("Error al procesar los datos del servidor: " & jsonEx.Message)

        Catch ex As Exception
            Respuesta = False
            MessageBox.Show("No es posible obtener respuesta del servidor: " & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Variant used by btnBajar_Click, which fetches the lines of IdFactura from
    ''' json_estimadodetalle.php placed directly after httpURL. Any exception sets Respuesta to
    ''' False and shows one fixed message without the error text. On success, dtDetalleNube is
    ''' replaced and Respuesta is True.
    ''' </summary>
    Private Sub GetAllEstimadoDetallePHP()

        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12


            ' The id is appended as a query value, so id 57 gives json_estimadodetalle.php?id=57
            ' after httpURL; httpURL therefore has to end with the path separator.
            Dim url As String = httpURL & "json_estimadodetalle.php" & "?id=" & IdFactura

            Dim TokenRequest As WebRequest = System.Net.WebRequest.Create(url)

            'Creamos un request http usando la URI Token
            Dim Tokenhttprequest As HttpWebRequest = CType(TokenRequest, HttpWebRequest)

            Tokenhttprequest.Method = "GET"

            'con ContentType application/json
            Tokenhttprequest.ContentType = "application/json"
            Dim result As String = ""
            'obtenemos la respuesta del servidor
            Dim httpResponse = CType(Tokenhttprequest.GetResponse(), HttpWebResponse)

            'convertimos la respuesta a un string usando la codificación adecuada
            Using streamReader = New StreamReader(httpResponse.GetResponseStream())
                Dim stream As System.IO.Stream = Tokenhttprequest.GetResponse().GetResponseStream()
                result = streamReader.ReadToEnd()

                dtDetalleNube = New DataTable

                ' The New DataTable on the line above is replaced here, so dtDetalleNube holds
                ' exactly the table parsed from the server's reply.
                dtDetalleNube = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(result)

                Respuesta = True
                streamReader.Close()
                stream.Close()
            End Using

        Catch ex As Exception
            Respuesta = False
            MessageBox.Show("No es posible obtener Respusta del servidor:")
        End Try
    End Sub
    ''' <summary>
    ''' Same as GetAllEstimadoDetallePHP, but against the /api/EstimadoDetalle/ route with the id as
    ''' a path segment, for example /api/EstimadoDetalle/57.
    ''' </summary>
    Private Sub GetAllEstimadoDetalle()

        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim url As String = httpURL & "/api/EstimadoDetalle/" & IdFactura
            Dim TokenRequest As WebRequest = System.Net.WebRequest.Create(url)

            'Creamos un request http usando la URI Token
            Dim Tokenhttprequest As HttpWebRequest = CType(TokenRequest, HttpWebRequest)

            Tokenhttprequest.Method = "GET"

            'con ContentType application/json
            Tokenhttprequest.ContentType = "application/json"
            Dim result As String = ""
            'obtenemos la respuesta del servidor
            Dim httpResponse = CType(Tokenhttprequest.GetResponse(), HttpWebResponse)

            'convertimos la respuesta a un string usando la codificación adecuada
            Using streamReader = New StreamReader(httpResponse.GetResponseStream())
                Dim stream As System.IO.Stream = Tokenhttprequest.GetResponse().GetResponseStream()
                result = streamReader.ReadToEnd()

                dtDetalleNube = New DataTable

                dtDetalleNube = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(result)

                Respuesta = True
                streamReader.Close()
                stream.Close()
            End Using

        Catch ex As Exception
            Respuesta = False
            MessageBox.Show("No es posible obtener Respusta del servidor:")
        End Try
    End Sub
    ''' <summary>
    ''' Sends each ticked row back to actualizar_estimados.php with Sit 2. For each row it first
    ''' does a GET with ?Id= to read the server's copy. It then builds an Estimado from the row's
    ''' cells and sends it as JSON with PUT or POST to the same script. Column 9 is read here, so
    ''' this must be called before any reload clears the ticks.
    ''' </summary>
    Private Sub Actualizar_EstimadosPHP()
        Dim siteUrlstring As String = "actualizar_estimados.php"

        If dgvLista.Rows.Count > 0 Then
            ' txtId carries the id found by the lookup to the PUT-or-POST choice below; clearing
            ' it first means a value from before the loop is not reused.
            txtId.Clear()
            'Recorremos todas las filas, y nos devolvera la fila recorrida (row.cells(0).value)

            For Each row As DataGridViewRow In dgvLista.Rows
                If row IsNot Nothing Then 'obtengo la fila del grid
                    ' A box never ticked holds Nothing, which compares as False. Only rows the
                    ' user ticked and that btnBajar_Click did not untick are sent.
                    If row.Cells(9).Value = True Then

                        Variables.PasaCodigo = CStr(row.Cells(0).Value)

                        Dim actualizarRegistro As Boolean = False

                        Try
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

                            ' Variables.PasaCodigo is overwritten with the estimate id here; for
                            ' example, id 57 gives actualizar_estimados.php?Id=57.
                            Dim url As String = Variables.httpURL & siteUrlstring & "?Id=" & Variables.PasaCodigo
                            Dim TokenRequest As WebRequest = System.Net.WebRequest.Create(url)

                            'Creamos un request http usando la URI Token
                            Dim Tokenhttprequest As HttpWebRequest = CType(TokenRequest, HttpWebRequest)

                            Tokenhttprequest.Method = "GET"

                            'con ContentType application/json
                            Tokenhttprequest.ContentType = "application/json"
                            'obtenemos la respuesta del servidor
                            Dim Tokenhttpresponse As HttpWebResponse = CType(Tokenhttprequest.GetResponse(), HttpWebResponse)

                            'convertimos la respuesta a un string usando la codificación adecuada
                            Using streamReader = New StreamReader(Tokenhttpresponse.GetResponseStream())
                                Dim result = streamReader.ReadToEnd()
                                Dim dataFromPostMany As Estimado
                                ' The GET must return a single Estimado object, not an array. A
                                ' JSON array makes this throw, and an empty body yields Nothing,
                                ' which throws on the next line. Either way the Catch runs and the
                                ' row is skipped.
                                dataFromPostMany = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Estimado)(result)

                                'Solo para verificar si ya existe o no.
                                txtId.Text = CStr(dataFromPostMany.Id)
                                'Si encuentra un registro ya existe y hay que ACTUALIZARLO.
                                actualizarRegistro = True
                                streamReader.Close()
                            End Using

                        Catch ex As Exception
                            actualizarRegistro = False

                            MessageBox.Show("No es posible obtener respuesta del servidor.")
                        End Try

                        ' A failed lookup skips only this row, and the loop continues with the
                        ' next ticked row. A failed PUT or POST only shows its message, and the
                        ' loop continues.
                        If Not actualizarRegistro Then
                            Continue For

                        Else
                            If actualizarRegistro = True Then
                                Dim Accion As String = ""
                                ' The body is built from the grid, not from the server's copy, so
                                ' what is sent is what the list showed, and Sit is forced to 2
                                ' whatever the cell held. CDec and CDate convert cell values using
                                ' the current culture, so the Total text "1500.00" parses back to
                                ' 1500.
                                Dim Estimado As New Estimado With {
                                    .Id = CInt(row.Cells(0).Value),
                                    .IdCliente = CInt(row.Cells(1).Value),
                                    .Nombre = CStr(row.Cells(2).Value),
                                    .Fecha = CDate(row.Cells(3).Value),
                                    .IdVendedor = CInt(row.Cells(4).Value),
                                    .NombreVendedor = CStr(row.Cells(5).Value),
                                    .Total = CDec(row.Cells(6).Value),
                                    .IdRuta = CInt(row.Cells(7).Value),
                                    .Sit = 2
                                }
                                Try
                                    Dim JsonEstimado As String = JsonConvert.SerializeObject(Estimado)

                                    Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(JsonEstimado)
                                    Dim request2 As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(Variables.httpURL & siteUrlstring)
                                    request2.ContentType = "application/json"

                                    'Si existe entonces usaremos PUT para actualizar de lo contrario INSERT
                                    If txtId.Text <> 0 Then
                                        request2.Method = "PUT"
                                    Else
                                        request2.Method = "POST"
                                    End If

                                    ' ContentLength must be set before GetRequestStream. It counts
                                    ' UTF-8 bytes, not characters, so an accented letter in a name
                                    ' adds two bytes.
                                    request2.ContentLength = bytes.Length
                                    request2.Timeout = 60000 '1 min
                                    Using stream = request2.GetRequestStream
                                        stream.Write(bytes, 0, bytes.Length)
                                    End Using

                                    ' HttpWebRequest throws a WebException for error status codes,
                                    ' so a rejected PUT or POST reaches the Catch; the body of a
                                    ' successful reply is read and discarded.
                                    Using response2 As System.Net.HttpWebResponse = request2.GetResponse

                                        Using sr As New System.IO.StreamReader(response2.GetResponseStream())
                                            Dim responseText = sr.ReadToEnd
                                            sr.Close()
                                        End Using
                                    End Using
                                Catch ex As Exception
                                    ' Accion is non-empty only after an exception, so the Finally
                                    ' shows a message only on failure.
                                    Accion = ex.Message
                                Finally
                                    If Accion <> "" Then
                                        MsgBox(Accion)
                                    End If
                                End Try

                            End If

                        End If

                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends one line to dtDetalleLocal for product IdProducto, using the price column named by
    ''' PrecioColumna and the product's Tarifa as the tax rate. The column name goes into the SQL
    ''' text because a parameter cannot name a column; btnBajar_Click passes only Precio1, Precio2
    ''' or Precio3. If no product matches the code, nothing is added and that line drops out of the
    ''' estimate without a message.
    ''' </summary>
    Private Sub CargarPrecioProducto(ByVal IdProducto As String, ByVal PrecioColumna As String, ByVal Cantidad As Double)
        Dim sSQL As String
        ' Conectar and Desconectar bracket each call, so every product lookup opens its own
        ' connection.
        Conectar()
        sSQL = String.Format("SELECT Codigo, Tarifa, {0} FROM productos WHERE productos.Codigo=@Codigo", PrecioColumna)
        Dim cmd = New MySqlCommand(sSQL, Conexion)
        cmd.Parameters.AddWithValue("@Codigo", IdProducto)
        Dim reader As MySqlDataReader = cmd.ExecuteReader()
        ' Only the first matching row is used. Descuento and MontoDescuento are always 0, so a
        ' line total is price times quantity: price 1500 and quantity 2 give 3000.
        If reader.Read Then
            Dim row As DataRow
            row = dtDetalleLocal.NewRow
            row("IdProducto") = reader("Codigo")
            row("Cantidad") = Cantidad
            row("Precio") = reader(PrecioColumna)
            row("Impuesto") = reader("Tarifa")
            row("Descuento") = 0
            row("MontoDescuento") = 0
            row("TotalLinea") = row("Precio") * Cantidad
            dtDetalleLocal.Rows.Add(row)
        End If
        Desconectar()

    End Sub
#End Region

#Region "Botones y Funciones"
    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies each ticked estimate from the server into the local database. For every ticked row it
    ''' loads the client, downloads the lines, reprices and totals them, then inserts the estimado
    ''' header and one estimadodetalle row per line. A row whose download or insert fails is
    ''' unticked, so the later server update skips it. The server update and reload run only when at
    ''' least one estimate was saved.
    ''' </summary>
    Private Sub btnBajar_Click(sender As Object, e As EventArgs) Handles btnBajar.Click
        Dim algunoGuardado As Boolean = False
        ' IdFactura is reset so no id from an earlier run stays set when no row is ticked.
        IdFactura = 0
        If dgvLista.RowCount > 0 Then
            'Recorremos todas las filas, y nos devolvera la fila recorrida (row.cells(0).value)
            For Each row As DataGridViewRow In dgvLista.Rows
                ' A row is processed only when both the cell at index 9 and the cell named
                ' Column10 read as True.
                If row.Cells(9).Value = True Then
                    'si la fila esta en la columna de tipo check marcado, obtengo cada una de las propiedades 
                    'de las celdas de esa columna y las muestro

                    Dim isChecked As Boolean = Convert.ToBoolean(row.Cells("Column10").Value())
                    If isChecked Then
                        IdFactura = CInt(row.Cells(0).Value)
                        ' PasaCodigo carries the client id from column 1 into CargarDatosCliente.
                        ' The price level, payment and credit terms used below are then read from
                        ' VariablesClases.Cliente.
                        Variables.PasaCodigo = CStr(row.Cells(1).Value)
                        CargarDatosCliente()
                        ' Fills dtDetalleNube for IdFactura. After a failed download the row is
                        ' unticked and skipped, so it is neither saved nor marked on the server.
                        GetAllEstimadoDetallePHP()
                        If Not Respuesta Then
                            row.Cells(9).Value = False
                            Continue For
                        End If

                        'Meto los datos a una datatable para poder cargar el precio correcto de la nube

                        'Aqui proceso el detalle, pues se supone que ya tuve que validar los precios que estan llegando
                        dtDetalleLocal = New DataTable


                        dtDetalleLocal.Clear()

                        dtDetalleLocal.Columns.Add("IdProducto")
                        dtDetalleLocal.Columns.Add("Cantidad")
                        dtDetalleLocal.Columns.Add("Precio")
                        dtDetalleLocal.Columns.Add("Impuesto")
                        dtDetalleLocal.Columns.Add("Descuento")
                        dtDetalleLocal.Columns.Add("MontoDescuento")
                        dtDetalleLocal.Columns.Add("TotalLinea")


                        ' Each downloaded line contributes only its product code and quantity;
                        ' price and tax rate always come from the local productos table. If the
                        ' client's price level matches none of the three cases, no line is added,
                        ' and the estimate is saved with zero totals and no detail rows.
                        For Each dr As DataRow In dtDetalleNube.Rows

                            Dim CodigoProducto As String 'Del Codigo de Barras
                            Dim Cantidad As Double
                            CodigoProducto = dr("IdProducto").ToString
                            Cantidad = Convert.ToDouble(dr("Cantidad"))
                            Select Case VariablesClases.Cliente.Precio
                                Case "Precio 1"
                                    'Cargo Precio1 en Datatable
                                    Call CargarPrecioProducto(CodigoProducto, "Precio1", Cantidad)

                                Case "Precio 2"
                                    'Cargo Precio2 en Datatable
                                    Call CargarPrecioProducto(CodigoProducto, "Precio2", Cantidad)

                                Case "Precio 3"
                                    'Cargo Precio3 en Datatable
                                    Call CargarPrecioProducto(CodigoProducto, "Precio3", Cantidad)

                            End Select


                        Next

                        Dim Imp As Double = 0
                        Dim SubTotalDoc As Double = 0
                        Dim LineaIva As Double = 0
                        Dim Descuento As Double = 0
                        Dim ImpuestoTotal As Double = 0
                        Dim LineaExenta As Double = 0
                        Dim LineaGravada As Double = 0
                        Dim TotalDoc As Double = 0

                        'Recorremos para tomar los montos
                        For Each dr As DataRow In dtDetalleLocal.Rows
                            ' A rate above zero counts the line as taxed and a rate of zero as
                            ' exempt; a negative rate would go into neither sum.
                            Imp = Convert.ToDouble(dr("Impuesto"))

                            If Imp > 0 Then
                                LineaGravada = LineaGravada + Convert.ToDouble(dr("TotalLinea"))
                            End If

                            If Imp = 0 Then
                                LineaExenta = LineaExenta + Convert.ToDouble(dr("TotalLinea"))
                            End If

                            'Empezamos a sumar los montos
                            LineaIva = (Convert.ToDouble(dr("TotalLinea")) * Convert.ToDouble(dr("Impuesto"))) / 100

                            ' Tax per line is TotalLinea times the rate taken as a percentage, so
                            ' a 1000 line at 13 adds 130 to ImpuestoTotal.
                            ImpuestoTotal = ImpuestoTotal + LineaIva
                        Next

                        ' Worked example: a 1000 line at 13 and a 500 line at 0 give LineaGravada
                        ' 1000, LineaExenta 500, SubTotalDoc 1500, ImpuestoTotal 130 and TotalDoc
                        ' 1630, since Descuento stays 0 and tax is added after it is subtracted.
                        SubTotalDoc = LineaExenta + LineaGravada

                        TotalDoc = SubTotalDoc - Descuento

                        TotalDoc = TotalDoc + ImpuestoTotal

                        ' A new clsFactura is created for each estimate, so header and line values
                        ' set for the previous ticked row are not reused. The currency is fixed to
                        ' CRC.
                        VariablesClases.Factura = New clsFactura
                        VariablesClases.Factura.CodigoMoneda = "CRC"
                        VariablesClases.Factura.IdCaja = VariablesClases.Terminal.Id
                        VariablesClases.Factura.IdCajero = VariablesClases.Cajero.Id
                        VariablesClases.Factura.IdCliente = VariablesClases.Cliente.Id
                        VariablesClases.Factura.Plazo = VariablesClases.Cliente.Plazo
                        VariablesClases.Factura.MedioPago = VariablesClases.Cliente.MedioPago
                        VariablesClases.Factura.Condicion = VariablesClases.Cliente.Condicion
                        ' Maps the payment method text to a two-digit code. Any other text,
                        ' including a different dash or spelling in the transfer option, leaves
                        ' CodigoPago unassigned here; if it is Nothing, the insert below stores an
                        ' empty string.
                        Select Case VariablesClases.Cliente.MedioPago
                            Case "Efectivo"
                                VariablesClases.Factura.CodigoPago = "01"
                            Case "Tarjeta"
                                VariablesClases.Factura.CodigoPago = "02"
                            Case "Cheque"
                                VariablesClases.Factura.CodigoPago = "03"
                            Case "Transferencia – depósito bancario"
                                VariablesClases.Factura.CodigoPago = "04"
                        End Select
                        ' Only the exact text "Crédito" marks the estimate Pendiente; every other
                        ' condition is saved as Cancelado.
                        If VariablesClases.Cliente.Condicion = "Crédito" Then
                            VariablesClases.Factura.Estado = "Pendiente"
                        Else
                            VariablesClases.Factura.Estado = "Cancelado"
                        End If
                        '"2019-12-02T18:02:51-06:00"
                        VariablesClases.Factura.FechaXML = Format(Date.Now, "yyyy-MM-ddTHH:mm:ssK")
                        '"2018-04-15 13:34:54"
                        VariablesClases.Factura.Fecha = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
                        VariablesClases.Factura.Hora = Format(Date.Now, "HH:mm:ss")
                        ' Formatting to "0.00" and parsing back rounds to two decimals, so
                        ' 1629.996 becomes 1630. Both steps use the current culture, so the
                        ' decimal separator survives the round trip.
                        VariablesClases.Factura.SubTotal = CDbl(SubTotalDoc.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))
                        VariablesClases.Factura.TotalDescuento = CDbl(Descuento.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))

                        VariablesClases.Factura.TotalExento = CDbl(LineaExenta.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))
                        VariablesClases.Factura.TotalGravado = CDbl(LineaGravada.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))
                        VariablesClases.Factura.TotalImpuesto = CDbl(ImpuestoTotal.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))
                        VariablesClases.Factura.TotalFactura = CDbl(TotalDoc.ToString("0.00")) 'Parseo a Double quitandole el separador de mil (Total.ToString("0,00"))
                        ' Only MySqlException is caught; when one occurs, the row is unticked and
                        ' the loop moves on. A header inserted before the failure stays in
                        ' estimado, because each insert is committed separately.
                        Try
                            'Inserto en Tabla estimado.
                            Conectar()
                            Dim cmdFact As New MySqlCommand("insert into estimado(" &
                                                               "IdCliente, " &
                                                               "MedioPago, " &
                                                               "Fecha, " &
                                                               "Hora, " &
                                                               "Condicion, " &
                                                               "Estado, " &
                                                               "IdCaja, " &
                                                               "IdCajero, " &
                                                               "SubTotal, " &
                                                               "DescTotal, " &
                                                               "Exento, " &
                                                               "Gravado, " &
                                                               "ImpVenta, " &
                                                               "Total, " &
                                                               "CodigoReferencia, " &
                                                               "ClaveReferencia, " &
                                                               "CodigoMoneda, " &
                                                               "CodigoPago, " &
                                                               "Plazo) " &
                                                     "values " &
                                                            "(" &
                                                            "@IdCliente, " &
                                                            "@MedioPago, " &
                                                            "@Fecha, " &
                                                            "@Hora, " &
                                                            "@Condicion, " &
                                                            "@Estado, " &
                                                            "@IdCaja, " &
                                                            "@IdCajero, " &
                                                            "@SubTotal, " &
                                                            "@DescTotal, " &
                                                            "@Exento, " &
                                                            "@Gravado, " &
                                                            "@ImpVenta, " &
                                                            "@Total, " &
                                                            "@CodigoReferencia, " &
                                                            "@ClaveReferencia, " &
                                                            "@CodigoMoneda, " &
                                                            "@CodigoPago, " &
                                                            "@Plazo" &
                                                            ")", Conexion)
                            ' Text fields go through If(..., "") so a Nothing value is stored as
                            ' an empty string rather than as NULL.
                            cmdFact.Parameters.AddWithValue("@IdCliente", VariablesClases.Factura.IdCliente)
                            cmdFact.Parameters.AddWithValue("@MedioPago", If(VariablesClases.Factura.MedioPago, ""))
                            cmdFact.Parameters.AddWithValue("@Fecha", If(VariablesClases.Factura.Fecha, ""))
                            cmdFact.Parameters.AddWithValue("@Hora", If(VariablesClases.Factura.Hora, ""))
                            cmdFact.Parameters.AddWithValue("@Condicion", If(VariablesClases.Factura.Condicion, ""))
                            cmdFact.Parameters.AddWithValue("@Estado", If(VariablesClases.Factura.Estado, ""))
                            cmdFact.Parameters.AddWithValue("@IdCaja", VariablesClases.Factura.IdCaja)
                            cmdFact.Parameters.AddWithValue("@IdCajero", VariablesClases.Factura.IdCajero)
                            cmdFact.Parameters.AddWithValue("@SubTotal", CStr(VariablesClases.Factura.SubTotal))
                            cmdFact.Parameters.AddWithValue("@DescTotal", CStr(VariablesClases.Factura.TotalDescuento))
                            cmdFact.Parameters.AddWithValue("@Exento", CStr(VariablesClases.Factura.TotalExento) & " ")
                            cmdFact.Parameters.AddWithValue("@Gravado", CStr(VariablesClases.Factura.TotalGravado))
                            cmdFact.Parameters.AddWithValue("@ImpVenta", CStr(VariablesClases.Factura.TotalImpuesto))
                            cmdFact.Parameters.AddWithValue("@Total", CStr(VariablesClases.Factura.TotalFactura))
                            cmdFact.Parameters.AddWithValue("@CodigoReferencia", If(VariablesClases.Factura.CodigoReferencia, ""))
                            cmdFact.Parameters.AddWithValue("@ClaveReferencia", If(VariablesClases.Factura.ClaveReferencia, ""))
                            cmdFact.Parameters.AddWithValue("@CodigoMoneda", If(VariablesClases.Factura.CodigoMoneda, ""))
                            cmdFact.Parameters.AddWithValue("@CodigoPago", If(VariablesClases.Factura.CodigoPago, ""))
                            cmdFact.Parameters.AddWithValue("@Plazo", If(VariablesClases.Factura.Plazo, ""))
                            cmdFact.ExecuteNonQuery()

                            'Creamos command que retornara el Id que se acaba de insertar.
                            Dim command As New MySqlCommand("SELECT LAST_INSERT_ID()", Conexion)
                            ' LAST_INSERT_ID returns the id generated on the current connection,
                            ' so it must run on Conexion before Desconectar. The value becomes
                            ' IdEstimado for every detail row below.
                            VariablesClases.Factura.Consecutivo = CInt(command.ExecuteScalar())
                            Desconectar()
                            'Inserto Detalle del Estimado
                            For Each dr As DataRow In dtDetalleLocal.Rows
                                ' Line values pass through VariablesClases.Factura one line at a
                                ' time before being bound to the command, so after the loop it
                                ' holds the last line's values.
                                VariablesClases.Factura.IdProducto = dr("IdProducto").ToString
                                VariablesClases.Factura.Cantidad = Convert.ToDouble(dr("Cantidad"))
                                VariablesClases.Factura.Precio = Convert.ToDouble(dr("Precio"))
                                VariablesClases.Factura.Descuento = Convert.ToDouble(dr("Descuento"))
                                VariablesClases.Factura.Impuesto = Convert.ToDouble(dr("Impuesto"))
                                VariablesClases.Factura.MontoDescuento = Convert.ToDouble(dr("MontoDescuento"))
                                VariablesClases.Factura.TotalLinea = Convert.ToDouble(dr("TotalLinea"))

                                ' Each detail row opens and closes its own connection.
                                Conectar()
                                Dim cmdDetalle As MySqlCommand = New MySqlCommand("insert into estimadodetalle(" &
                                                                               "IdEstimado," &
                                                                               "IdProducto," &
                                                                               "Cantidad," &
                                                                               "Precio," &
                                                                               "Impuesto," &
                                                                               "Descuento," &
                                                                               "MontoDescuento," &
                                                                               "TotalLinea" &
                                                                               ")" &
                                                                     "values " &
                                                                    "(" &
                                                                    "@IdEstimado, " &
                                                                    "@IdProducto, " &
                                                                    "@Cantidad, " &
                                                                    "@Precio, " &
                                                                    "@Impuesto, " &
                                                                    "@Descuento, " &
                                                                    "@MontoDescuento, " &
                                                                    "@TotalLinea" &
                                                                ")", Conexion)
                                cmdDetalle.Parameters.AddWithValue("@IdEstimado", If(VariablesClases.Factura.Consecutivo, ""))
                                cmdDetalle.Parameters.AddWithValue("@IdProducto", If(VariablesClases.Factura.IdProducto, ""))
                                cmdDetalle.Parameters.AddWithValue("@Cantidad", CStr(VariablesClases.Factura.Cantidad))
                                cmdDetalle.Parameters.AddWithValue("@Precio", CStr(VariablesClases.Factura.Precio))
                                cmdDetalle.Parameters.AddWithValue("@Impuesto", CStr(VariablesClases.Factura.Impuesto))
                                cmdDetalle.Parameters.AddWithValue("@Descuento", CStr(VariablesClases.Factura.Descuento))
                                cmdDetalle.Parameters.AddWithValue("@MontoDescuento", CStr(VariablesClases.Factura.MontoDescuento))
                                cmdDetalle.Parameters.AddWithValue("@TotalLinea", CStr(VariablesClases.Factura.TotalLinea))
                                cmdDetalle.ExecuteNonQuery()

                                Desconectar()
                            Next
                            ' Set once the header and all lines of this estimate are inserted; one
                            ' success is enough to run the update and reload below.
                            algunoGuardado = True
                        Catch ex As MySqlException
                            MsgBox(ex.Message)
                            row.Cells(9).Value = False
                        Finally
                            Desconectar()
                        End Try

                    End If
                End If
            Next

        End If
        ' Actualizar_EstimadosPHP must run before GetAllEstimadoPHP. It reads the ticks in column
        ' 9, and the reload clears and rebuilds every row, which drops them. It walks the rows
        ' still ticked, since rows that failed above were unticked.
        If algunoGuardado Then
            MessageBox.Show("El proceso se ha completado correctamente.", "Operación Finalizada", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Actualizar_EstimadosPHP()
            GetAllEstimadoPHP()

        End If
    End Sub

    ''' <summary>
    ''' Both buttons reload the list from the PHP endpoint, which rebuilds the rows and drops any
    ''' ticks.
    ''' </summary>
    Private Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        GetAllEstimadoPHP()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        GetAllEstimadoPHP()
    End Sub
#End Region

    ''' <summary>
    ''' Shape of one estimate in the list JSON and in the body sent by Actualizar_EstimadosPHP.
    ''' Json.NET matches JSON property names to these without regard to case and serializes with
    ''' these names.
    ''' </summary>
    Public Class Estimado

        Public Property Id As Integer
        Public Property IdCliente As Integer
        Public Property Nombre As String
        Public Property Fecha As Date
        Public Property IdVendedor As Integer
        Public Property NombreVendedor As String
        Public Property Total As Decimal
        Public Property IdRuta As Integer
        Public Property Sit As Integer

    End Class
    ''' <summary>
    ''' Shape of a detail line with product code, description, quantity and amount as decimals; the
    ''' detail methods above parse into a DataTable rather than into this type.
    ''' </summary>
    Public Class EstimadoDetalle

        Public Property IdProducto As String
        Public Property Detalle As String
        Public Property Cantidad As Decimal
        Public Property Importe As Decimal
    End Class

    ''' <summary>
    ''' Loads the list from /api/Estimado/ with HttpClient and binds the parsed DataTable to the
    ''' grid, so the columns come from the JSON rather than from manually added rows. As an Async
    ''' Sub it cannot be awaited, and its exceptions are handled only by its own Catch, which sets
    ''' Respuesta to False. When it is called from the form's thread, each Await resumes there, so
    ''' the grid is touched on that thread.
    ''' </summary>
    Private Async Sub GetAllEstimado2()
        Dim siteUrlstring As String = httpURL & "/api/Estimado/"

        Dim dtFacturas As DataTable
        Dim jsons As String
        Try
            Using httpClient = New System.Net.Http.HttpClient()
                Using response As Net.Http.HttpResponseMessage = Await httpClient.GetAsync(siteUrlstring)
                    ' A non-success status shows the status code in the message and leaves the
                    ' grid unchanged.
                    If response.IsSuccessStatusCode Then
                        'La cosa es mas simple pues llega en un array nativo para convertirlo a DATATABLE
                        'con json new, asi que el codigo se simplifica.

                        dtFacturas = New DataTable
                        ' Same order as in the list methods: the grid is unbound first so that
                        ' Rows.Clear does not throw on a bound grid.
                        dgvLista.DataSource = Nothing
                        dgvLista.Rows.Clear()
                        dtFacturas.Clear()

                        jsons = Await response.Content.ReadAsStringAsync
                        dtFacturas = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(jsons)

                        ' While the grid is bound, rows cannot be added with Rows.Add until
                        ' DataSource is set back to Nothing, which the other list methods do
                        ' first.
                        dgvLista.DataSource = dtFacturas
                        lblCount.Text = "Total Facturas : " & dgvLista.RowCount.ToString

                    Else
                        'No response Data
                        MessageBox.Show("No es posible obtener datos:" & response.StatusCode)

                    End If
                End Using
            End Using

        Catch ex As Exception
            Respuesta = False
            MessageBox.Show("No es posible obtener Respusta del servidor:")
        End Try
    End Sub

End Class

End Namespace
