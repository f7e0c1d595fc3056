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

    Private Sub ModStockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModStockToolStripMenuItem.Click
        ' The stock intake asks for the password of the Usuarios row "Stock" (a user that cannot log in).
        Password.ShowDialog()
        ' Cancel, or closing the dialog, leaves PasswordStock empty.
        If PasswordStock = "" Then Exit Sub
        Dim Da As New OleDb.OleDbDataAdapter("Select * from Usuarios where Usuario = ?", Conn)
        Da.SelectCommand.Parameters.AddWithValue("@Usuario", "Stock")
        Dim Ds As New DataSet
        Ds.Tables.Add("Tabla")
        Da.Fill(Ds.Tables("Tabla"))
        If Ds.Tables("Tabla").Rows.Count > 0 AndAlso PasswordStock = Ds.Tables("Tabla").Rows(0).Item("Contraseña").ToString Then
            ModStock.MdiParent = Me
            ModStock.Show()
        Else
            MsgBox("Error en la contraseña")
        End If
    End Sub

    Private Sub VerStockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerStockToolStripMenuItem.Click
        VerStock.MdiParent = Me
        VerStock.Show()
    End Sub

    Private Sub StockDepositoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockDepositoToolStripMenuItem.Click
        StockDeposito.MdiParent = Me
        StockDeposito.Show()
    End Sub

    Private Sub IngProductoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IngProductoToolStripMenuItem.Click
        IngProducto.MdiParent = Me
        IngProducto.Show()
    End Sub

    Private Sub ClienteLogActToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteLogActToolStripMenuItem.Click
        ' ClienteLogAct shows the customer in Cli, which the Clientes dialog sets.
        Dim Anterior = Cli
        Clientes.ShowDialog()
        If Cli <> "" Then
            ' A log already open belongs to the customer it was opened for.
            ClienteLogAct.Close()
            ClienteLogAct.MdiParent = Me
            ClienteLogAct.Show()
        Else
            ' No choice: a log still open goes on reloading its own customer's entries.
            Cli = Anterior
        End If
    End Sub

    Private Sub CajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CajaToolStripMenuItem.Click
        Caja.MdiParent = Me
        Caja.Show()
    End Sub

    Private Sub BuscarVentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuscarVentasToolStripMenuItem.Click
        BuscarVentas.MdiParent = Me
        BuscarVentas.Show()
    End Sub
End Class
