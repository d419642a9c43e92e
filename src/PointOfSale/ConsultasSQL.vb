Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' Lecturas de un producto, proveedor o cliente por el código en Variables.PasaCodigo hacia su
''' objeto en VariablesClases. Respuesta dice si se encontró.
''' </summary>
Public Module ConsultasSQL
    ''' <summary>
    ''' Producto is replaced with an empty clsProducto before the read, so when no row matches it
    ''' stays blank and Respuesta is False; callers must test Respuesta, because Producto is never
    ''' Nothing here.
    ''' </summary>
    Public Sub CargarDatosProducto()
        Producto = New clsProducto
        Dim fila As DataRow = LeerFila("SELECT Codigo, Detalle, UnidadMedida, Costo, Existencia, Tarifa, Utilidad1, Utilidad2, Utilidad3 FROM productos WHERE Codigo = @Codigo")
        If fila Is Nothing Then Exit Sub
        Producto.Codigo = fila("Codigo").ToString
        Producto.Detalle = fila("Detalle").ToString
        Producto.UnidadMedida = fila("UnidadMedida").ToString
        ' Val turns each numeric column into a Double for the product's cost, stock, tax rate and
        ' the three profit percentages.
        Producto.Costo = Val(fila("Costo"))
        Producto.Existencia = Val(fila("Existencia"))
        Producto.Tarifa = Val(fila("Tarifa"))
        Producto.Utilidad1 = Val(fila("Utilidad1"))
        Producto.Utilidad2 = Val(fila("Utilidad2"))
        Producto.Utilidad3 = Val(fila("Utilidad3"))
    End Sub

    ''' <summary>
    ''' Uses the same pattern for a supplier, looked up by Id equal to PasaCodigo; every column is
    ''' kept as text, including Plazo.
    ''' </summary>
    Public Sub CargarDatosProveedor()
        Proveedor = New clsProveedor
        Dim fila As DataRow = LeerFila("SELECT Id, NombreComercial, CorreoElectronico, MedioPago, Condicion, Plazo FROM proveedores WHERE Id = @Codigo")
        If fila Is Nothing Then Exit Sub
        Proveedor.Id = fila("Id").ToString
        Proveedor.NombreComercial = fila("NombreComercial").ToString
        Proveedor.CorreoElectronico = fila("CorreoElectronico").ToString
        Proveedor.MedioPago = fila("MedioPago").ToString
        Proveedor.Condicion = fila("Condicion").ToString
        Proveedor.Plazo = fila("Plazo").ToString
    End Sub

    ''' <summary>
    ''' Uses the same pattern for a client; Precio and Plazo are stored as text, not numbers.
    ''' </summary>
    Public Sub CargarDatosCliente()
        Cliente = New clsCliente
        Dim fila As DataRow = LeerFila("SELECT Id, NombreComercial, Precio, Plazo, MedioPago, Condicion FROM clientes WHERE Id = @Codigo")
        If fila Is Nothing Then Exit Sub
        Cliente.Id = fila("Id").ToString
        Cliente.NombreComercial = fila("NombreComercial").ToString
        Cliente.Precio = fila("Precio").ToString
        Cliente.Plazo = fila("Plazo").ToString
        Cliente.MedioPago = fila("MedioPago").ToString
        Cliente.Condicion = fila("Condicion").ToString
    End Sub

    ' La fila cuyo código es PasaCodigo, o Nothing; deja Respuesta en True si la encontró.
    Private Function LeerFila(sql As String) As DataRow
        ' Respuesta is reset first, so a read that finds nothing or throws from Fill leaves it
        ' False.
        Respuesta = False
        Dim dt As New DataTable
        ' Finally closes the shared connection whether Fill succeeds or throws, even if it was
        ' already open before this call.
        Conectar()
        Try
            Dim cmd As New MySqlCommand(sql, Conexion)
            ' PasaCodigo is bound as a parameter, so the code's text never becomes part of the
            ' SQL.
            cmd.Parameters.AddWithValue("@Codigo", PasaCodigo)
            Dim da As New MySqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            Desconectar()
        End Try
        ' If several rows share the code, only the first row Fill returned is used.
        If dt.Rows.Count = 0 Then Return Nothing
        Respuesta = True
        Return dt.Rows(0)
    End Function
End Module
End Namespace
