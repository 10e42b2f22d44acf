' Handles clicks on two form buttons; both handlers have empty bodies, so clicking does nothing.
Imports System.Data.SqlClient
Imports ClosedXML

Public Class FrmReporteMesaC
    Private Sub BtnBuscar_Click(sender As Object, e As EventArgs) Handles BtnBuscar.Click
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles BtnExportar.Click
    End Sub
End Class
