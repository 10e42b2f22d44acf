<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReporteCRED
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReporteCRED))
		Me.LblQReport = New System.Windows.Forms.Label()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.DGVinfoCAJA = New System.Windows.Forms.DataGridView()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.DGVinfoBANCO = New System.Windows.Forms.DataGridView()
		Me.LblTitulo = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.BtnBuscar = New System.Windows.Forms.Button()
		Me.BtnExportar = New System.Windows.Forms.PictureBox()
		Me.DTPfechafin = New System.Windows.Forms.DateTimePicker()
		Me.lblFFinal = New System.Windows.Forms.Label()
		Me.lblFInicial = New System.Windows.Forms.Label()
		Me.DTPfechai = New System.Windows.Forms.DateTimePicker()
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		CType(Me.DGVinfoCAJA, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage2.SuspendLayout()
		CType(Me.DGVinfoBANCO, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		CType(Me.BtnExportar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'LblQReport
		'
		Me.LblQReport.AutoSize = True
		Me.LblQReport.ForeColor = System.Drawing.SystemColors.ControlDarkDark
		Me.LblQReport.Location = New System.Drawing.Point(32, 11)
		Me.LblQReport.Name = "LblQReport"
		Me.LblQReport.Size = New System.Drawing.Size(10, 15)
		Me.LblQReport.TabIndex = 9
		Me.LblQReport.Text = "."
		Me.LblQReport.Visible = False
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Location = New System.Drawing.Point(0, 132)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(783, 423)
		Me.TabControl1.TabIndex = 8
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.DGVinfoCAJA)
		Me.TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(775, 395)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Información CAJA"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'DGVinfoCAJA
		'
		Me.DGVinfoCAJA.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
		Me.DGVinfoCAJA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DGVinfoCAJA.Location = New System.Drawing.Point(0, 0)
		Me.DGVinfoCAJA.Name = "DGVinfoCAJA"
		Me.DGVinfoCAJA.RowTemplate.Height = 25
		Me.DGVinfoCAJA.Size = New System.Drawing.Size(775, 395)
		Me.DGVinfoCAJA.TabIndex = 3
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.DGVinfoBANCO)
		Me.TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(775, 395)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Información BANCO"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'DGVinfoBANCO
		'
		Me.DGVinfoBANCO.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
		Me.DGVinfoBANCO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DGVinfoBANCO.Location = New System.Drawing.Point(0, 0)
		Me.DGVinfoBANCO.Name = "DGVinfoBANCO"
		Me.DGVinfoBANCO.RowTemplate.Height = 25
		Me.DGVinfoBANCO.Size = New System.Drawing.Size(775, 395)
		Me.DGVinfoBANCO.TabIndex = 4
		'
		'LblTitulo
		'
		Me.LblTitulo.AutoSize = True
		Me.LblTitulo.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
		Me.LblTitulo.Location = New System.Drawing.Point(292, 3)
		Me.LblTitulo.Name = "LblTitulo"
		Me.LblTitulo.Size = New System.Drawing.Size(36, 26)
		Me.LblTitulo.TabIndex = 7
		Me.LblTitulo.Text = ". . ."
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.GroupBox1.Controls.Add(Me.BtnBuscar)
		Me.GroupBox1.Controls.Add(Me.BtnExportar)
		Me.GroupBox1.Controls.Add(Me.DTPfechafin)
		Me.GroupBox1.Controls.Add(Me.lblFFinal)
		Me.GroupBox1.Controls.Add(Me.lblFInicial)
		Me.GroupBox1.Controls.Add(Me.DTPfechai)
		Me.GroupBox1.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
		Me.GroupBox1.Location = New System.Drawing.Point(11, 31)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(760, 97)
		Me.GroupBox1.TabIndex = 6
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Parámetros"
		'
		'BtnBuscar
		'
		Me.BtnBuscar.Location = New System.Drawing.Point(520, 43)
		Me.BtnBuscar.Name = "BtnBuscar"
		Me.BtnBuscar.Size = New System.Drawing.Size(75, 23)
		Me.BtnBuscar.TabIndex = 7
		Me.BtnBuscar.Text = "Consultar"
		Me.BtnBuscar.UseVisualStyleBackColor = True
		'
		'BtnExportar
		'
		Me.BtnExportar.Image = CType(resources.GetObject("BtnExportar.Image"), System.Drawing.Image)
		Me.BtnExportar.Location = New System.Drawing.Point(637, 23)
		Me.BtnExportar.Name = "BtnExportar"
		Me.BtnExportar.Size = New System.Drawing.Size(46, 59)
		Me.BtnExportar.TabIndex = 6
		Me.BtnExportar.TabStop = False
		'
		'DTPfechafin
		'
		Me.DTPfechafin.Location = New System.Drawing.Point(270, 52)
		Me.DTPfechafin.Name = "DTPfechafin"
		Me.DTPfechafin.Size = New System.Drawing.Size(229, 24)
		Me.DTPfechafin.TabIndex = 5
		'
		'lblFFinal
		'
		Me.lblFFinal.AutoSize = True
		Me.lblFFinal.Location = New System.Drawing.Point(286, 32)
		Me.lblFFinal.Name = "lblFFinal"
		Me.lblFFinal.Size = New System.Drawing.Size(70, 17)
		Me.lblFFinal.TabIndex = 4
		Me.lblFFinal.Text = "Fecha Final"
		'
		'lblFInicial
		'
		Me.lblFInicial.AutoSize = True
		Me.lblFInicial.Location = New System.Drawing.Point(34, 32)
		Me.lblFInicial.Name = "lblFInicial"
		Me.lblFInicial.Size = New System.Drawing.Size(76, 17)
		Me.lblFInicial.TabIndex = 3
		Me.lblFInicial.Text = "Fecha Inicio"
		'
		'DTPfechai
		'
		Me.DTPfechai.Location = New System.Drawing.Point(18, 52)
		Me.DTPfechai.Name = "DTPfechai"
		Me.DTPfechai.Size = New System.Drawing.Size(229, 24)
		Me.DTPfechai.TabIndex = 2
		'
		'FrmReporteCRED
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.ClientSize = New System.Drawing.Size(784, 561)
		Me.Controls.Add(Me.LblQReport)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.LblTitulo)
		Me.Controls.Add(Me.GroupBox1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FrmReporteCRED"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "FrmReporteCRED"
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		CType(Me.DGVinfoCAJA, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage2.ResumeLayout(False)
		CType(Me.DGVinfoBANCO, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		CType(Me.BtnExportar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

    Friend WithEvents LblQReport As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents DGVinfoCAJA As DataGridView
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents DGVinfoBANCO As DataGridView
    Friend WithEvents LblTitulo As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BtnExportar As PictureBox
    Friend WithEvents DTPfechafin As DateTimePicker
    Friend WithEvents lblFFinal As Label
    Friend WithEvents lblFInicial As Label
    Friend WithEvents DTPfechai As DateTimePicker
    Friend WithEvents BtnBuscar As Button
End Class
