Namespace PointOfSale
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuCompraManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAjusteInventario = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbrirCajon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownloadEstimados = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportarClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportarProductos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportarProveedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompraManual, Me.mnuAjusteInventario, Me.mnuAbrirCajon, Me.mnuDownloadEstimados, Me.mnuImportarClientes, Me.mnuImportarProductos, Me.mnuImportarProveedores, Me.mnuAbout})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuCompraManual
        '
        Me.mnuCompraManual.Name = "mnuCompraManual"
        Me.mnuCompraManual.Text = "Compras"
        '
        'mnuAjusteInventario
        '
        Me.mnuAjusteInventario.Name = "mnuAjusteInventario"
        Me.mnuAjusteInventario.Text = "Ajuste de Inventario"
        '
        'mnuAbrirCajon
        '
        Me.mnuAbrirCajon.Name = "mnuAbrirCajon"
        Me.mnuAbrirCajon.Text = "Abrir Cajón"
        '
        'mnuDownloadEstimados
        '
        Me.mnuDownloadEstimados.Name = "mnuDownloadEstimados"
        Me.mnuDownloadEstimados.Text = "Descargar Estimados"
        '
        'mnuImportarClientes
        '
        Me.mnuImportarClientes.Name = "mnuImportarClientes"
        Me.mnuImportarClientes.Text = "Importar Clientes"
        '
        'mnuImportarProductos
        '
        Me.mnuImportarProductos.Name = "mnuImportarProductos"
        Me.mnuImportarProductos.Text = "Importar Productos"
        '
        'mnuImportarProveedores
        '
        Me.mnuImportarProveedores.Name = "mnuImportarProveedores"
        Me.mnuImportarProveedores.Text = "Importar Proveedores"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "Acerca de"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FACTU-ESTROCK"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCompraManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAjusteInventario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbrirCajon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDownloadEstimados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportarClientes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportarProductos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportarProveedores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
