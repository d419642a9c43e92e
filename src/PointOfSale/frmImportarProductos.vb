' Lets a user load product rows into DataGridView1 from an XML file and then insert each product
' into a MySQL table named productos; Excel and OleDb import routines sit alongside. The
' cmdCargarExel click reads the chosen XML into a DataSet for display and keeps its path in
' rutaArchivo. cmdGuardarAcess then passes that path to ImportarProductosXML, which reads the file
' from disk again rather than from the grid. So the load button must run first, and what gets
' saved is the file's content, not any grid edits. On load the form also removes one item from its
' window's system menu.
Imports System.Xml
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data

Namespace PointOfSale
Public Class frmImportarProductos
    Inherits System.Windows.Forms.Form

    Private dv As New DataView

    ''' <summary>
    ''' Win32 functions from user32, used on load to change the window's system menu; handles and
    ''' flags are passed as Integer.
    ''' </summary>
    Private Declare Function GetSystemMenu Lib "USER32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function RemoveMenu Lib "USER32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Path of the last XML file picked in cmdCargarExel_Click. It stays Nothing until a file is
    ''' chosen, and it is what cmdGuardarAcess_Click hands to ImportarProductosXML.
    ''' </summary>
    Private rutaArchivo As String

    Private Sub frmImportarProductos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hMenu As Integer
        Dim result As Integer
        ' MF_BYPOSITION makes RemoveMenu read its second argument as a zero-based position, so 1
        ' means the second item of the system menu, not a command ID.
        Const MF_BYPOSITION As Integer = &H400
        ' A bRevert of 0 returns the form's current, modifiable copy of the system menu instead of
        ' resetting it.
        hMenu = GetSystemMenu(Me.Handle, 0)
        result = RemoveMenu(hMenu, 1, MF_BYPOSITION)
    End Sub
    ''' <summary>
    ''' Reads every row of the sheet Hoja1 in an .xlsx workbook through the ACE OLE DB provider and
    ''' binds the result to the given grid. HDR=YES makes the first sheet row supply the column
    ''' names. Any error is shown in a message box, and the function returns True whether or not the
    ''' read worked.
    ''' </summary>
    Public Function ImportExcellToDataGridView(ByRef path As String, ByVal Datagrid As DataGridView) As Object
        Try
            Dim conStr As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & path & ";Extended Properties=""Excel 12.0;Xml;HDR=YES;IMEX=2"";"
            Using connection As OleDbConnection = New OleDbConnection(conStr)
            Dim cmd As OleDbCommand = New OleDbCommand("Select * From [Hoja1$]")
            Dim ds As DataSet = New DataSet()
            Dim oda As OleDbDataAdapter = New OleDbDataAdapter()
            Dim dt As DataTable = New DataTable()
            connection.Open()
            cmd.Connection = connection
            oda.SelectCommand = cmd
            oda.Fill(ds)
            ' Fill with no table name puts the sheet's rows into the DataSet's first table, which
            ' is the one bound below.
            dt = ds.Tables(0)
            ' Columns are cleared first so that columns from an earlier binding do not stay next
            ' to the ones generated for the new table.
            Datagrid.Columns.Clear()
            Datagrid.DataSource = dt
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Asks for an .xlsx file and a sheet name, then binds that sheet to the given grid as the
    ''' DataSet table "MyData". If the dialog is cancelled, FileName stays empty and nothing else
    ''' happens. Any failure while opening or reading is reported to the user as an invalid sheet
    ''' name.
    ''' </summary>
    Private Sub ImportarExcel(tabla As DataGridView)
        Dim fichero As New OpenFileDialog
        Dim strNombreHoja As String = ""

        With fichero
            .Filter = "Excel Files |*.xlsx"
            .Title = "Open File"
            .ShowDialog()
        End With

        If fichero.FileName <> "" Then

            Dim Ruta As String = fichero.FileName
            Dim ds As New DataSet
            Dim Da As OleDb.OleDbDataAdapter
            Dim cnnConn As OleDb.OleDbConnection

            ' The typed name goes inside brackets with a trailing $ to form the sheet reference,
            ' so Hoja1 becomes [Hoja1$].
            strNombreHoja = InputBox("Digite el nombre de la Hoja que desea importar", "Complete", "Hoja1")

            cnnConn = New OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;data source=" + Ruta + "; Extended Properties='Excel 12.0 Xml;HDR=Yes'")
            Try
                Da = New OleDb.OleDbDataAdapter("SELECT * FROM  [" + strNombreHoja + "$]", cnnConn)
                cnnConn.Open()
                Da.Fill(ds, "MyData")
                'Aqui le decimos que el datagrid va abtener sus datos desde el dataset (ds) 
                tabla.DataSource = ds
                ' DataMember picks which table of the bound DataSet the grid shows; it must match
                ' the name given to Fill.
                tabla.DataMember = "MyData"
                MsgBox("Se ha cargado la importacion correctamente", MsgBoxStyle.Information, "Importado con exito")
            Catch ex As Exception
                MsgBox("Inserte un nombre valido de la Hoja que desea importar", MsgBoxStyle.Information, "Informacion")
            Finally
                ' Finally closes the connection even when the sheet lookup throws.
                cnnConn.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Inserts each grid row into the OleDb table Productos through ConexionDB.CadenaConexion,
    ''' opening a new connection for every row. The INSERT names no columns, so its 28 parameters
    ''' must follow the table's column order, because OleDb binds them by position, not by name.
    ''' Every row needs cells with the names used below. A failure ends the loop and leaves the rows
    ''' already inserted in place.
    ''' </summary>
    Private Sub GuardarDatosProductos()
        Try

            For Each row As DataGridViewRow In DataGridView1.Rows
                Using cn As New OleDbConnection(ConexionDB.CadenaConexion)
                Dim com As OleDbCommand = New OleDbCommand("INSERT INTO Productos VALUES(@Codigo, @Detalle, @Cabys, @Costo, @Utilidad1, @Utilidad2, @Utilidad3, " _
                & "@Tarifa, @Precio1, @Precio2, @Precio3, @Pvp, @Existencia, @Minimo, @Maximo, @Descuento, @Factsinexistencia, @Estado, " _
                & "@UnidadMedida, @CodigoTarifa, @CodigoImpuesto,  @CodigoPs, @IdProveedor, @IdCategoria, @Peso, @Foto, @RegistroMedicamento, @FormaFarmaceutica)", cn)

                '---------'PARAMETROS DE DATOS'-----------
                com.Parameters.AddWithValue("@Codigo", row.Cells("Codigo").Value)
                ' Cell values are passed as they are, so each parameter's type comes from whatever
                ' object the cell holds.
                com.Parameters.AddWithValue("@Detalle", row.Cells("Detalle").Value)
                com.Parameters.AddWithValue("@Cabys", row.Cells("Cabys").Value)
                com.Parameters.AddWithValue("@Costo", row.Cells("Costo").Value)
                com.Parameters.AddWithValue("@Utilidad1", row.Cells("Utilidad1").Value)
                com.Parameters.AddWithValue("@Utilidad2", row.Cells("Utilidad2").Value)
                com.Parameters.AddWithValue("@Utilidad3", row.Cells("Utilidad3").Value)
                com.Parameters.AddWithValue("@Tarifa", row.Cells("Tarifa").Value)
                com.Parameters.AddWithValue("@Precio1", row.Cells("Precio1").Value)
                com.Parameters.AddWithValue("@Precio2", row.Cells("Precio2").Value)
                com.Parameters.AddWithValue("@Precio3", row.Cells("Precio3").Value)
                com.Parameters.AddWithValue("@Pvp", row.Cells("Pvp").Value)
                com.Parameters.AddWithValue("@Existencia", row.Cells("Existencia").Value)
                com.Parameters.AddWithValue("@Minimo", row.Cells("Minimo").Value)
                com.Parameters.AddWithValue("@Maximo", row.Cells("Maximo").Value)
                com.Parameters.AddWithValue("@Descuento", row.Cells("Descuento").Value)
                com.Parameters.AddWithValue("@Factsinexistencia", row.Cells("Factsinexistencia").Value)
                com.Parameters.AddWithValue("@Estado", row.Cells("Estado").Value)
                com.Parameters.AddWithValue("@UnidadMedida", row.Cells("UnidadMedida").Value)
                com.Parameters.AddWithValue("@CodigoTarifa", row.Cells("CodigoTarifa").Value)
                com.Parameters.AddWithValue("@CodigoImpuesto", row.Cells("CodigoImpuesto").Value)
                com.Parameters.AddWithValue("@CodigoPs", row.Cells("CodigoPs").Value)
                com.Parameters.AddWithValue("@IdProveedor", row.Cells("IdProveedor").Value)
                com.Parameters.AddWithValue("@IdCategoria", row.Cells("IdCategoria").Value)
                com.Parameters.AddWithValue("@Peso", row.Cells("Peso").Value)
                com.Parameters.AddWithValue("@Foto", row.Cells("Foto").Value)
                com.Parameters.AddWithValue("@RegistroMedicamento", row.Cells("RegistroMedicamento").Value)
                com.Parameters.AddWithValue("@FormaFarmaceutica", row.Cells("FormaFarmaceutica").Value)
                '-------------
                cn.Open()
                com.ExecuteNonQuery()
                cn.Close()
                End Using
            Next
            MessageBox.Show("PRODUCTOS GUARDADOS CON EXITO")
        Catch ex As Exception
            MessageBox.Show("Eroor..." + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the chosen XML file into a DataSet and shows it in DataGridView1, keeping the path for
    ''' the later save. ReadXml infers tables from element names. A table called producto is shown
    ''' if one exists; otherwise the first inferred table is shown.
    ''' </summary>
    Private Sub cmdCargarExel_Click(sender As Object, e As EventArgs) Handles cmdCargarExel.Click
        Try
            Dim openFile As New OpenFileDialog()
            openFile.Title = "Seleccionar archivo XML de productos"
            openFile.Filter = "Archivo XML (*.xml)|*.xml"

            If openFile.ShowDialog() = DialogResult.OK Then
                rutaArchivo = openFile.FileName
                lblParametro.Text = rutaArchivo

                Dim ds As New DataSet()
                Dim settings As New XmlReaderSettings()
                ' DTDs are parsed, but with XmlResolver set to Nothing no external DTD or entity
                ' file is fetched during the read.
                settings.DtdProcessing = DtdProcessing.Parse
                settings.XmlResolver = Nothing
                Using reader As XmlReader = XmlReader.Create(rutaArchivo, settings)
                    ds.ReadXml(reader)
                End Using

                ' For a file shaped like <productos><producto>…</producto></productos>, ReadXml
                ' infers a table named producto, and that table is bound directly.
                If ds.Tables.Contains("producto") Then
                    DataGridView1.DataSource = ds.Tables("producto")
                ElseIf ds.Tables.Count > 0 Then
                    DataGridView1.DataSource = ds.Tables(0)
                Else
                    MessageBox.Show("El XML no contiene datos válidos de productos.")
                End If

                ' Counts the grid's rows, which include the blank new-row line when the grid
                ' allows adding rows.
                Dim totalRegistros As Integer = DataGridView1.Rows.Count
                lblTotal.Text = totalRegistros.ToString()
            End If
        Catch ex As Exception
            MessageBox.Show("Error al cargar XML: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdGuardarAcess_Click(sender As Object, e As EventArgs) Handles cmdGuardarAcess.Click
        ' The save works only from the file at this path, so products are read again from the XML
        ' and not from the grid.
        ImportarProductosXML(rutaArchivo)
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the XML file again and inserts one row into productos for each /productos/producto
    ''' element, using ConexionDB.Conexion. Each insert runs alone with no transaction, so an error
    ''' partway through leaves earlier products stored. Desconectar runs in Finally on every path,
    ''' including the early Exit Sub.
    ''' </summary>
    Public Sub ImportarProductosXML(rutaArchivo As String)
        Try
            ConexionDB.Conectar()
            ' The import goes on only if this call returns True.
            If Not ConexionDB.Conectar() Then
                MessageBox.Show("No se pudo conectar a la base de datos.")
                Exit Sub
            End If

            Dim xdoc As New XmlDocument()
            xdoc.XmlResolver = Nothing
            xdoc.Load(rutaArchivo)

            ' Only producto elements directly under a root named productos match. Any other root
            ' gives an empty list, so nothing is inserted, yet success is still reported.
            Dim nodos As XmlNodeList = xdoc.SelectNodes("/productos/producto")

            For Each nodo As XmlNode In nodos
                Dim cmd As New MySqlCommand("
                INSERT INTO productos (
                    Codigo, Detalle, Cabys, Costo, Utilidad1, Utilidad2, Utilidad3,
                    Tarifa, Precio1, Precio2, Precio3, Pvp, Existencia,
                    Minimo, Maximo, Descuento, Factsinexistencia, Estado,
                    UnidadMedida, CodigoTarifa, CodigoImpuesto, CodigoPs,
                    IdProveedor, IdCategoria, Peso, Foto,
                    RegistroMedicamento, FormaFarmaceutica
                )
                VALUES (
                    @Codigo, @Detalle, @Cabys, @Costo, @Utilidad1, @Utilidad2, @Utilidad3,
                    @Tarifa, @Precio1, @Precio2, @Precio3, @Pvp, @Existencia,
                    @Minimo, @Maximo, @Descuento, @Factsinexistencia, @Estado,
                    @UnidadMedida, @CodigoTarifa, @CodigoImpuesto, @CodigoPs,
                    @IdProveedor, @IdCategoria, @Peso, @Foto,
                    @RegistroMedicamento, @FormaFarmaceutica
                )", ConexionDB.Conexion)

                ' A missing child element becomes an empty string instead of Nothing, so every
                ' parameter always gets a value.
                Dim GetValue = Function(nombre As String) As String
                                    Dim n = nodo.SelectSingleNode(nombre)
                                    Return If(n Is Nothing, "", n.InnerText)
                                End Function

                cmd.Parameters.AddWithValue("@Codigo", GetValue("Codigo"))
                cmd.Parameters.AddWithValue("@Detalle", GetValue("Detalle"))
                cmd.Parameters.AddWithValue("@Cabys", GetValue("Cabys"))
                ' Val reads the leading numeric text and returns a Double, giving 0 for empty or
                ' non-numeric text. For example, "12.5abc" becomes 12.5, a missing Costo becomes
                ' 0, and "12,5" becomes 12 because Val always treats the period as the decimal
                ' separator.
                cmd.Parameters.AddWithValue("@Costo", Val(GetValue("Costo")))
                cmd.Parameters.AddWithValue("@Utilidad1", Val(GetValue("Utilidad1")))
                cmd.Parameters.AddWithValue("@Utilidad2", Val(GetValue("Utilidad2")))
                cmd.Parameters.AddWithValue("@Utilidad3", Val(GetValue("Utilidad3")))
                cmd.Parameters.AddWithValue("@Tarifa", Val(GetValue("Tarifa")))
                cmd.Parameters.AddWithValue("@Precio1", Val(GetValue("Precio1")))
                cmd.Parameters.AddWithValue("@Precio2", Val(GetValue("Precio2")))
                cmd.Parameters.AddWithValue("@Precio3", Val(GetValue("Precio3")))
                cmd.Parameters.AddWithValue("@Pvp", Val(GetValue("Pvp")))
                cmd.Parameters.AddWithValue("@Existencia", Val(GetValue("Existencia")))
                cmd.Parameters.AddWithValue("@Minimo", Val(GetValue("Minimo")))
                cmd.Parameters.AddWithValue("@Maximo", Val(GetValue("Maximo")))
                cmd.Parameters.AddWithValue("@Descuento", Val(GetValue("Descuento")))
                cmd.Parameters.AddWithValue("@Factsinexistencia", Val(GetValue("Factsinexistencia")))
                cmd.Parameters.AddWithValue("@Estado", Val(GetValue("Estado")))
                ' Text fields stay strings, so a missing element is stored as an empty string
                ' rather than NULL.
                cmd.Parameters.AddWithValue("@UnidadMedida", GetValue("UnidadMedida"))
                cmd.Parameters.AddWithValue("@CodigoTarifa", GetValue("CodigoTarifa"))
                cmd.Parameters.AddWithValue("@CodigoImpuesto", GetValue("CodigoImpuesto"))
                cmd.Parameters.AddWithValue("@CodigoPs", GetValue("CodigoPs"))
                cmd.Parameters.AddWithValue("@IdProveedor", Val(GetValue("IdProveedor")))
                cmd.Parameters.AddWithValue("@IdCategoria", Val(GetValue("IdCategoria")))
                cmd.Parameters.AddWithValue("@Peso", Val(GetValue("Peso")))
                cmd.Parameters.AddWithValue("@Foto", GetValue("Foto"))
                cmd.Parameters.AddWithValue("@RegistroMedicamento", GetValue("RegistroMedicamento"))
                cmd.Parameters.AddWithValue("@FormaFarmaceutica", GetValue("FormaFarmaceutica"))

                ' Each product's command runs at once, so a failing node stops the loop after all
                ' earlier nodes are already saved.
                cmd.ExecuteNonQuery()
            Next

            MessageBox.Show("Productos importados correctamente.")
        Catch ex As Exception
            MessageBox.Show("Error al importar XML: " & ex.Message)
        Finally
            ConexionDB.Desconectar()
        End Try
    End Sub
End Class
End Namespace
