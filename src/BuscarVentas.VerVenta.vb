' Lets the user search, inspect and export sales. Pressing Enter in either search box runs the
' same handler as Button1. The results grid can be exported to an Excel workbook. Double-clicking
' a sale row opens GroupBox4 with that sale's totals, payments and invoice data, and Button4 hides
' it again. The detail view uses two lookups, both keyed by the IdVenta in the grid's first
' column: Llenar2 fills DataGridView2 from ventas, and a second query reads the sale's PagoVentas
' row.
Imports System.Data.OleDb

Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            Dim saveFileDialog As New SaveFileDialog With {
                .Filter = "Excel Workbook (*.xlsx)|*.xlsx",
                .Title = "Guardar archivo Excel"
            }
            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' Crear un DataTable a partir del DataGridView
                Dim table As New DataTable()
                ' Each header text becomes a DataTable column name, so two grid columns sharing a
                ' header would make Add throw, and the Catch below would report it.
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    table.Columns.Add(column.HeaderText)
                Next

                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' Skips the empty placeholder row the grid shows for adding new entries.
                    If Not row.IsNewRow Then
                        Dim dataRow = table.NewRow()
                        For i As Integer = 0 To DataGridView1.Columns.Count - 1
                            ' Cells are copied by position as text, with Nothing becoming "", so
                            ' every sheet value is a string, e.g. a numeric 1500 is written as
                            ' "1500".
                            dataRow(i) = If(row.Cells(i).Value IsNot Nothing, row.Cells(i).Value.ToString(), "")
                        Next
                        table.Rows.Add(dataRow)
                    End If
                Next
                ' Crear el archivo Excel usando ClosedXML
                Using workbook As New ClosedXML.Excel.XLWorkbook()
                    ' ClosedXML writes the DataTable to a sheet named "Datos", with the column
                    ' names as its header row.
                    workbook.Worksheets.Add(table, "Datos")
                    workbook.SaveAs(saveFileDialog.FileName)
                End Using
                MessageBox.Show("Archivo exportado correctamente en: " & saveFileDialog.FileName)
            End If
        Catch ex As Exception
            ' Any failure from building the table, creating the workbook or saving the file ends
            ' up here, and no file message is shown.
            MessageBox.Show("Error al exportar: " & ex.Message)
        End Try
    End Sub

    Private Sub Dato1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Dato1.KeyPress
        ' Chr(13) is the Enter key, so typing in the box does not search until Enter is pressed.
        If e.KeyChar = Chr(13) Then
            Button1_Click(sender, e)
        End If
    End Sub

    Private Sub Dato2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Dato2.KeyPress
        If e.KeyChar = Chr(13) Then
            Button1_Click(sender, e)
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A double-click on the column header gives RowIndex -1. The X Producto list (Button12)
        ' holds products, not sales, so a double-click there opens nothing.
        If e.RowIndex = -1 Or DataGridView1.Columns(0).Name <> "IdVenta" Then
            Exit Sub
        End If

        ' Moves the panel to the form's top-left corner before showing it over the list.
        GroupBox4.Location = New System.Drawing.Point(10, 12)
        GroupBox4.Visible = True

        ' Must run before the next lines, because Cliente is read from row 0, column 11 of
        ' DataGridView2.
        Llenar2("Select * from ventas where IdVenta like '" & DataGridView1.Item(0, e.RowIndex).Value.ToString & "'")

        IdVenta.Text = DataGridView1.Item(0, e.RowIndex).Value.ToString
        Cliente.Text = DataGridView2.Item(11, 0).Value.ToString

        Dim Ds As New DataSet
        ' LIKE with no wildcard matches only the exact IdVenta. OleDb binds ? by position, so the
        ' "@IdVenta" name plays no part.
        Dim DaPagos As New OleDbDataAdapter("Select * from PagoVentas where IdVenta like ?", Funcionesbd.Conn)
        DaPagos.SelectCommand.Parameters.AddWithValue("@IdVenta", DataGridView1.Item(0, e.RowIndex).Value.ToString)
        Ds.Tables.Add("Tabla")
        DaPagos.Fill(Ds.Tables("Tabla"))

        ' Button14 appears only for these two Impresora values when the sale's TipoFact is
        ' "Manual". Button15 below appears only for "AFIP ELECTRONICA" when TipoFact is "Fiscal".
        If Impresora = "AFIP ELECTRONICA FACT" Or Impresora = "AFIP ELECTRONICA" Then
            ' Assumes the sale has at least one PagoVentas row and reads only the first one.
            If Ds.Tables("Tabla").Rows(0)("TipoFact").ToString = "Manual" Then
                Button14.Visible = True
            Else
                Button14.Visible = False
            End If
        Else
            Button14.Visible = False
        End If

        If Impresora = "AFIP ELECTRONICA" Then
            If Ds.Tables("Tabla").Rows(0)("TipoFact").ToString = "Fiscal" Then
                Button15.Visible = True
            Else
                Button15.Visible = False
            End If
        Else
            Button15.Visible = False
        End If

        Fecha.Text = Format(Ds.Tables("Tabla").Rows(0)("Fecha").ToString, "Short Date")
        Hora.Text = Ds.Tables("Tabla").Rows(0)("Hora").ToString
        ' Amounts get two decimals, e.g. "1234.5" shows as "1,234.50" under a culture using comma
        ' grouping. Desc and Recarg are shown as stored.
        TotVta.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("TotalVta").ToString, 2)
        Desc.Text = Ds.Tables("Tabla").Rows(0)("TotalDescuento").ToString
        Recarg.Text = Ds.Tables("Tabla").Rows(0)("TotalRecargo").ToString
        ImpDesc.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("ImporteDescuento").ToString, 2)
        ImpRec.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("ImporteRecargo").ToString, 2)

        TotFinal.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("TotalFinal").ToString, 2)
        Efect.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("PagoEfectivo").ToString, 2)
        Tarjeta.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("PagoTarjeta").ToString, 2)
        MP.Text = FormatNumber(Ds.Tables("Tabla").Rows(0)("PagoMercadoPago").ToString, 2)
        TipoTarj.Text = Ds.Tables("Tabla").Rows(0)("TipoTarjeta").ToString
        TipoFact.Text = Ds.Tables("Tabla").Rows(0)("TipoFact").ToString
        NroFact.Text = Ds.Tables("Tabla").Rows(0)("NumeroFact").ToString
        EntidadTarj.Text = Ds.Tables("Tabla").Rows(0)("EntidadTarjeta").ToString
        CuponTarj.Text = Ds.Tables("Tabla").Rows(0)("CuponTarjeta").ToString
        CuotasTarj.Text = Ds.Tables("Tabla").Rows(0)("CuotasTarjeta").ToString
        ComentarioMP.Text = Ds.Tables("Tabla").Rows(0)("ComentariosMP").ToString

        TxtObservaciones.Text = Ds.Tables("Tabla").Rows(0)("Observaciones").ToString
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Only hides the panel. Its fields keep their values until the next double-click
        ' overwrites them.
        GroupBox4.Visible = False
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
