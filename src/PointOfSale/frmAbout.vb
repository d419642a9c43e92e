Namespace PointOfSale
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Asegurarse de que el control RichTextBox esté vacío al iniciar
        richTextBoxAbout.Clear()

        ' 1. Título del Programa
        richTextBoxAbout.SelectionFont = New Font(richTextBoxAbout.Font.FontFamily, 14, FontStyle.Bold)
        richTextBoxAbout.AppendText("FACTU-ESTROCK" & vbLf)

        ' 2. Versión
        richTextBoxAbout.SelectionFont = New Font(richTextBoxAbout.Font.FontFamily, 9)
        richTextBoxAbout.AppendText("Versión 1.0.0" & vbLf & vbLf)

        ' 3. Descripción de la App
        richTextBoxAbout.AppendText("Esta es la descripción de la aplicación y la información de copyright." & vbLf & vbLf)

        ' 4. Derechos de autor (Copyright)
        richTextBoxAbout.AppendText("Derechos de autor (Copyright): © 2025 Autor Ejemplo. Todos los derechos reservados." & vbLf & vbLf)

        ' 5. Link del sitio web
        richTextBoxAbout.AppendText("Visita nuestro sitio web: ")
        Dim urlText As String = "https://tienda.example/f-stock"
        ' The length before the URL is appended is where the link starts; with 40 characters
        ' present, the selection runs from 40 to 40 + urlText.Length.
        Dim linkStart As Integer = richTextBoxAbout.Text.Length
        richTextBoxAbout.AppendText(urlText)

        ' Seleccionar el texto del enlace para aplicarle el formato de hipervínculo
        richTextBoxAbout.Select(linkStart, urlText.Length)
        richTextBoxAbout.SelectionFont = New Font(richTextBoxAbout.Font, FontStyle.Underline)
        richTextBoxAbout.SelectionColor = Color.Blue
        richTextBoxAbout.SelectionLength = 0 ' Deseleccionar para que el formato se aplique correctamente a nuevo texto

    End Sub

    ''' <summary>
    ''' LinkText is the clicked URL; Process.Start passes it to the shell, which opens the default
    ''' browser.
    ''' </summary>
    Private Sub richTextBoxAbout_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles richTextBoxAbout.LinkClicked
        ' Abrir el enlace en el navegador predeterminado
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub

End Class
End Namespace
