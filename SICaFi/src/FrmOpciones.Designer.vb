<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOpciones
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOpciones))
        Me.Menu = New System.Windows.Forms.MenuStrip()
        Me.RIESGOSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesTOPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalleTransaccionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetallePorCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FichaDeProductoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PermisosPorPerfilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProximasAmortizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CRÉDITOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CARTERAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditosCanceladosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaldosPorEjecutivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColocaciónMensualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaldosPorSucursalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesUnicosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FINANZASToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalleDePagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosTotalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransferenciasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Menu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Menu
        '
        Me.Menu.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Menu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CRÉDITOToolStripMenuItem, Me.FINANZASToolStripMenuItem, Me.RIESGOSToolStripMenuItem})
        Me.Menu.Location = New System.Drawing.Point(0, 0)
        Me.Menu.Name = "Menu"
        Me.Menu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.Menu.Size = New System.Drawing.Size(590, 25)
        Me.Menu.TabIndex = 0
        Me.Menu.Text = "MenuStrip1"
        '
        'RIESGOSToolStripMenuItem
        '
        Me.RIESGOSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientesTOPToolStripMenuItem, Me.DetalleTransaccionesToolStripMenuItem, Me.DetallePorCuentasToolStripMenuItem, Me.FichaDeProductoToolStripMenuItem, Me.PermisosPorPerfilToolStripMenuItem, Me.ProximasAmortizacionesToolStripMenuItem})
        Me.RIESGOSToolStripMenuItem.Name = "RIESGOSToolStripMenuItem"
        Me.RIESGOSToolStripMenuItem.Size = New System.Drawing.Size(72, 21)
        Me.RIESGOSToolStripMenuItem.Text = "RIESGOS"
        '
        'ClientesTOPToolStripMenuItem
        '
        Me.ClientesTOPToolStripMenuItem.Name = "ClientesTOPToolStripMenuItem"
        Me.ClientesTOPToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ClientesTOPToolStripMenuItem.Text = "Clientes TOP"
        '
        'DetalleTransaccionesToolStripMenuItem
        '
        Me.DetalleTransaccionesToolStripMenuItem.Name = "DetalleTransaccionesToolStripMenuItem"
        Me.DetalleTransaccionesToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DetalleTransaccionesToolStripMenuItem.Text = "Detalle Transacciones"
        '
        'DetallePorCuentasToolStripMenuItem
        '
        Me.DetallePorCuentasToolStripMenuItem.Name = "DetallePorCuentasToolStripMenuItem"
        Me.DetallePorCuentasToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DetallePorCuentasToolStripMenuItem.Text = "Detalle por Cuentas"
        '
        'FichaDeProductoToolStripMenuItem
        '
        Me.FichaDeProductoToolStripMenuItem.Name = "FichaDeProductoToolStripMenuItem"
        Me.FichaDeProductoToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.FichaDeProductoToolStripMenuItem.Text = "Ficha de Productos"
        '
        'PermisosPorPerfilToolStripMenuItem
        '
        Me.PermisosPorPerfilToolStripMenuItem.Name = "PermisosPorPerfilToolStripMenuItem"
        Me.PermisosPorPerfilToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.PermisosPorPerfilToolStripMenuItem.Text = "Permisos por Perfil"
        '
        'ProximasAmortizacionesToolStripMenuItem
        '
        Me.ProximasAmortizacionesToolStripMenuItem.Name = "ProximasAmortizacionesToolStripMenuItem"
        Me.ProximasAmortizacionesToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ProximasAmortizacionesToolStripMenuItem.Text = "Proximas Vencimientos"
        '
        'CRÉDITOToolStripMenuItem
        '
        Me.CRÉDITOToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CARTERAToolStripMenuItem, Me.CreditosCanceladosToolStripMenuItem, Me.SaldosPorEjecutivoToolStripMenuItem, Me.ColocaciónMensualToolStripMenuItem, Me.SaldosPorSucursalToolStripMenuItem, Me.ClientesUnicosToolStripMenuItem})
        Me.CRÉDITOToolStripMenuItem.Name = "CRÉDITOToolStripMenuItem"
        Me.CRÉDITOToolStripMenuItem.Size = New System.Drawing.Size(72, 21)
        Me.CRÉDITOToolStripMenuItem.Text = "CRÉDITO"
        '
        'CARTERAToolStripMenuItem
        '
        Me.CARTERAToolStripMenuItem.Name = "CARTERAToolStripMenuItem"
        Me.CARTERAToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CARTERAToolStripMenuItem.Text = "Cartera"
        '
        'CreditosCanceladosToolStripMenuItem
        '
        Me.CreditosCanceladosToolStripMenuItem.Name = "CreditosCanceladosToolStripMenuItem"
        Me.CreditosCanceladosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CreditosCanceladosToolStripMenuItem.Text = "Creditos Cancelados"
        '
        'SaldosPorEjecutivoToolStripMenuItem
        '
        Me.SaldosPorEjecutivoToolStripMenuItem.Name = "SaldosPorEjecutivoToolStripMenuItem"
        Me.SaldosPorEjecutivoToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.SaldosPorEjecutivoToolStripMenuItem.Text = "Saldos por Ejecutivo"
        '
        'ColocaciónMensualToolStripMenuItem
        '
        Me.ColocaciónMensualToolStripMenuItem.Name = "ColocaciónMensualToolStripMenuItem"
        Me.ColocaciónMensualToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ColocaciónMensualToolStripMenuItem.Text = "Colocación Mensual"
        '
        'SaldosPorSucursalToolStripMenuItem
        '
        Me.SaldosPorSucursalToolStripMenuItem.Name = "SaldosPorSucursalToolStripMenuItem"
        Me.SaldosPorSucursalToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.SaldosPorSucursalToolStripMenuItem.Text = "Saldos por Sucursal"
        '
        'ClientesUnicosToolStripMenuItem
        '
        Me.ClientesUnicosToolStripMenuItem.Name = "ClientesUnicosToolStripMenuItem"
        Me.ClientesUnicosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ClientesUnicosToolStripMenuItem.Text = "Clientes Unicos"
        '
        'FINANZASToolStripMenuItem
        '
        Me.FINANZASToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetalleDePagosToolStripMenuItem, Me.PagosTotalesToolStripMenuItem, Me.TransferenciasToolStripMenuItem})
        Me.FINANZASToolStripMenuItem.Name = "FINANZASToolStripMenuItem"
        Me.FINANZASToolStripMenuItem.Size = New System.Drawing.Size(84, 21)
        Me.FINANZASToolStripMenuItem.Text = "FINANZAS"
        '
        'DetalleDePagosToolStripMenuItem
        '
        Me.DetalleDePagosToolStripMenuItem.Name = "DetalleDePagosToolStripMenuItem"
        Me.DetalleDePagosToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.DetalleDePagosToolStripMenuItem.Text = "Detalle de Pagos"
        '
        'PagosTotalesToolStripMenuItem
        '
        Me.PagosTotalesToolStripMenuItem.Name = "PagosTotalesToolStripMenuItem"
        Me.PagosTotalesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PagosTotalesToolStripMenuItem.Text = "Pagos Totales"
        '
        'TransferenciasToolStripMenuItem
        '
        Me.TransferenciasToolStripMenuItem.Name = "TransferenciasToolStripMenuItem"
        Me.TransferenciasToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.TransferenciasToolStripMenuItem.Text = "Transferencias"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(590, 302)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'FrmOpciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(590, 325)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Menu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menu
        Me.MaximizeBox = False
        Me.Name = "FrmOpciones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sistema de Información LC"
        Me.Menu.ResumeLayout(False)
        Me.Menu.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Menu As MenuStrip
    Friend WithEvents RIESGOSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CRÉDITOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CARTERAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FINANZASToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DetalleDePagosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PagosTotalesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClientesTOPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreditosCanceladosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents SaldosPorEjecutivoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ColocaciónMensualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaldosPorSucursalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DetalleTransaccionesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DetallePorCuentasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FichaDeProductoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PermisosPorPerfilToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClientesUnicosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TransferenciasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProximasAmortizacionesToolStripMenuItem As ToolStripMenuItem
End Class
