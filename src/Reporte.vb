Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Drawing.Printing
Imports System.Data.OleDb

Public Class Reporte

    ''' <summary>
    ''' Both Load handlers in this form are empty, so nothing happens in code when the form or its
    ''' viewer loads.
    ''' </summary>
    Private Sub CrystalReportViewer1_Load(sender As Object, e As EventArgs) Handles CrystalReportViewer1.Load

    End Sub

    Private Sub Reporte_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
