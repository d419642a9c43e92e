Imports MySql.Data.MySqlClient

Namespace PointOfSale
''' <summary>
''' La conexión a la base de datos MySQL/MariaDB que comparten las pantallas. La cadena viene de
''' My.Settings.CadenaConexion.
''' </summary>
Public Module ConexionDB
    Public CadenaConexion As String = My.Settings.CadenaConexion
    Public Conexion As MySqlConnection

    ''' <summary>Abre la conexión si no está abierta. Devuelve False si no se pudo abrir.</summary>
    Public Function Conectar() As Boolean
        Try
            If Conexion Is Nothing Then
                Conexion = New MySqlConnection(CadenaConexion)
            End If
            If Conexion.State <> ConnectionState.Open Then
                Conexion.ConnectionString = CadenaConexion
                Conexion.Open()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub Desconectar()
        If Conexion IsNot Nothing AndAlso Conexion.State <> ConnectionState.Closed Then
            Conexion.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserta una fila en tabla: las columnas (separadas por comas) toman los valores en orden.
    ''' </summary>
    Public Sub agregar(tabla As String, columnas As String, ParamArray valores() As Object)
        Dim nombres() As String = columnas.Split(","c)
        Dim parametros As New List(Of String)
        For i As Integer = 0 To nombres.Length - 1
            parametros.Add("@p" & i)
        Next
        Dim cmd As New MySqlCommand("INSERT INTO " & tabla & " (" & columnas & ") VALUES (" & String.Join(", ", parametros) & ")", Conexion)
        For i As Integer = 0 To nombres.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valores(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Llena combo con "SELECT columnas FROM tabla resto": el valor es la primera columna y el
    ''' texto la segunda.
    ''' </summary>
    Public Sub cargarCombo(tabla As String, columnas As String, resto As String, combo As ComboBox)
        Dim dt As New DataTable
        Dim da As New MySqlDataAdapter("SELECT " & columnas & " FROM " & tabla & " " & resto, Conexion)
        da.Fill(dt)
        combo.DataSource = dt
        combo.ValueMember = dt.Columns(0).ColumnName
        combo.DisplayMember = dt.Columns(1).ColumnName
    End Sub
End Module
End Namespace
