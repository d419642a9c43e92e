Imports System.Reflection

''' <summary>
''' Contesta las ventanas modales que abren las pantallas (Mono): de cada MessageBox anota el texto
''' y lo cierra; al diálogo de abrir archivo le escribe Archivo y pulsa Open; al InputBox le escribe
''' Respuesta y pulsa OK.
''' </summary>
Public Class Ventanas
    Implements IDisposable
    Public ReadOnly Mensajes As New List(Of String)
    Public Archivo As String
    Public Respuesta As String
    Private ReadOnly vistas As New HashSet(Of Form)
    Private ReadOnly esperas As New Dictionary(Of Form, Integer)
    ' El diálogo de archivo de Mono parte del Escritorio (y no abre nada si esa carpeta no existe) y
    ' lo lee en otro hilo, que tumba el proceso si el diálogo se cierra antes: una carpeta vacía, y
    ' Open unos ticks después de verlo.
    Private Shared ReadOnly escritorio As String = CrearEscritorio()

    Private Shared Function CrearEscritorio() As String
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath(), "pos-escritorio-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", carpeta)
        Return carpeta
    End Function
    Private WithEvents reloj As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        Dim abiertas = Application.OpenForms.Cast(Of Form).Where(Function(v) v.Visible).ToList()
        For Each f In abiertas.Where(Function(v) v.GetType().Name = "MessageBoxForm" AndAlso vistas.Add(v)).ToList()
            Mensajes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            f.Close()
        Next
        If abiertas.Any(Function(v) v.GetType().Name = "MessageBoxForm") Then Exit Sub
        For Each f In abiertas.Where(Function(v) v.GetType() Is GetType(Form) AndAlso vistas.Add(v)).ToList()
            f.Controls.OfType(Of TextBox).Single().Text = Respuesta
            f.BeginInvoke(New MethodInvoker(AddressOf f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick))
        Next
        For Each f In abiertas.Where(Function(v) v.GetType().Name = "DialogForm" AndAlso Not vistas.Contains(v)).ToList()
            esperas(f) = If(esperas.ContainsKey(f), esperas(f), 0) + 1
            If esperas(f) < 6 Then Continue For
            vistas.Add(f)
            f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Archivo
            f.BeginInvoke(New MethodInvoker(AddressOf f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Dispose()
    End Sub
End Class
