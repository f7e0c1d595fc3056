''' <summary>
''' Main window: holds the logged-in user, access level and licence, and opens the forms from its menu.
''' </summary>
Public Class MDIParent1
    Public Web As String
    Public Paralelo As Boolean

    Private Sub NotaDebitoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotaDebitoToolStripMenuItem.Click
        NotaDebito.MdiParent = Me
        NotaDebito.Show()
    End Sub

End Class
