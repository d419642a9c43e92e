Imports System.Drawing.Printing
Imports PointOfSale

''' <summary>Dibuja cada página impresa en un mapa de bits en vez de enviarla a la impresora.</summary>
Public Class Paginas
    Inherits PreviewPrintController

    ''' <summary>
    ''' One printer name is added for each print job, so the tests can count jobs and check which
    ''' printer each one targeted.
    ''' </summary>
    Public ReadOnly Impresoras As New List(Of String)
    Public ReadOnly Imagenes As New List(Of Bitmap)

    Public Overrides Sub OnStartPrint(document As PrintDocument, e As PrintEventArgs)
        Impresoras.Add(document.PrinterSettings.PrinterName)
        MyBase.OnStartPrint(document, e)
    End Sub

    Public Overrides Sub OnEndPrint(document As PrintDocument, e As PrintEventArgs)
        MyBase.OnEndPrint(document, e)
        ' The base OnEndPrint completes the page list first. Each page image is then cloned into a
        ' new Bitmap.
        Imagenes.AddRange(GetPreviewPageInfo().Select(Function(p) New Bitmap(p.Image)))
    End Sub

    ''' <summary>Si la página tiene algo dibujado.</summary>
    Public Shared Function Entintada(pagina As Bitmap) As Boolean
        ' Every second pixel in each direction is sampled, and any pixel with brightness below 0.5
        ' counts as ink. An all-white page returns False.
        For x = 0 To pagina.Width - 1 Step 2
            For y = 0 To pagina.Height - 1 Step 2
                If pagina.GetPixel(x, y).GetBrightness() < 0.5F Then Return True
            Next
        Next
        Return False
    End Function
End Class

''' <summary>frmAbrirCajon cuyo tiquete va a Paginas: cada documento que imprime lo usa.</summary>
Public Class CajonConPaginas
    Inherits frmAbrirCajon

    Public ReadOnly Paginas As New Paginas

    Private Sub prinTicket_BeginPrint(sender As Object, e As PrintEventArgs) Handles prinTicket.BeginPrint
        ' The handler swaps in Paginas for the document that raised BeginPrint. The ticket is then
        ' drawn into bitmaps instead of being sent to a printer.
        CType(sender, PrintDocument).PrintController = Paginas
    End Sub
End Class

<Collection("db")>
Public Class PantallasTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
    End Sub

    <Fact>
    Public Sub AcercaDe_MuestraNombreVersionYSitio()
        Using principal As New Form1
            principal.Show()
            principal.mnuAbout.PerformClick()
            Dim about = principal.MdiChildren.OfType(Of frmAbout).Single()
            Dim texto = about.Controls.Find("richTextBoxAbout", True).Single().Text
            Assert.StartsWith("FACTU-ESTROCK" & vbLf & "Versión 1.0.0", texto)
            Assert.EndsWith("Visita nuestro sitio web: https://tienda.example/f-stock", texto)
        End Using
    End Sub

    <Fact>
    Public Sub AbrirCajon_GuardaElMotivoEImprimeElTiquete()
        Using principal As New Form1
            principal.Show()
            Dim cajon As New CajonConPaginas With {.MdiParent = principal}
            cajon.Show()
            ' Index 2 of the reason list is the one stored as "VUELTO MAL EMITIDO".
            cajon.cmbDetalle.SelectedIndex = 2
            cajon.btnGuardar.PerformClick()

            Dim fila = db.Filas("SELECT IdCaja, IdCajero, Motivo FROM AbrirCajon").Cast(Of DataRow).Single()
            Assert.Equal("VUELTO MAL EMITIDO", fila("Motivo"))
            Assert.Equal(CInt(VariablesClases.Terminal.Id), fila("IdCaja"))
            Assert.Equal(CInt(VariablesClases.Cajero.Id), fila("IdCajero"))
            ' There is exactly one print job, and it targets the terminal's point-of-sale printer.
            Assert.Equal({VariablesClases.Terminal.ImpPtoVenta}, cajon.Paginas.Impresoras)
            ' Single requires the ticket to be exactly one page, and Entintada requires that page
            ' to have something drawn on it.
            Assert.True(Paginas.Entintada(cajon.Paginas.Imagenes.Single()))
        End Using
    End Sub
End Class
