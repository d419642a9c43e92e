' Lets the user pick an XML file of suppliers, shows it in DataGridView1, and then inserts each
' proveedor element into the proveedores table through MySqlCommand. cmdCargarExel_Click stores
' the chosen path in rutaArchivo and binds the grid. cmdGuardarAcess_Click passes that same path
' to ImportarProveedoresXML, which reads the file again with XmlDocument, so what is inserted
' comes from the file rather than from the grid. The form also holds helpers that read an Excel
' sheet through the ACE OLE DB provider into a grid, and that write grid rows through OleDb. On
' load it removes one entry from the window's system menu.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports System.Xml


Namespace PointOfSale
Public Class frmImportarProveedores
    Private dv As New DataView
    ''' <summary>
    ''' Set only when a file is chosen in cmdCargarExel_Click, and read later by
    ''' cmdGuardarAcess_Click, so loading must happen before saving.
    ''' </summary>
    Private rutaArchivo As String


    ''' <summary>
    ''' Win32 import; bRevert 0 returns a handle to the window's system menu so that it can be
    ''' changed.
    ''' </summary>
    Private Declare Function GetSystemMenu _
    Lib "USER32" (
    ByVal hwnd As Integer,
    ByVal bRevert As Integer) As Integer

    Private Declare Function RemoveMenu _
    Lib "USER32" (
    ByVal hMenu As Integer,
    ByVal nPosition As Integer,
    ByVal wFlags As Integer) As Integer

    Private Sub frmImportarProveedores_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim lHwnd As Integer
        Dim lhMenu As Integer
        Dim lAns As Integer

        lHwnd = Me.Handle
        ' Gets the system menu of this form's own window handle.
        lhMenu = GetSystemMenu(lHwnd, 0)

        ' &H400 is MF_BYPOSITION, so 1 is the zero-based position of the item in the menu, not a
        ' command id; the result is kept but never checked.
        lAns = RemoveMenu(lhMenu, 1, &H400)
    End Sub

    ''' <summary>
    ''' Binds the grid to the fixed sheet Hoja1 of the workbook. HDR=YES turns the first row into
    ''' column names. Any failure shows a message, and True is returned either way.
    ''' </summary>
    Function ImportExcellToDataGridView(ByRef path As String, ByVal Datagrid As DataGridView)
        Try
            Dim mystr As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & path & ";Extended Properties=""Excel 12.0;Xml;HDR=YES;IMEX=2"";"
            Using myconn As New OleDb.OleDbConnection(mystr)
            Dim mycmd As New OleDb.OleDbCommand("Select * From [Hoja1$]")
            Dim myds As New DataSet
            Dim myda As New OleDb.OleDbDataAdapter
            Dim dt As New DataTable
            myconn.Open()
            mycmd.Connection = myconn
            myda.SelectCommand = mycmd
            myda.Fill(myds)
            dt = myds.Tables(0)
            ' Clears the existing columns first so that columns from a previous binding do not
            ' stay beside the new table's columns.
            Datagrid.Columns.Clear()
            Datagrid.DataSource = dt
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Error")
        End Try
        Return True
    End Function

    Private Sub ImportarExcel(tabla As DataGridView)
        Dim abrir As New OpenFileDialog
        Dim HojaExcel As String = ""
        With abrir
            .Filter = "Excel Files |*.xlsx"
            .Title = "Open File"
            .ShowDialog()
        End With
        ' The dialog result is ignored; an empty FileName is what marks a cancelled dialog.
        If (Not abrir.FileName = "") Then
            Dim strArchivo As String = abrir.FileName

            'Declaramos nuestro data set y lo nombramos MyData
            Dim ds As New DataSet

            'Obtenemos el nombre de la hoja
            HojaExcel = InputBox("Digite el nombre de la Hoja que desea importar", "Complete", "Hoja1")

            'creamos la conexion y en el path le pasamos la variable donde tenemos la ruta del archivo
            Dim conn As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;data source=" & strArchivo & "; Extended Properties='Excel 12.0 Xml;HDR=Yes'")
            ' The sheet name is placed inside [name$]. If InputBox is cancelled it returns an
            ' empty string, which gives [$]; that query fails and reaches the Catch.
            Try
                'Con el DataAdapter le pasamos la informacion, ahora si contenida en conn, por ello especificamos que el OleDbConnection cuando se declaro finalizara con el mismo nombre, osea conn ('conn')

                Dim dataAdapter As New OleDbDataAdapter("SELECT * FROM  [" + HojaExcel + "$]", conn)

                'Abrimos la conexion, con el dataAdapter llenamos nuestro data set y declaramos su tabla que lo llamaremos MyData por siempre sera ese nombre, despues pasamos el DataSet a nuestra DataGridView y por ultimo le damos el Datamember Mydata
                conn.Open()
                ' The table is always named MyData, and DataMember below has to use that same name
                ' for the grid to show it.
                dataAdapter.Fill(ds, "MyData")
                tabla.DataSource = ds
                tabla.DataMember = "MyData"
                MsgBox("Se ha cargado la importacion correctamente", vbInformation, "Importado con exito")
            Catch
                ' Every failure, including an unreadable file, shows this sheet-name message.
                MsgBox("Inserte un nombre valido de la Hoja que desea importar", vbInformation + vbOKOnly, "Informacion")
            Finally
                ' Runs on success and on failure, so the connection is closed either way.
                conn.Close() 'Cerramos la conexion
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Opens one connection per grid row and inserts all twelve cells with no column list. The
    ''' values must therefore follow the table's column order. The grid needs columns named exactly
    ''' as in the Cells lookups.
    ''' </summary>
    Private Sub GuardarDatosProveedores()
        Try
            For Each row As DataGridViewRow In DataGridView1.Rows
                Using conexion As New OleDbConnection(ConexionDB.CadenaConexion)
                Dim comando As New OleDbCommand("INSERT INTO Proveedores VALUES(@Id, @NombreComercial, @Representante, @Cedula, @TipoCedula, @Telefono, @CorreoElectronico, @MedioPago, @Condicion, @Plazo, @CreditoMaximo, @Direccion)", conexion)

                ' OleDb binds parameters by position, not by name, so these AddWithValue calls
                ' must stay in the same order as the VALUES list.
                comando.Parameters.AddWithValue("@Id", row.Cells("Id").Value)
                comando.Parameters.AddWithValue("@NombreComercial", row.Cells("NombreComercial").Value)
                comando.Parameters.AddWithValue("@Representante", row.Cells("Representante").Value)
                comando.Parameters.AddWithValue("@Cedula", row.Cells("Cedula").Value)
                comando.Parameters.AddWithValue("@TipoCedula", row.Cells("TipoCedula").Value)
                comando.Parameters.AddWithValue("@Telefono", row.Cells("Telefono").Value)
                comando.Parameters.AddWithValue("@CorreoElectronico", row.Cells("CorreoElectronico").Value)
                comando.Parameters.AddWithValue("@MedioPago", row.Cells("MedioPago").Value)
                comando.Parameters.AddWithValue("@Condicion", row.Cells("Condicion").Value)
                comando.Parameters.AddWithValue("@Plazo", row.Cells("Plazo").Value)
                comando.Parameters.AddWithValue("@CreditoMaximo", row.Cells("CreditoMaximo").Value)
                comando.Parameters.AddWithValue("@Direccion", row.Cells("Direccion").Value)

                conexion.Open()
                comando.ExecuteNonQuery()
                conexion.Close()
                End Using
            Next
            ' An exception on any row skips this message and stops the loop; rows inserted before
            ' it remain.
            MessageBox.Show("PROVEEDORES GUARDADOS CON EXITO")
        Catch ex As Exception
            MessageBox.Show("Error..." & ex.ToString)
        End Try
    End Sub

    Private Sub cmdCargarExel_Click(sender As Object, e As EventArgs) Handles cmdCargarExel.Click
        Try
            Dim ofd As New OpenFileDialog()
            ofd.Title = "Seleccionar archivo XML de proveedores"
            ofd.Filter = "Archivo XML (*.xml)|*.xml"
            If ofd.ShowDialog() = DialogResult.OK Then
                rutaArchivo = ofd.FileName
                lblParametro.Text = rutaArchivo

                ' Leer el XML generado por tu sistema
                Dim ds As New DataSet()
                ' ReadXml infers tables from the element structure, so repeated proveedor elements
                ' become a table named proveedor.
                ds.ReadXml(rutaArchivo)

                ' Verificar si contiene la tabla de proveedores
                If ds.Tables.Contains("proveedor") Then
                    DataGridView1.DataSource = ds.Tables("proveedor")
                ElseIf ds.Tables.Count > 0 Then
                    ' Falls back to the first inferred table when the file uses other element
                    ' names.
                    DataGridView1.DataSource = ds.Tables(0) ' Mostrar la primera tabla disponible
                Else
                    MessageBox.Show("El XML no contiene datos válidos de proveedores.")
                End If

                ' Mostrar cantidad cargada
                Dim totalFilas As Integer = DataGridView1.Rows.Count
                ' Counts the rows as the grid shows them after binding. When no table was found
                ' the grid keeps its earlier source, so its old count is shown.
                lblTotal.Text = totalFilas.ToString()
            End If
        Catch ex As Exception
            MessageBox.Show("Error al cargar XML: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdGuardarAcess_Click(sender As Object, e As EventArgs) Handles cmdGuardarAcess.Click
        ImportarProveedoresXML(rutaArchivo)
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Needs the shared connection opened by ConexionDB.Conectar. It runs one INSERT per supplier
    ''' node on that connection, and Finally always calls Desconectar.
    ''' </summary>
    Public Sub ImportarProveedoresXML(rutaArchivo As String)
        Try
            If Not ConexionDB.Conectar() Then
                MessageBox.Show("No se pudo conectar a la base de datos.")
                Exit Sub
            End If

            Dim doc As New XmlDocument()
            ' With no resolver, external resources that the document refers to are not fetched
            ' during Load.
            doc.XmlResolver = Nothing
            doc.Load(rutaArchivo)

            ' Seleccionamos los nodos <proveedor>
            Dim listaProveedores As XmlNodeList = doc.SelectNodes("/proveedores/proveedor")

            ' Only proveedor elements directly under a root named proveedores match. Any other
            ' root gives an empty list, no inserts, and the success message still appears.
            For Each nodoProveedor As XmlNode In listaProveedores
                ' Función auxiliar para obtener valor de un subnodo o cadena vacía si no existe
                Dim obtenerTexto = Function(nombre As String) As String
                                       ' SelectSingleNode is relative to the current supplier
                                       ' node, so nombre finds its child element.
                                       Dim nodo As XmlNode = nodoProveedor.SelectSingleNode(nombre)
                                       ' A missing child becomes an empty string, not Nothing, so
                                       ' every parameter still gets a value.
                                       Return If(nodo IsNot Nothing, nodo.InnerText, "")
                                   End Function

                ' No Id column is listed, so the database has to supply that value.
                Dim cmd As New MySqlCommand("
                INSERT INTO proveedores (
                    NombreComercial, Representante, Cedula, TipoCedula,
                    Telefono, CorreoElectronico, MedioPago, Condicion,
                    Plazo, CreditoMaximo, Direccion
                )
                VALUES (
                    @NombreComercial, @Representante, @Cedula, @TipoCedula,
                    @Telefono, @CorreoElectronico, @MedioPago, @Condicion,
                    @Plazo, @CreditoMaximo, @Direccion
                )", ConexionDB.Conexion)

                ' Asignación de parámetros usando la función auxiliar
                cmd.Parameters.AddWithValue("@NombreComercial", obtenerTexto("NombreComercial"))
                cmd.Parameters.AddWithValue("@Representante", obtenerTexto("Representante"))
                cmd.Parameters.AddWithValue("@Cedula", obtenerTexto("Cedula"))
                cmd.Parameters.AddWithValue("@TipoCedula", obtenerTexto("TipoCedula"))
                cmd.Parameters.AddWithValue("@Telefono", obtenerTexto("Telefono"))
                cmd.Parameters.AddWithValue("@CorreoElectronico", obtenerTexto("CorreoElectronico"))
                cmd.Parameters.AddWithValue("@MedioPago", obtenerTexto("MedioPago"))
                cmd.Parameters.AddWithValue("@Condicion", obtenerTexto("Condicion"))
                cmd.Parameters.AddWithValue("@Plazo", obtenerTexto("Plazo"))
                cmd.Parameters.AddWithValue("@Direccion", obtenerTexto("Direccion"))

                ' El campo CreditoMaximo del XML debe ser numérico y con punto decimal.
                cmd.Parameters.AddWithValue("@CreditoMaximo", Val(obtenerTexto("CreditoMaximo")))

                ' No transaction is visible, so rows inserted before a failing node stay in the
                ' table.
                cmd.ExecuteNonQuery()
            Next

            MessageBox.Show("Proveedores importados correctamente.")
        Catch ex As Exception
            MessageBox.Show("Error al importar XML: " & ex.Message)
        Finally
            ConexionDB.Desconectar()
        End Try
    End Sub

End Class
End Namespace
