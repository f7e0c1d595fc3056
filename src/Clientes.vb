Imports System.Data.OleDb

''' <summary>
''' Picks a customer: lists the Clientes rows, and a double-click sets the global Cli to its CodCliente.
''' Closed without a choice (Cancelar, Esc), Cli stays "".
''' </summary>
Public Class Clientes

    Private Sub Clientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cli = ""
        Dim Ds As New DataSet
        Dim da As New OleDbDataAdapter("Select CodCliente, DescCliente from Clientes order by DescCliente", Conn)
        Ds.Tables.Add("Tabla")
        da.Fill(Ds.Tables("Tabla"))
        DataGridView1.DataSource = Ds.Tables("Tabla")
        DataGridView1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex > -1 Then
            Cli = DataGridView1.Item(0, e.RowIndex).Value.ToString
            Me.Close()
        End If
    End Sub
End Class
