''' <summary>Reporte: the report window, with its viewer.</summary>
Public Class ReporteTests

    <Fact>
    Public Sub Reporte_AbreDesdeElMenuConElVisorOcupandoLaVentana()
        Ui.Ejecutar(Sub()
                        Base.Preparar()
                        Dim Principal = Global.DrateZo.My.MyProject.Forms.MDIParent1
                        Principal.Usuario.Text = "ana"
                        Principal.NivelAcceso.Text = "1"
                        Principal.Show()
                        Principal.ReporteToolStripMenuItem.PerformClick()
                        Dim F = Global.DrateZo.My.MyProject.Forms.Reporte
                        Assert.True(F.Visible)
                        ' The report window opens as an MDI child of the main window.
                        Assert.Same(Principal, F.MdiParent)
                        Assert.True(F.CrystalReportViewer1.Visible)
                        ' The viewer's size equals the window's client area, so it fills the
                        ' window with no margin.
                        Assert.Equal(F.ClientSize, F.CrystalReportViewer1.Size)
                    End Sub)
    End Sub
End Class
