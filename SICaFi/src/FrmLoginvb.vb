''' <summary>
''' Ventana de acceso. Stand-in: the first commit has no user store (the reports reach their
''' servers with the Windows account), so this window checks no password against anything. It only
''' asks that both fields be filled, then opens the menu and hides itself.
''' </summary>
Public Class FrmLoginvb
    Private Sub BtnIngresar_Click(sender As Object, e As EventArgs) Handles BtnIngresar.Click
        If TxtUsuario.Text = "" Or TxtContrasena.Text = "" Then
            MsgBox("Capture el usuario y la contraseña", vbExclamation)
            Exit Sub
        End If
        FrmOpciones.Show()
        Me.Hide()
    End Sub
End Class
