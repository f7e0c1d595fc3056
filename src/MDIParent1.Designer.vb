<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.CajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Usuario = New System.Windows.Forms.ToolStripStatusLabel()
        Me.NivelAcceso = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Licencia = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MySqlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoogleDriveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReporteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CierreZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaDebitoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModStockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerStockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockDepositoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IngProductoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteLogActToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuscarVentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SistemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VentasToolStripMenuItem, Me.StockToolStripMenuItem, Me.ClientesToolStripMenuItem, Me.SistemaToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip.TabIndex = 5
        '
        'VentasToolStripMenuItem
        '
        Me.VentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CajaToolStripMenuItem, Me.BuscarVentasToolStripMenuItem, Me.CierreZToolStripMenuItem, Me.NotaDebitoToolStripMenuItem})
        Me.VentasToolStripMenuItem.Name = "VentasToolStripMenuItem"
        Me.VentasToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.VentasToolStripMenuItem.Text = "Ventas"
        '
        'StockToolStripMenuItem
        '
        Me.StockToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModStockToolStripMenuItem, Me.VerStockToolStripMenuItem, Me.StockDepositoToolStripMenuItem, Me.IngProductoToolStripMenuItem})
        Me.StockToolStripMenuItem.Name = "StockToolStripMenuItem"
        Me.StockToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.StockToolStripMenuItem.Text = "Stock"
        '
        'ClientesToolStripMenuItem
        '
        Me.ClientesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClienteLogActToolStripMenuItem})
        Me.ClientesToolStripMenuItem.Name = "ClientesToolStripMenuItem"
        Me.ClientesToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
        Me.ClientesToolStripMenuItem.Text = "Clientes"
        '
        'SistemaToolStripMenuItem
        '
        Me.SistemaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MySqlToolStripMenuItem, Me.GoogleDriveToolStripMenuItem, Me.ReporteToolStripMenuItem})
        Me.SistemaToolStripMenuItem.Name = "SistemaToolStripMenuItem"
        Me.SistemaToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.SistemaToolStripMenuItem.Text = "Sistema"
        '
        'MySqlToolStripMenuItem
        '
        Me.MySqlToolStripMenuItem.Name = "MySqlToolStripMenuItem"
        Me.MySqlToolStripMenuItem.Size = New System.Drawing.Size(84, 20)
        Me.MySqlToolStripMenuItem.Text = "MySql Datos"
        '
        'GoogleDriveToolStripMenuItem
        '
        Me.GoogleDriveToolStripMenuItem.Name = "GoogleDriveToolStripMenuItem"
        Me.GoogleDriveToolStripMenuItem.Size = New System.Drawing.Size(107, 20)
        Me.GoogleDriveToolStripMenuItem.Text = "Generar BackUp"
        '
        'ReporteToolStripMenuItem
        '
        Me.ReporteToolStripMenuItem.Name = "ReporteToolStripMenuItem"
        Me.ReporteToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ReporteToolStripMenuItem.Text = "Reporte"
        'CierreZToolStripMenuItem
        '
        Me.CierreZToolStripMenuItem.Name = "CierreZToolStripMenuItem"
        Me.CierreZToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.CierreZToolStripMenuItem.Text = "Cierre Z"
        '
        'NotaDebitoToolStripMenuItem
        '
        Me.NotaDebitoToolStripMenuItem.Name = "NotaDebitoToolStripMenuItem"
        Me.NotaDebitoToolStripMenuItem.Size = New System.Drawing.Size(104, 20)
        Me.NotaDebitoToolStripMenuItem.Text = "Nota de Débito"
        'ModStockToolStripMenuItem
        '
        Me.ModStockToolStripMenuItem.Name = "ModStockToolStripMenuItem"
        Me.ModStockToolStripMenuItem.Size = New System.Drawing.Size(117, 20)
        Me.ModStockToolStripMenuItem.Text = "Modificar Stock"
        '
        'VerStockToolStripMenuItem
        '
        Me.VerStockToolStripMenuItem.Name = "VerStockToolStripMenuItem"
        Me.VerStockToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.VerStockToolStripMenuItem.Text = "Ver Stock"
        '
        'StockDepositoToolStripMenuItem
        '
        Me.StockDepositoToolStripMenuItem.Name = "StockDepositoToolStripMenuItem"
        Me.StockDepositoToolStripMenuItem.Size = New System.Drawing.Size(110, 20)
        Me.StockDepositoToolStripMenuItem.Text = "Stock Deposito"
        '
        'IngProductoToolStripMenuItem
        '
        Me.IngProductoToolStripMenuItem.Name = "IngProductoToolStripMenuItem"
        Me.IngProductoToolStripMenuItem.Size = New System.Drawing.Size(166, 20)
        Me.IngProductoToolStripMenuItem.Text = "Ingreso Nuevo Producto"
        '
        'ClienteLogActToolStripMenuItem
        '
        Me.ClienteLogActToolStripMenuItem.Name = "ClienteLogActToolStripMenuItem"
        Me.ClienteLogActToolStripMenuItem.Size = New System.Drawing.Size(89, 20)
        Me.ClienteLogActToolStripMenuItem.Text = "Cliente Log"
        '
        'CajaToolStripMenuItem
        '
        Me.CajaToolStripMenuItem.Name = "CajaToolStripMenuItem"
        Me.CajaToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.CajaToolStripMenuItem.Text = "Caja Diaria"
        '
        'BuscarVentasToolStripMenuItem
        '
        Me.BuscarVentasToolStripMenuItem.Name = "BuscarVentasToolStripMenuItem"
        Me.BuscarVentasToolStripMenuItem.Size = New System.Drawing.Size(95, 20)
        Me.BuscarVentasToolStripMenuItem.Text = "Buscar Ventas"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.Usuario, Me.NivelAcceso, Me.Licencia})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 746)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1024, 22)
        Me.StatusStrip.TabIndex = 7
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(50, 17)
        Me.ToolStripStatusLabel1.Text = "Usuario:"
        '
        'Usuario
        '
        Me.Usuario.Name = "Usuario"
        Me.Usuario.Size = New System.Drawing.Size(121, 17)
        Me.Usuario.Text = "ToolStripStatusLabel2"
        '
        'NivelAcceso
        '
        Me.NivelAcceso.Name = "NivelAcceso"
        Me.NivelAcceso.Size = New System.Drawing.Size(0, 17)
        '
        'Licencia
        '
        Me.Licencia.Name = "Licencia"
        Me.Licencia.Size = New System.Drawing.Size(0, 17)
        '
        'MDIParent1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent1"
        Me.Text = "DrateZo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Usuario As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NivelAcceso As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Licencia As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MySqlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleDriveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReporteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CierreZToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotaDebitoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModStockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerStockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockDepositoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IngProductoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteLogActToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CajaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuscarVentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SistemaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
