''' <summary>
''' Main window: holds the logged-in user, access level and licence, and opens the forms from its menu.
''' </summary>
Public Class MDIParent1
    Public Web As String
    Public Paralelo As Boolean

    Private Sub CajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CajaToolStripMenuItem.Click
        Caja.MdiParent = Me
        Caja.Show()
    End Sub
End Class
