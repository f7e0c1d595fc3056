''' <summary>
''' Main window: holds the logged-in user, access level and licence, and opens the forms from its menu.
''' </summary>
Public Class MDIParent1
    Public Web As String
    Public Paralelo As Boolean

    Private Sub MySqlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MySqlToolStripMenuItem.Click
        MySql.MdiParent = Me
        MySql.Show()
    End Sub

    Private Sub GoogleDriveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GoogleDriveToolStripMenuItem.Click
        GoogleDrive.MdiParent = Me
        GoogleDrive.Show()
    End Sub

    Private Sub ReporteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReporteToolStripMenuItem.Click
        Reporte.MdiParent = Me
        Reporte.Show()
    End Sub

    Private Sub CierreZToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CierreZToolStripMenuItem.Click
        CierreZ.Show()
    End Sub

    Private Sub NotaDebitoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotaDebitoToolStripMenuItem.Click
        NotaDebito.MdiParent = Me
        NotaDebito.Show()
    End Sub

End Class
