''' <summary>
''' Menu form that routes each report menu item to one of two report windows. Payment and transfer
''' items go to FrmReporteCON, and every other report item goes to FrmReporteCRED. Each handler
''' passes a display title and a short report key by writing them into that form's LblTitulo and
''' LblQReport labels, and only then shows the form. The two class fields are shared scratch values
''' that every click overwrites. Closing this menu also closes FrmLoginvb.
''' </summary>
Public Class FrmOpciones
    ''' <summary>
    ''' Class-level Dim makes these private fields. They keep only the last title and key chosen,
    ''' and nothing in this form reads them back after the labels are set.
    ''' </summary>
    Dim TituloForm, QReport As String
    ''' <summary>
    ''' Each key string, such as "DetalleP" here, must match the key the target report form looks
    ''' for, so renaming one means changing both places.
    ''' </summary>
    Private Sub DetalleDePagosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalleDePagosToolStripMenuItem.Click
        TituloForm = "Reporte Detalle de Pagos"
        FrmReporteCON.LblTitulo.Text = TituloForm
        QReport = "DetalleP"
        FrmReporteCON.LblQReport.Text = QReport
        ' Show comes after both labels are written, so the window appears with the new title and
        ' key. If the default instance is already open, Show keeps that same window and its labels
        ' just change to this report.
        FrmReporteCON.Show()
    End Sub

    ''' <summary>
    ''' Same steps as the payments detail handler, but with key "TotalP".
    ''' </summary>
    Private Sub PagosTotalesToolStripMenuItem_click(sender As Object, e As EventArgs) Handles PagosTotalesToolStripMenuItem.Click
        TituloForm = "Reporte Pagos Totales"
        FrmReporteCON.LblTitulo.Text = TituloForm
        QReport = "TotalP"
        FrmReporteCON.LblQReport.Text = QReport
        FrmReporteCON.Show()
    End Sub

    ''' <summary>
    ''' This is the last handler sent to FrmReporteCON. The handlers below use FrmReporteCRED's
    ''' labels instead.
    ''' </summary>
    Private Sub TransferenciasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransferenciasToolStripMenuItem.Click
        TituloForm = "Reporte Transferencias"
        FrmReporteCON.LblTitulo.Text = TituloForm
        QReport = "Transferencias"
        FrmReporteCON.LblQReport.Text = QReport
        FrmReporteCON.Show()
    End Sub

    ''' <summary>
    ''' From here on, every handler targets FrmReporteCRED. Its title and key differ per item, for
    ''' example "Reporte de Cartera" with "DetCartera".
    ''' </summary>
    Private Sub CARTERAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CARTERAToolStripMenuItem.Click
        TituloForm = "Reporte de Cartera"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetCartera"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub CreditosCanceladosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditosCanceladosToolStripMenuItem.Click
        TituloForm = "Reporte de Creditos Cancelados"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "CredCancelados"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub SaldosPorEjecutivoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaldosPorEjecutivoToolStripMenuItem.Click
        TituloForm = "Reporte Saldos por Ejecutivo"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "SaldosEjecutivo"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    ''' <summary>
    ''' The key strings do not follow the menu names, as "ColocaMes" shows here, so each key must be
    ''' copied exactly.
    ''' </summary>
    Private Sub ColocaciónMensualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColocaciónMensualToolStripMenuItem.Click
        TituloForm = "Reporte Colocación Mensual"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "ColocaMes"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub SaldosPorSucursalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaldosPorSucursalToolStripMenuItem.Click
        TituloForm = "Reporte Saldos por Sucursal"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "SaldoSuc"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub ClientesUnicosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClientesUnicosToolStripMenuItem.Click
        TituloForm = "Reporte Clientes Unicos"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "Ctesunicos"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub ClientesTOPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClientesTOPToolStripMenuItem.Click
        TituloForm = "Reporte Clientes TOP"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "CtesTOP"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub DetalleTransaccionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalleTransaccionesToolStripMenuItem.Click
        TituloForm = "Reporte Detalle de Transacciones"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetTransac"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub DetallePorCuentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetallePorCuentasToolStripMenuItem.Click
        TituloForm = "Reporte Detalle por Cuentas"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetCuentas"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub FichaDeProductoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FichaDeProductoToolStripMenuItem.Click
        TituloForm = "Reporte Ficha de Productos"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetFProducto"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    Private Sub PermisosPorPerfilToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PermisosPorPerfilToolStripMenuItem.Click
        TituloForm = "Reporte Permisos por Perfil"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetPPerfil"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    ''' <summary>
    ''' The title shown ("Amortizaciones por Vencimiento") differs from the menu item's name. Only
    ''' the key "DetAVencimiento" selects the report.
    ''' </summary>
    Private Sub ProximasAmortizacionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProximasAmortizacionesToolStripMenuItem.Click
        TituloForm = "Reporte Amortizaciones por Vencimiento"
        FrmReporteCRED.LblTitulo.Text = TituloForm
        QReport = "DetAVencimiento"
        FrmReporteCRED.LblQReport.Text = QReport
        FrmReporteCRED.Show()
    End Sub

    ''' <summary>
    ''' Runs after this form has closed. It takes the login form down with it, so closing the menu
    ''' does not leave the login window behind.
    ''' </summary>
    Private Sub FrmOpciones_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        FrmLoginvb.Close()
        Me.Close()
    End Sub
End Class
