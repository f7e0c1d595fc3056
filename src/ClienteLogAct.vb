' Shows and extends one client's activity log. On load it looks up the client code held in Cli,
' shows its description and fills the grid through Llenar with that client's ClientesLog rows
' ordered by Id. Adding a note inserts a row stamped with the current date and time, then refills
' the grid the same way. The grid's current contents can be exported to an .xlsx workbook with
' ClosedXML.
Imports ClosedXML.Excel
Imports System.Data.OleDb
Public Class ClienteLogAct

    Private Sub ClienteLogAct_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Ds As New DataSet
        ' Single quotes in Cli are doubled so they stay inside the SQL literal; with no wildcard
        ' in the pattern, LIKE matches the code as written.
        Dim da As New OleDbDataAdapter("Select * from Clientes where codcliente like '" & Cli.Replace("'", "''") & "'", Conn)
        Ds.Tables.Add("Tabla")
        da.Fill(Ds.Tables("Tabla"))
        If Ds.Tables("Tabla").Rows.Count > 0 Then
            CodCliente.Text = Cli
            Descripcion.Text = (Ds.Tables("Tabla").Rows(0).Item("DescCliente").ToString)
        Else
            MsgBox("No se encontro el cliente", MsgBoxStyle.OkOnly, "Error")
            ' Close does not leave the Sub, so the Llenar call below still runs.
            Me.Close()
        End If
        Llenar("Select * From ClientesLog where codcliente = '" & Cli.Replace("'", "''") & "' order by Id")
    End Sub
    Sub Llenar(SQLString As String)
        Dim Ds As New DataSet
        Dim da As New OleDbDataAdapter(SQLString, Conn)
        Ds.Tables.Add("Tabla")
        da.Fill(Ds.Tables("Tabla"))
        DataGridView1.DataSource = Ds.Tables("Tabla")
        If Ds.Tables("Tabla").Rows.Count > 0 Then
            ' Index 4 means the query must return at least five columns; that column takes the
            ' leftover width.
            DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            DataGridView1.AutoResizeColumns()

            ' Rows are ordered by Id, so this selects the last-loaded entry and scrolls to it.
            DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0)

        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    Private Sub btnIngresar_Click(sender As Object, e As EventArgs) Handles btnIngresar.Click
        If txtDetalle.Text = "" Then
            Exit Sub
        End If
        SQL = "Insert into ClientesLog (CodCliente, Fecha, Hora, Detalle) "
        ' The date and time go in as text formatted by the current culture.
        SQL = SQL & "values ('" & CodCliente.Text.Replace("'", "''") & "','" & Date.Now.Date & "','" & TimeString & "','" & txtDetalle.Text.Replace("'", "''") & "')"
        ' SQL must hold the full insert statement before Conectarse is called.
        Conectarse()
        txtDetalle.Text = ""
        ' Cli was copied into CodCliente at load, so this reloads the same client.
        Llenar("Select * From ClientesLog where codcliente = '" & Cli.Replace("'", "''") & "' order by Id")
    End Sub
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            ' Crear cuadro de diálogo para elegir la ubicación y nombre del archivo
            Dim sfd As New SaveFileDialog()
            sfd.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
            sfd.Title = "Guardar archivo Excel"
            If sfd.ShowDialog() = DialogResult.OK Then
                ' Crear DataTable a partir del DataGridView
                Dim dt As New DataTable()

                ' Agregar columnas del DataGridView
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    ' Headers become column names, so a duplicate header throws and ends in the
                    ' Catch below.
                    dt.Columns.Add(col.HeaderText)
                Next

                ' Agregar filas del DataGridView
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If Not row.IsNewRow Then
                        Dim dr As DataRow = dt.NewRow()
                        For i As Integer = 0 To DataGridView1.Columns.Count - 1
                            ' Each value is stored as text, and an empty cell becomes "".
                            dr(i) = If(row.Cells(i).Value IsNot Nothing, row.Cells(i).Value.ToString(), "")
                        Next
                        dt.Rows.Add(dr)
                    End If
                Next

                ' Crear un libro de Excel
                Using wb As New XLWorkbook()
                    wb.Worksheets.Add(dt, "Datos")
                    wb.SaveAs(sfd.FileName)
                End Using

                MessageBox.Show("Archivo exportado correctamente en: " & sfd.FileName)

            End If
        Catch ex As Exception
            MessageBox.Show("Error al exportar: " & ex.Message)
        End Try
    End Sub

End Class
