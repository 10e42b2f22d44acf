<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReporteMesaC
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
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DTPfechai As DateTimePicker
    Friend WithEvents BtnBuscar As PictureBox
End Class
