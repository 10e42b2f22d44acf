''' <summary>
''' Tests that drive the sign-in window and the menu through their real controls, each inside EnUi
''' so it runs on its own STA thread with fresh default form instances. Sign-in is checked for the
''' empty-field warning and for opening the menu. Every menu entry is clicked, and the screen it
''' shows is checked for its title, caption and date pickers. Closing the menu is checked to leave
''' no form open. Entrar signs in first wherever the menu is needed.
''' </summary>
Public Class AccesoYMenuTests
    <Fact>
    Sub IngresarConUnCampoVacioAvisaYSeQueda()
        EnUi(Sub()
                 Dim acceso As FrmLoginvb = Forms.FrmLoginvb
                 acceso.Show()
                 acceso.TxtUsuario.Text = "ana"
                 ' With only the user filled, the click must raise a message box; Responde returns
                 ' that box's text, so NotNull means the warning appeared and was dismissed.
                 Assert.NotNull(Responde(AddressOf acceso.BtnIngresar.PerformClick))
                 ' The reverse case follows: the password is filled and the user is empty.
                 acceso.TxtUsuario.Text = ""
                 acceso.TxtContrasena.Text = "secreta"
                 Assert.NotNull(Responde(AddressOf acceso.BtnIngresar.PerformClick))
                 ' After both warnings the sign-in window must still be shown, and no menu form
                 ' may exist.
                 Assert.True(acceso.Visible)
                 Assert.False(Application.OpenForms.OfType(Of FrmOpciones).Any())
             End Sub)
    End Sub

    <Fact>
    Sub IngresarAbreElMenuYOcultaElAcceso()
        EnUi(Sub()
                 ' Entrar asserts that sign-in raised no box, then returns the menu's default
                 ' instance.
                 Dim opciones As FrmOpciones = Entrar()
                 Assert.True(opciones.Visible)
                 ' The click hides the sign-in window instead of closing it.
                 Assert.False(Forms.FrmLoginvb.Visible)
             End Sub)
    End Sub

    <Fact>
    Sub CadaEntradaDelMenuAbreSuPantalla()
        EnUi(Sub()
                 Dim opciones As FrmOpciones = Entrar()
                 Dim finanzas As String = "Reportes de Finanzas", credito As String = "Reportes de Credito", riesgos As String = "Reportes de Riesgos"
                 ' Each row holds the menu item, the expected title label, the expected window
                 ' caption, and whether both date pickers are visible.
                 For Each entrada In {
                     ({opciones.CARTERAToolStripMenuItem, "Reporte de Cartera", credito, True}),
                     ({opciones.CreditosCanceladosToolStripMenuItem, "Reporte de Creditos Cancelados", credito, False}),
                     ({opciones.SaldosPorEjecutivoToolStripMenuItem, "Reporte Saldos por Ejecutivo", credito, False}),
                     ({opciones.ColocaciónMensualToolStripMenuItem, "Reporte Colocación Mensual", credito, True}),
                     ({opciones.SaldosPorSucursalToolStripMenuItem, "Reporte Saldos por Sucursal", credito, False}),
                     ({opciones.ClientesUnicosToolStripMenuItem, "Reporte Clientes Unicos", credito, False}),
                     ({opciones.DetalleDePagosToolStripMenuItem, "Reporte Detalle de Pagos", finanzas, True}),
                     ({opciones.PagosTotalesToolStripMenuItem, "Reporte Pagos Totales", finanzas, True}),
                     ({opciones.TransferenciasToolStripMenuItem, "Reporte Transferencias", finanzas, True}),
                     ({opciones.ClientesTOPToolStripMenuItem, "Reporte Clientes TOP", riesgos, False}),
                     ({opciones.DetalleTransaccionesToolStripMenuItem, "Reporte Detalle de Transacciones", riesgos, True}),
                     ({opciones.DetallePorCuentasToolStripMenuItem, "Reporte Detalle por Cuentas", riesgos, False}),
                     ({opciones.FichaDeProductoToolStripMenuItem, "Reporte Ficha de Productos", riesgos, False}),
                     ({opciones.PermisosPorPerfilToolStripMenuItem, "Reporte Permisos por Perfil", riesgos, False}),
                     ({opciones.ProximasAmortizacionesToolStripMenuItem, "Reporte Amortizaciones por Vencimiento", riesgos, False})}
                     CType(entrada(0), ToolStripMenuItem).PerformClick()
                     ' Entries whose caption is the finance one open FrmReporteCON, and all others
                     ' open FrmReporteCRED.
                     Dim pantalla As Form = If(entrada(2) = finanzas, CType(Forms.FrmReporteCON, Form), Forms.FrmReporteCRED)
                     Assert.True(pantalla.Visible)
                     ' Controls("LblTitulo") looks only at direct children, while the pickers are
                     ' searched through nested containers with Find(..., True).
                     Assert.Equal(entrada(1), pantalla.Controls("LblTitulo").Text)
                     Assert.Equal(entrada(2), pantalla.Text)
                     Assert.Equal(entrada(3), pantalla.Controls.Find("DTPfechai", True)(0).Visible)
                     Assert.Equal(entrada(3), pantalla.Controls.Find("DTPfechafin", True)(0).Visible)
                     ' Closing disposes the screen, so the next Forms access builds a fresh
                     ' instance for the next entry.
                     pantalla.Close()
                 Next
             End Sub)
    End Sub

    <Fact>
    Sub CerrarElMenuCierraElAcceso()
        EnUi(Sub()
                 Entrar().Close()
                 ' Only the menu is closed here, yet the hidden sign-in window must be gone too.
                 Assert.Empty(Application.OpenForms)
             End Sub)
    End Sub
End Class
