Imports MySql.Data.MySqlClient
Imports PointOfSale

''' <summary>
''' Una base de datos nueva para las pruebas, creada con el esquema del programa
''' (src/PointOfSale/Database/mariadb.sql), en el servidor de My.Settings.CadenaConexion; el
''' programa (ConexionDB) queda apuntando a ella.
''' </summary>
Public Class BaseDatos
    Implements IDisposable

    Private ReadOnly servidor As String
    Public ReadOnly Nombre As String = "pos_test_" & Guid.NewGuid().ToString("N").Substring(0, 12)

    Public Sub New()
        Dim cadena As New MySqlConnectionStringBuilder(ConexionDB.CadenaConexion) With {.Database = ""}
        servidor = cadena.ConnectionString
        Ejecutar(servidor, "CREATE DATABASE " & Nombre & " CHARACTER SET utf8mb4")
        cadena.Database = Nombre
        Dim esquema = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mariadb.sql"))
        Using cn As New MySqlConnection(cadena.ConnectionString)
            cn.Open()
            Call New MySqlScript(cn, esquema).Execute()
        End Using
        ConexionDB.CadenaConexion = cadena.ConnectionString
    End Sub

    ''' <summary>Las filas de una consulta sobre la base de pruebas.</summary>
    Public Function Filas(sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using cn As New MySqlConnection(ConexionDB.CadenaConexion)
            Call New MySqlDataAdapter(sql, cn).Fill(dt)
        End Using
        Return dt.Rows
    End Function

    ''' <summary>Ejecuta una orden sobre la base de pruebas.</summary>
    Public Sub Ejecutar(sql As String)
        Ejecutar(ConexionDB.CadenaConexion, sql)
    End Sub

    Private Shared Sub Ejecutar(cadena As String, sql As String)
        Using cn As New MySqlConnection(cadena)
            cn.Open()
            Call New MySqlCommand(sql, cn).ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ConexionDB.Desconectar()
        Ejecutar(servidor, "DROP DATABASE IF EXISTS " & Nombre)
    End Sub
End Class

<CollectionDefinition("db")>
Public Class ColeccionBaseDatos
    Implements ICollectionFixture(Of BaseDatos)
End Class
