' Shows each stock-controlled product with a public price above zero, with its stock as it stood
' on the date chosen in DateTimePicker2, and lets the user export that grid to an Excel workbook
' or copy it to the clipboard. Button1 builds the grid from Productos, then steps back from the
' current CantStock by adding back later sales and reversing later stock movements, and puts the
' total into Cantidad. The export and copy handlers read whatever DataGridView1 holds at that
' moment. SQL and Conn are not declared here and are reused by all three queries.
Imports ClosedXML.Excel
Imports System.Data.OleDb
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class VerStock
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            ' Crear un cuadro de diálogo para seleccionar la ubicación
            Dim saveFileDialog As New SaveFileDialog() With {
            .Filter = "Excel Workbook (*.xlsx)|*.xlsx",
            .Title = "Guardar archivo Excel"
        }

            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' Crear una nueva hoja de cálculo
                Dim dt As New DataTable()

                ' Agregar columnas del DataGridView al DataTable
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    ' Each grid header becomes a DataTable column name; two columns with the same
                    ' header text would make Add throw, and the Catch below reports that.
                    dt.Columns.Add(column.HeaderText)
                Next

                ' Agregar los datos del DataGridView al DataTable
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' The placeholder new row at the bottom of an editable grid is skipped so it
                    ' is not exported as an empty line.
                    If Not row.IsNewRow Then
                        Dim dataRow As DataRow = dt.NewRow()
                        For i As Integer = 0 To DataGridView1.Columns.Count - 1
                            ' Every column is stored as text, and empty cells become empty strings
                            ' rather than missing values.
                            dataRow(i) = If(row.Cells(i).Value IsNot Nothing, row.Cells(i).Value.ToString(), "")
                        Next
                        dt.Rows.Add(dataRow)
                    End If
                Next

                ' Crear el libro de Excel y guardar el archivo
                Using workbook As New XLWorkbook()
                    ' The sheet is named Datos and is built from the DataTable, so the header row
                    ' comes from the column names added above.
                    workbook.Worksheets.Add(dt, "Datos")
                    workbook.SaveAs(saveFileDialog.FileName)
                End Using

                MessageBox.Show("Archivo exportado correctamente en: " & saveFileDialog.FileName)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al exportar: " & ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Cont As Integer

        SQL = "Select * from Productos where controlastock='SI' and PrecioPublico > 0"
        Dim TablaProductos As New DataSet
        ' The connection is closed after each fill, so every later adapter in this method starts
        ' from a closed connection.
        Dim MiAdaptador As New OleDbDataAdapter(SQL, Conn)
        TablaProductos.Tables.Add("Tabla")
        MiAdaptador.Fill(TablaProductos.Tables("Tabla"))

        Conn.Close()

        ' Columns are only created when at least one product matches; otherwise the sales and
        ' movement loops find no grid rows and the total stays zero.
        If TablaProductos.Tables("Tabla").Rows.Count > 0 Then

            ' Columns.Add appends on every run, which is why Button1 is disabled at the end; a
            ' second run would add a second set of columns.
            Me.DataGridView1.Columns.Add("IdProducto", "IdProducto")
            Me.DataGridView1.Columns.Add("CodBarras", "CodBarras")
            Me.DataGridView1.Columns.Add("Descripcion", "Descripcion")
            Me.DataGridView1.Columns.Add("PrecioPublico", "PrecioPublico")
            Me.DataGridView1.Columns.Add("PrecioProfesional", "PrecioProfesional")
            Me.DataGridView1.Columns.Add("PrecioRalvaTix", "PrecioRalvaTix")
            Me.DataGridView1.Columns.Add("Cantidad", "Cantidad")

            ' Each new row is filled by position, in the column order added above; column 0 holds
            ' IdProducto, which the later loops match on, and column 6 holds the quantity they
            ' adjust.
            For I = 0 To TablaProductos.Tables("Tabla").Rows.Count - 1
                DataGridView1.Rows.Add()
                DataGridView1.Item(0, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("IdProducto").ToString()
                DataGridView1.Item(1, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("CodigoBarras").ToString()
                DataGridView1.Item(2, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("Descripcion").ToString()
                DataGridView1.Item(3, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("PrecioPublico").ToString()
                DataGridView1.Item(4, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("PrecioProfesional").ToString()
                DataGridView1.Item(5, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("PrecioRalvaTix").ToString()
                DataGridView1.Item(6, DataGridView1.Rows.Count - 1).Value = TablaProductos.Tables("Tabla").Rows(I).Item("CantStock").ToString()
            Next
            ' The RalvaTix price column stays visible only when the parent form's NivelAcceso text
            ' equals 1.
            If MDIParent1.NivelAcceso.Text <> 1 Then
                DataGridView1.Columns("PrecioRalvaTix").Visible = False
            End If
        End If


        ' The escaped slashes keep a literal slash whatever the current culture, giving the
        ' month/day/year form used inside # date delimiters; only records strictly after the
        ' chosen date are counted.
        SQL = "Select * from ventas where Fecha > #" & Format(DateTimePicker2.Value, "MM\/dd\/yyyy") & "#"
        Dim TablaVentas As New DataSet
        Dim MiAdaptador2 As New OleDbDataAdapter(SQL, Conn)
        TablaVentas.Tables.Add("Tabla")
        MiAdaptador2.Fill(TablaVentas.Tables("Tabla"))
        Conn.Close()

        If TablaVentas.Tables("Tabla").Rows.Count > 0 Then

            ' Each later sale is added back to its product's quantity, undoing the stock it used
            ' up; for example, CantStock 10 with a later sale of 3 becomes 13.
            For t = 0 To TablaVentas.Tables("Tabla").Rows.Count - 1
                For z = 0 To Me.DataGridView1.Rows.Count - 1

                    If TablaVentas.Tables("Tabla").Rows(t).Item("IdProducto").ToString() = DataGridView1.Item(0, z).Value Then
                        Me.DataGridView1.Item(6, z).Value = Val(DataGridView1.Item(6, z).Value) + TablaVentas.Tables("Tabla").Rows(t).Item("Cantidad").ToString()
                    End If
                Next
            Next

        End If

        SQL = "Select * from MovimientosStock where Fecha > #" & Format(DateTimePicker2.Value, "MM\/dd\/yyyy") & "#"
        Dim TablaMov As New DataSet
        Dim MiAdaptador3 As New OleDbDataAdapter(SQL, Conn)
        TablaMov.Tables.Add("Tabla")
        MiAdaptador3.Fill(TablaMov.Tables("Tabla"))
        Conn.Close()

        If TablaMov.Tables("Tabla").Rows.Count > 0 Then

            For u = 0 To TablaMov.Tables("Tabla").Rows.Count - 1
                For j = 0 To Me.DataGridView1.Rows.Count - 1
                    If TablaMov.Tables("Tabla").Rows(u).Item("IdProducto").ToString() = DataGridView1.Item(0, j).Value Then

                        ' Later movements are reversed: an INGRESO is subtracted and any other
                        ' type is added back, so 13 with a later INGRESO of 5 ends at 8.
                        If TablaMov.Tables("Tabla").Rows(u).Item("TipoMovimiento").ToString() = "INGRESO" Then
                            DataGridView1.Item(6, j).Value = Val(DataGridView1.Item(6, j).Value) - Val(TablaMov.Tables("Tabla").Rows(u).Item("Cantidad").ToString())
                        Else
                            Me.DataGridView1.Item(6, j).Value = Val(DataGridView1.Item(6, j).Value) + Val(TablaMov.Tables("Tabla").Rows(u).Item("Cantidad").ToString())
                        End If
                    End If
                Next
            Next

        End If

        Button1.Enabled = False

        For getCount = 0 To Me.DataGridView1.Rows.Count - 1
            ' Val turns each cell's text into a Double, and adding it to the Integer Cont rounds
            ' any fractional quantity.
            Cont += Val(Me.DataGridView1.Item(6, getCount).Value)
        Next

        Me.DataGridView1.AutoResizeColumns()
        DateTimePicker2.Select()

        Me.Cantidad.Text = Cont

    End Sub

    Private Sub VerStock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnCopiar_Click(sender As Object, e As EventArgs) Handles btnCopiar.Click
        Try

            ' Header text is included, SelectAll lets GetClipboardContent take the whole grid, and
            ' the selection is cleared afterwards so the grid looks as it did before.
            Me.DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Me.DataGridView1.SelectAll()
            Dim dataObj As DataObject = Me.DataGridView1.GetClipboardContent()
            Clipboard.SetDataObject(dataObj)
            Me.DataGridView1.ClearSelection()

        Catch ex As System.Runtime.InteropServices.ExternalException
            ' Clipboard.SetDataObject throws ExternalException when the clipboard cannot be
            ' opened, for example while another program holds it.
            MessageBox.Show("Error al copiar: " & ex.Message)
        End Try
    End Sub
End Class
