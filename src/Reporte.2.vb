Public Class Reporte
    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub

    Private Sub Reporte_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
