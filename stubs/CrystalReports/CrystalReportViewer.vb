' Stand-in for CrystalDecisions.Windows.Forms.CrystalReportViewer (SAP Crystal Reports' report viewer,
' a renderer that is not to be had here). It is compiled into DrateZo.exe (see DrateZo.vbproj): a plain
' empty control with the members that src/Reporte.Designer.vb sets, so that Reporte opens.

Namespace Global.CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Public Property ActiveViewIndex As Integer
    End Class

End Namespace
