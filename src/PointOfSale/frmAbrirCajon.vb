' Logs a cash drawer opening with a chosen reason and prints a one-page slip for it. On load, the
' window's system menu loses one item and the reason list is filled. Saving inserts a row into the
' AbrirCajon table through ConexionDB, then calls ImprimirTiquete, whose PrintPage handler draws
' the reason text from the combo box.
Imports System.Data.Odbc
Imports System.Math
Imports Newtonsoft.Json

Namespace PointOfSale
Public Class frmAbrirCajon

    Protected Ratio As Single = 0
    Protected CurrRow As Integer = 0

    Private Declare Function GetSystemMenu Lib "USER32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function RemoveMenu Lib "USER32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    Private Sub frmAbrirCajon_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hMenu As Integer
        hMenu = GetSystemMenu(Me.Handle.ToInt32, 0)
        ' Flag 1024 is the Win32 MF_BYPOSITION flag, so the item at position 1 of the system menu
        ' is removed.
        Dim lSuccess As Integer = RemoveMenu(hMenu, 1, 1024)
        ' Vaciar el ComboBox ' 
        cmbDetalle.Items.Clear()

        ' Agregar elementos específicos al ComboBox ' 
        With cmbDetalle
            .Items.Add("CAMBIO DE MONEDA")
            .Items.Add("FACTURA MAL COBRADA")
            .Items.Add("VUELTO MAL EMITIDO")
            .Items.Add("OTROS")
        End With

        ' Seleccionar el primer elemento
        cmbDetalle.SelectedIndex = 0
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim fecha As String = Format(System.DateTime.Now, "yyyy-MM-dd HH:mm:ss")

        ConexionDB.Conectar()
        ' The column list and the values that follow must stay in the same order, so the reason
        ' text lands in Motivo.
        ConexionDB.agregar("AbrirCajon", "Fecha,IdCaja,IdCajero,Motivo", fecha, VariablesClases.Terminal.Id, VariablesClases.Cajero.Id, cmbDetalle.Text)
        ConexionDB.Desconectar()

        ImprimirTiquete()
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    Private Sub prinTicket_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles prinTicket.PrintPage
        Dim leftMargin As Single = e.MarginBounds.Left
        Dim fontBold As New Font("Arial", 10, FontStyle.Bold)
        Dim fontNormal As New Font("Arial", 8, FontStyle.Bold)

        ' Lines are drawn at x 0 with hand-set y positions from 100 to 210, so any new line needs
        ' its own free y value.
        e.Graphics.DrawString("SUPER EJEMPLO", fontBold, Brushes.Black, 0, 100)
        e.Graphics.DrawString("=============================", fontNormal, Brushes.Black, 0, 120)
        e.Graphics.DrawString(cmbDetalle.Text, fontBold, Brushes.Black, 0, 140)
        e.Graphics.DrawString("=============================", fontNormal, Brushes.Black, 0, 160)
        e.Graphics.DrawString("ABRIR CAJON", fontNormal, Brushes.Black, 0, 170)
        e.Graphics.DrawString(" ", fontNormal, Brushes.Black, 120, 190)
        e.Graphics.DrawString(" ", fontNormal, Brushes.Black, 120, 210)
        fontBold.Dispose()
        fontNormal.Dispose()

        e.HasMorePages = False
    End Sub

    Public Sub ImprimirTiquete()
        ' Since prinTicket is declared WithEvents, assigning a new document moves the Handles
        ' binding to it, and each print still reaches prinTicket_PrintPage.
        prinTicket = New Printing.PrintDocument
        prinTicket.DocumentName = "Print of "
        prinTicket.PrinterSettings.PrinterName = VariablesClases.Terminal.ImpPtoVenta

        Ratio = 1
        CurrRow = 0
        prinTicket.Print()
    End Sub

End Class
End Namespace
