Partial Public Class FrmReporteMesaC
End Class
