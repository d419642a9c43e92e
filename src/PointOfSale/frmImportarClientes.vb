' Previews a customer list from an XML file in a grid and then inserts each customer of that same
' file into a MySQL clientes table through the shared ConexionDB helper. The load button records
' the chosen path in rutaArchivo, and the save button hands that path to ImportarClientesXML, so
' loading has to happen before saving. The save step parses the file again, which means edits made
' in the grid are not what gets stored. Helpers that read Excel sheets through the ACE OLEDB
' provider, and one that inserts grid rows through OleDb, also live here.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Namespace PointOfSale
Public Class frmImportarClientes
    Private Declare Function GetSystemMenu Lib "USER32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function RemoveMenu Lib "USER32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' Holds the file path chosen by the last successful XML load. It stays Nothing until then and
    ''' is read by the save button.
    ''' </summary>
    Private dv As New DataView
    Private rutaArchivo As String
    Private Sub frmImportarClientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim hMenu As Integer

        Dim nout As Integer

        hMenu = GetSystemMenu(Me.Handle, 0)

        ' The &H400 flag makes the second argument a zero-based position, so the system-menu entry
        ' at index 1 is removed when the form opens.
        nout = RemoveMenu(hMenu, 1, &H400)
    End Sub

    ''' <summary>
    ''' Fills the grid from the fixed sheet Hoja1, using the first row as column names (HDR=YES). It
    ''' returns True even when an error was caught and shown, so the return value cannot signal
    ''' failure.
    ''' </summary>
    Public Function ImportExcellToDataGridView(ByRef path As String, ByVal Datagrid As DataGridView)
        Try
            Using cnn As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + path + ";Extended Properties=""Excel 12.0;Xml;HDR=YES;IMEX=2"";")
            Dim cmd As New OleDbCommand("Select * From [Hoja1$]")
            Dim ds As New DataSet
            Dim da As New OleDbDataAdapter
            Dim dt As New DataTable
            cnn.Open()
            cmd.Connection = cnn
            da.SelectCommand = cmd
            da.Fill(ds)
            dt = ds.Tables(0)
            ' Clearing the columns first lets the grid regenerate its columns from the new table
            ' instead of mixing them with those from an earlier load.
            Datagrid.Columns.Clear()
            Datagrid.DataSource = dt
            cnn.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Lets the user pick an .xlsx file and type a sheet name, then binds the grid to that sheet
    ''' through the DataSet table MyData.
    ''' </summary>
    Private Sub ImportarExcel(ByVal tabla As DataGridView)
        Dim openfile = New OpenFileDialog
        openfile.Filter = "Excel Files |*.xlsx"
        openfile.Title = "Open File"
        openfile.ShowDialog()
        Dim nombreHoja As String = ""
        ' A cancelled dialog leaves FileName empty, so nothing is read.
        If openfile.FileName <> "" Then
            Dim ruta As String = openfile.FileName
            Dim ds As New DataSet
            nombreHoja = InputBox("Digite el nombre de la Hoja que desea importar", "Complete", "Hoja1")
            Dim adapter As OleDbDataAdapter
            Dim excelConnection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;" & _
                                                                        "data source=" & ruta & _
                                                                        "; Extended Properties='Excel 12.0 Xml;HDR=Yes'")
            'Se carga la consulta del libro abierto.
            Try

                ' Removing "]" stops the typed name from closing the bracketed identifier early,
                ' and the "$" suffix addresses the whole sheet. For example, typing Hoja1 gives
                ' SELECT * FROM [Hoja1$].
                adapter = New OleDbDataAdapter("SELECT * FROM  [" & Replace(nombreHoja, "]", "") & "$]", excelConnection)
                excelConnection.Open()
                adapter.Fill(ds, "MyData")
                tabla.DataSource = ds
                tabla.DataMember = "MyData"
                MsgBox("Se ha cargado la importacion correctamente", vbInformation, "Importado con exito")
            Catch
                ' Every failure lands here, including a locked or unreadable file, yet the message
                ' always blames the sheet name.
                MsgBox("Inserte un nombre valido de la Hoja que desea importar", vbInformation, "Informacion")
            Finally
                excelConnection.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Inserts one row per grid row, opening a separate connection each time. The insert lists no
    ''' columns, so the 13 values must match the table's column order, and the grid must have
    ''' columns with exactly these names. There is no transaction, so rows inserted before an error
    ''' stay in the table.
    ''' </summary>
    Private Sub GuardarDatosClientes()
        Try
            For Each row As DataGridViewRow In DataGridView1.Rows
                Using cn As New OleDbConnection(ConexionDB.CadenaConexion)
                Dim cmd As New OleDbCommand("INSERT INTO Clientes VALUES(@Id, @NombreComercial, @Representante, @Cedula, @TipoCedula, @Telefono, @CorreoElectronico, @MedioPago, @Condicion, @Precio, @Plazo, @CreditoMaximo, @Direccion)", cn)
                cmd.Parameters.AddWithValue("@Id", row.Cells("Id").Value)
                cmd.Parameters.AddWithValue("@NombreComercial", row.Cells("NombreComercial").Value)
                cmd.Parameters.AddWithValue("@Representante", row.Cells("Representante").Value)
                cmd.Parameters.AddWithValue("@Cedula", row.Cells("Cedula").Value)
                cmd.Parameters.AddWithValue("@TipoCedula", row.Cells("TipoCedula").Value)
                cmd.Parameters.AddWithValue("@Telefono", row.Cells("Telefono").Value)
                cmd.Parameters.AddWithValue("@CorreoElectronico", row.Cells("CorreoElectronico").Value)
                cmd.Parameters.AddWithValue("@MedioPago", row.Cells("MedioPago").Value)
                cmd.Parameters.AddWithValue("@Condicion", row.Cells("Condicion").Value)
                cmd.Parameters.AddWithValue("@Precio", row.Cells("Precio").Value)
                cmd.Parameters.AddWithValue("@Plazo", row.Cells("Plazo").Value)
                cmd.Parameters.AddWithValue("@CreditoMaximo", row.Cells("CreditoMaximo").Value)
                cmd.Parameters.AddWithValue("@Direccion", row.Cells("Direccion").Value)
                cn.Open()
                cmd.ExecuteNonQuery()
                cn.Close()
                End Using
            Next
            MessageBox.Show("CLIENTES GUARDADOS CON EXITO")
        Catch ex As Exception
            MessageBox.Show("Error..." & ex.ToString)
        End Try
    End Sub
    Private Sub cmdCargarExel_Click(sender As Object, e As EventArgs) Handles cmdCargarExel.Click
        Try
            ' Abrir un cuadro de diálogo para seleccionar el archivo XML
            Dim openFileDialog As New OpenFileDialog()
            openFileDialog.Title = "Seleccionar archivo XML de clientes"
            openFileDialog.Filter = "Archivo XML (*.xml)|*.xml"

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                rutaArchivo = openFileDialog.FileName
                lblParametro.Text = rutaArchivo

                ' Leer el archivo como DataSet
                Dim ds As New DataSet()
                Dim opciones As New XmlReaderSettings()
                ' With no resolver and DTDs ignored, the reader fetches no external resources
                ' while the DataSet infers tables from the elements.
                opciones.XmlResolver = Nothing
                opciones.DtdProcessing = DtdProcessing.Ignore
                Using lector As XmlReader = XmlReader.Create(rutaArchivo, opciones)
                    ds.ReadXml(lector)
                End Using

                ' Verificar si contiene la tabla "cliente"
                If ds.Tables.Contains("cliente") Then
                    ' ReadXml names each table after its repeating element, so the cliente
                    ' elements of the expected layout become a table called cliente.
                    DataGridView1.DataSource = ds.Tables("cliente")
                ElseIf ds.Tables.Count > 0 Then
                    ' Si la estructura del XML tiene otro nombre, se usa la primera tabla
                    DataGridView1.DataSource = ds.Tables(0)
                Else
                    MessageBox.Show("El XML no contiene datos válidos de clientes.")
                End If

                ' Calcular el total de registros cargados
                Dim total As Integer = DataGridView1.Rows.Count
                lblTotal.Text = total.ToString()
            End If

        Catch ex As Exception
            MessageBox.Show("Error al cargar XML: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdGuardarAcess_Click(sender As Object, e As EventArgs) Handles cmdGuardarAcess.Click
        ' Uses the path from the last XML load, not the grid contents.
        ImportarClientesXML(rutaArchivo)
    End Sub
    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads every clientes/cliente element and inserts it into MySQL over the shared connection,
    ''' one insert per element and without a transaction. A failure stops the loop, but the rows
    ''' already inserted stay in the table.
    ''' </summary>
    Public Sub ImportarClientesXML(rutaArchivo As String)
        Try
            If Not ConexionDB.Conectar() Then
                MessageBox.Show("No se pudo conectar a la base de datos.")
                ' Exit Sub inside Try still runs the Finally block, so Desconectar is called on
                ' this path as well.
                Exit Sub
            End If

            Dim xml As New XmlDocument()
            xml.XmlResolver = Nothing
            xml.Load(rutaArchivo)

            ' The absolute path requires the root element to be named clientes. Any other root
            ' yields no nodes, and the success message still appears.
            Dim nodos = xml.SelectNodes("/clientes/cliente")

            For Each nodo As XmlNode In nodos
                ' Id is not among the listed columns, so its value is left to the table's default.
                Dim cmd As New MySqlCommand("
                INSERT INTO clientes (
                    NombreComercial, Representante, Cedula, TipoCedula,
                    Telefono, CorreoElectronico, MedioPago, Condicion,
                    Precio, Plazo, CreditoMaximo, Direccion,
                    Exoneracion, TipoDocumentoEX, NumeroDocumentoEX,
                    Articulo, Inciso, CodigoInstitucion, FechaEmisionEX,
                    TarifaExonerada, CodigoActividad
                )
                VALUES (
                    @NombreComercial, @Representante, @Cedula, @TipoCedula,
                    @Telefono, @CorreoElectronico, @MedioPago, @Condicion,
                    @Precio, @Plazo, @CreditoMaximo, @Direccion,
                    @Exoneracion, @TipoDocumentoEX, @NumeroDocumentoEX,
                    @Articulo, @Inciso, @CodigoInstitucion, @FechaEmisionEX,
                    @TarifaExonerada, @CodigoActividad
                )", ConexionDB.Conexion)

                ' Built inside the loop so it reads the children of the current nodo. A missing
                ' child element becomes an empty string rather than Nothing.
                Dim obtenerDato = Function(nombre As String) As String
                                      Dim nodoHijo = nodo.SelectSingleNode(nombre)
                                      Return If(nodoHijo Is Nothing, "", nodoHijo.InnerText)
                                  End Function

                ' MySqlCommand binds parameters by name, so adding them in a different order from
                ' the SQL is harmless.
                cmd.Parameters.AddWithValue("@NombreComercial", obtenerDato("NombreComercial"))
                cmd.Parameters.AddWithValue("@Representante", obtenerDato("Representante"))
                cmd.Parameters.AddWithValue("@Cedula", obtenerDato("Cedula"))
                cmd.Parameters.AddWithValue("@TipoCedula", obtenerDato("TipoCedula"))
                cmd.Parameters.AddWithValue("@Telefono", obtenerDato("Telefono"))
                cmd.Parameters.AddWithValue("@CorreoElectronico", obtenerDato("CorreoElectronico"))
                cmd.Parameters.AddWithValue("@MedioPago", obtenerDato("MedioPago"))
                cmd.Parameters.AddWithValue("@Condicion", obtenerDato("Condicion"))
                cmd.Parameters.AddWithValue("@Precio", obtenerDato("Precio"))
                cmd.Parameters.AddWithValue("@Plazo", obtenerDato("Plazo"))
                cmd.Parameters.AddWithValue("@Direccion", obtenerDato("Direccion"))
                cmd.Parameters.AddWithValue("@TipoDocumentoEX", obtenerDato("TipoDocumentoEX"))
                cmd.Parameters.AddWithValue("@NumeroDocumentoEX", obtenerDato("NumeroDocumentoEX"))
                cmd.Parameters.AddWithValue("@Articulo", obtenerDato("Articulo"))
                cmd.Parameters.AddWithValue("@Inciso", obtenerDato("Inciso"))
                cmd.Parameters.AddWithValue("@CodigoInstitucion", obtenerDato("CodigoInstitucion"))
                cmd.Parameters.AddWithValue("@FechaEmisionEX", obtenerDato("FechaEmisionEX"))
                cmd.Parameters.AddWithValue("@TarifaExonerada", obtenerDato("TarifaExonerada"))
                cmd.Parameters.AddWithValue("@CodigoActividad", obtenerDato("CodigoActividad"))
                ' Val reads only a leading number, so "1500.50" gives 1500.5, "12abc" gives 12,
                ' and an empty or missing value gives 0.
                cmd.Parameters.AddWithValue("@CreditoMaximo", Val(obtenerDato("CreditoMaximo")))

                Dim exoneracion As Integer = 0
                ' The comparison ignores case, so "True" and "TRUE" give 1, while any other text,
                ' including "1" or a missing element, gives 0.
                If obtenerDato("Exoneracion").ToLower() = "true" Then
                    exoneracion = 1
                End If
                cmd.Parameters.AddWithValue("@Exoneracion", exoneracion)


                cmd.ExecuteNonQuery()
            Next

            MessageBox.Show("Clientes importados correctamente.")
        Catch ex As Exception
            MessageBox.Show("Error al importar XML: " & ex.Message)
        Finally
            ' Runs on success, on error and on the early exit, so the shared connection is always
            ' released.
            ConexionDB.Desconectar()
        End Try
    End Sub

End Class
End Namespace
