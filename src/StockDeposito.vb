' Lets the user browse the depot products in ProductosDeposito, filter them, and view one
' product's stock details. Llenar runs a query on the Conn connection and binds the result to
' DataGridView1, both on load and on each change of the search box. A product picked by barcode
' (Enter in TextBox1) or by double-clicking a grid row reaches Ingresar by its IdProducto.
' Ingresar then fills DataGridView2 with label/value rows, reading the depot quantity from
' ProductosDeposito and the stock quantity from Productos.
Imports System.Data.OleDb

Public Class StockDeposito
    Private Sub StockDeposito_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' LIKE '%' matches every non-null idproducto, so the grid starts with the full list.
        Llenar("Select IdProducto,Descripcion from ProductosDeposito where idproducto like '%'")
    End Sub

    Public Sub Llenar(SQLString As String)
        ' An empty array adds no parameters, so the SQL must contain no ? placeholders.
        Llenar(SQLString, New String() {})
    End Sub

    Private Sub Llenar(SQLString As String, Valores As String())
        Dim DSet As New DataSet
        Dim DAdapter As New OleDbDataAdapter(SQLString, Conn)

        ' OleDb binds ? placeholders by position, not name, so values must come in the same order
        ' as the placeholders.
        For Each Valor As String In Valores
            DAdapter.SelectCommand.Parameters.AddWithValue("?", Valor)
        Next
        DSet.Tables.Add("Tabla")
        DAdapter.Fill(DSet.Tables("Tabla"))
        DataGridView1.DataSource = DSet.Tables("Tabla")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        ' Both placeholders get the same pattern, so typing "ab" matches rows whose id or
        ' description contains "ab".
        Llenar("Select IdProducto,Descripcion from ProductosDeposito where idproducto like ? or descripcion like ?", New String() {"%" & TextBox2.Text & "%", "%" & TextBox2.Text & "%"})
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Chr(13) is Enter, as sent by typing or a barcode scanner.
        If e.KeyChar = Chr(13) Then
            Dim DSet As New DataSet
            Dim DAdapter As New OleDbDataAdapter("Select Idproducto from ProductosDeposito where codigobarras like ?", Conn)
            DAdapter.SelectCommand.Parameters.AddWithValue("?", TextBox1.Text)

            DSet.Tables.Add("Tabla")
            DAdapter.Fill(DSet.Tables("Tabla"))
            If DSet.Tables("Tabla").Rows.Count > 0 Then
                ' Only the first matching row is shown.
                Ingresar(DSet.Tables("Tabla").Rows(0)("IdProducto").ToString)
            Else
                MsgBox("No se encuentra el Código de Barras ingresado", , "Error")
                DataGridView2.Rows.Clear()
                TextBox1.Select()
            End If
            ' Cleared in both branches so the next scan starts from an empty box.
            TextBox1.Text = ""
        End If
    End Sub

    Sub Ingresar(ByVal Dat As String)
        Dim DSet As New DataSet
        Dim DAdapter As New OleDbDataAdapter("Select * from ProductosDeposito where idproducto like ?", Conn)
        DAdapter.SelectCommand.Parameters.AddWithValue("?", Dat)

        DSet.Tables.Add("Tabla")
        DAdapter.Fill(DSet.Tables("Tabla"))
        ' Clearing first keeps only one product's details shown; each Rows.Add appends, so
        ' Rows.Count - 1 is the new row, with its label in column 0 and its value in column 1.
        DataGridView2.Rows.Clear()
        DataGridView2.Rows.Add()
        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "IdProducto"
        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = DSet.Tables("Tabla").Rows(0)("IdProducto").ToString
        DataGridView2.Rows.Add()
        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Descripción"
        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = DSet.Tables("Tabla").Rows(0)("Descripcion").ToString
        DataGridView2.Rows.Add()
        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Cantidad en Depósito"
        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = DSet.Tables("Tabla").Rows(0)("CantStock").ToString

        Dim DSet1 As New DataSet
        ' Same product id, looked up in Productos for its own CantStock.
        Dim DAdapter1 As New OleDbDataAdapter("Select * from Productos where idproducto like ?", Conn)
        DAdapter1.SelectCommand.Parameters.AddWithValue("?", Dat)

        DSet1.Tables.Add("Tabla")
        DAdapter1.Fill(DSet1.Tables("Tabla"))
        DataGridView2.Rows.Add()
        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Cantidad en Stock"
        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = DSet1.Tables("Tabla").Rows(0)("CantStock").ToString
        DataGridView2.AutoResizeColumns()
        TextBox1.Select()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' RowIndex -1 is the header row; column 0 holds IdProducto from Llenar's query.
        If e.RowIndex > -1 Then
            Ingresar(DataGridView1.Item(0, e.RowIndex).Value.ToString)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
