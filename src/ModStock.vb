' Records incoming stock: products are collected in DataGridView1, either by a barcode or Id typed
' into TextBox1 or by a pick from a searchable list in GroupBox1, and are written to the database
' on confirmation. Ingresar looks up one product and then adds a grid row or merges into an
' existing one. Every change to the grid ends in Calcular, which rebuilds the row totals and the
' footer counts. Button7 needs an invoice number; it then adds each row's quantity to
' Productos.CantStock, logs one MovimientosStock row per grid row and, unless Parametros says NO,
' mails an Excel copy of the grid.
Imports System.Data.OleDb
Imports System.IO

Public Class ModStock

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress

        ' Chr(13) is the Enter key, so a scanner that ends its code with Enter adds the product at
        ' once, and the box is then cleared for the next scan.
        If e.KeyChar = Chr(13) Then
            Ingresar(TextBox1.Text, True)
            TextBox1.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Tip True matches the code against both the barcode and IdProducto; False, used for a pick
    ''' from the list, matches IdProducto only. Quotes in Cod are doubled so they stay inside the
    ''' SQL literal.
    ''' </summary>
    Sub Ingresar(Cod As String, Tip As Boolean)
        Dim Datosh As New DataSet
        Dim DatosP As OleDbDataAdapter
        Dim Qty As String

        If Tip = True Then
            'IdProducto
            DatosP = New OleDbDataAdapter("Select * from productos where codigobarras like '" & Cod.Replace("'", "''") & "' or IdProducto like '" & Cod.Replace("'", "''") & "'", Conn)
            Datosh.Tables.Add("Tabla")
            DatosP.Fill(Datosh.Tables("Tabla"))
        Else
            DatosP = New OleDbDataAdapter("Select * from productos where idproducto like '" & Cod.Replace("'", "''") & "'", Conn)
            Datosh.Tables.Add("Tabla")
            DatosP.Fill(Datosh.Tables("Tabla"))
        End If


        ' Only a single match is used; no match and several matches both end in the not-found
        ' message.
        If Datosh.Tables("Tabla").Rows.Count = 1 Then
            Dim Encontrado As Boolean = False
            'Si ya fue usado
            Qty = 1
            ' Quantity defaults to 1. When CheckBox1 is ticked the user is asked, and any
            ' non-numeric answer or value below 1 becomes 1, so a row never starts with less than
            ' one unit.
            If CheckBox1.Checked = True Then
                'Si pide cantidad
                Qty = InputBox("Ingrese la cantidad", "Cantidad")

                If IsNumeric(Qty) Then
                    If Qty < 1 Then
                        Qty = 1
                    End If
                Else
                    Qty = 1
                End If
            End If
            ' A product already in the grid gets the quantity added to column 2 instead of a
            ' second row; scanning one code three times gives a single row with 3.
            If DataGridView1.Rows.Count > 0 Then
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Item(0, i).Value.ToString = Datosh.Tables("Tabla").Rows(0)("IdProducto").ToString Then
                        DataGridView1.Item(2, i).Value = Val(DataGridView1.Item(2, i).Value) + Qty
                        Encontrado = True
                    End If
                Next
            End If
            If Encontrado = False Then

                ' Column layout used across the form: 0 IdProducto, 1 description, 2 quantity, 3
                ' unit price, 4 line total, 5 bonified flag, 6 the remove-row text. Column 4 is
                ' seeded with the unit price and then recomputed by Calcular.
                DataGridView1.Rows.Add()
                DataGridView1.Item(0, DataGridView1.Rows.Count - 1).Value = Datosh.Tables("Tabla").Rows(0)("IdProducto").ToString
                DataGridView1.Item(1, DataGridView1.Rows.Count - 1).Value = Datosh.Tables("Tabla").Rows(0)("Descripcion").ToString
                DataGridView1.Item(2, DataGridView1.Rows.Count - 1).Value = Qty
                DataGridView1.Item(3, DataGridView1.Rows.Count - 1).Value = Datosh.Tables("Tabla").Rows(0)("PrecioRalvaTix").ToString
                DataGridView1.Item(4, DataGridView1.Rows.Count - 1).Value = Datosh.Tables("Tabla").Rows(0)("PrecioRalvaTix").ToString
                DataGridView1.Item(5, DataGridView1.Rows.Count - 1).Value = False
                DataGridView1.Item(6, DataGridView1.Rows.Count - 1).Value = "Cancelar Item"
            End If

            DataGridView1.AutoResizeColumns()
            ' Scrolls to the last row, where a new product lands, then recalculates and returns
            ' focus to the scan box.
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1
            Calcular()
            TextBox1.Select()
        Else
            MsgBox("No se ecuentra el código ingresado", , "Error")
        End If

    End Sub
    ''' <summary>
    ''' Each line total is the unit price times the quantity, set to 0 when column 5 is checked. For
    ''' example, price 150 and quantity 3 give 450, or 0 if the row is bonified. A bonified row
    ''' still adds its 3 units to TxtCantidad, so the unit count and the money total can disagree.
    ''' TxtTotal shows two decimals.
    ''' </summary>
    Sub Calcular()
        Dim Tot As Double = 0
        Dim Items As Integer = 0
        If DataGridView1.Rows.Count > 0 Then
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Item(4, i).Value = CDbl(DataGridView1.Item(3, i).Value) * CDbl(DataGridView1.Item(2, i).Value)
                If DataGridView1.Item(5, i).Value = True Then
                    DataGridView1.Item(4, i).Value = 0
                End If
                Tot = Tot + CDbl(DataGridView1.Item(4, i).Value)
                Items = Items + Val(DataGridView1.Item(2, i).Value)
            Next
        End If
        TxtTotal.Text = FormatNumber(Tot, 2)
        TxtCantidad.Text = Items
    End Sub

    ''' <summary>
    ''' Puts any query result into DataGridView2 in place of its previous source; both the full list
    ''' and the description search use it.
    ''' </summary>
    Sub Llenar(ByVal SQLString As String)
        Dim Datos As New DataSet
        Dim Dat As OleDbDataAdapter
        Dat = New OleDbDataAdapter(SQLString, Conn)
        Datos.Tables.Add("Tabla")
        Dat.Fill(Datos.Tables("Tabla"))
        DataGridView2.DataSource = Datos.Tables("Tabla")
    End Sub

    ''' <summary>
    ''' Clicks on data rows act by column: 6 removes the row, 2 asks for a new quantity and 5
    ''' toggles bonified. Totals are recalculated after any click, header clicks included.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        If e.RowIndex > -1 Then
            If e.ColumnIndex = 6 Then

                DataGridView1.Rows.Remove(DataGridView1.Rows(e.RowIndex))

            ElseIf e.ColumnIndex = 2 Then
                'si es la cantidad
                Dim Y As String
                ' Only a numeric answer of 1 or more is stored. Anything else, including Cancel,
                ' keeps the current quantity.
                Y = InputBox("Ingrese la cantidad", "Cantidad")

                If IsNumeric(Y) Then
                    If Y < 1 Then
                        Exit Sub
                    End If
                    DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = Y

                End If



            ElseIf e.ColumnIndex = 5 Then
                'si es bonificado
                If DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = True Then
                    DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = False
                Else
                    DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = True
                End If
            End If
        End If
        Calcular()
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Runs on each keystroke and filters by any part of the description. Clearing the box gives
    ''' the pattern '%%', which shows every product again.
    ''' </summary>
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ' As in Button1_Click, only access level 1 sees the price column.
        Llenar("Select IdProducto, CodigoBarras, Descripcion" & If(MDIParent1.NivelAcceso.Text <> 1, "", ", Precioralvatix") & " from productos where descripcion like '%" & TextBox3.Text.Replace("'", "''") & "%'")
        DataGridView2.AutoResizeColumns()

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the product list over the form at a fixed spot, fills it with all products and focuses
    ''' the search box so typing filters at once. The description column fills the remaining width.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GroupBox1.Visible = True

        GroupBox1.Location = New Point(11, 12)

        If MDIParent1.NivelAcceso.Text <> 1 Then
            Llenar("Select IdProducto, CodigoBarras, Descripcion from productos")
        Else
            Llenar("Select IdProducto, CodigoBarras, Descripcion, Precioralvatix from productos")
        End If

        DataGridView2.AutoResizeColumns()
        DataGridView2.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        TextBox3.Select()

    End Sub

    Private Sub DataGridView2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        ' A header double-click comes with RowIndex -1 and has no product to add.
        If e.RowIndex < 0 Then Exit Sub

        ' Column 0 of the list is IdProducto, so the pick is looked up by Id only. Clearing
        ' TextBox3 afterwards also reloads the full list for the next search.
        Ingresar(DataGridView2.Item(0, e.RowIndex).Value.ToString, False)
        GroupBox1.Visible = False
        TextBox3.Text = ""

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Nothing has been written before Button7, so leaving here discards the whole grid.
        Dim a As String = MsgBox("Esta seguro que quiere cancelar?", vbYesNo, "Cancelar Ingreso")
        If a = vbYes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is saved without an invoice number in TxtFact. All stock updates are issued before
    ''' any movement record.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim itemsUpd As Integer = 0
        If TxtFact.Text <> "" Then
            If DataGridView1.Rows.Count > 0 Then
                Dim StockNuevo As Integer
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    StockNuevo = 0
                    Dim DatosP As New DataSet
                    ' CantStock is re-read for each row through a parameterized query, and Rows(0)
                    ' needs the product to still exist in Productos.
                    Dim DatProd As OleDbDataAdapter = New OleDbDataAdapter("Select * from Productos where idproducto like ?", Conn)
                    DatProd.SelectCommand.Parameters.AddWithValue("@IdProducto", DataGridView1.Item(0, i).Value.ToString)
                    DatosP.Tables.Add("Tabla")
                    DatProd.Fill(DatosP.Tables("Tabla"))

                    ' New stock is the stored amount plus the grid quantity; CantStock 10 with 4
                    ' received gives 14. StockNuevo is an Integer, so a fractional quantity is
                    ' rounded.
                    StockNuevo = Val(DatosP.Tables("Tabla").Rows(0)("CantStock").ToString) + DataGridView1.Item(2, i).Value.ToString

                    SQL = "UPDATE Productos SET "
                    SQL = SQL & "CantStock = '" & StockNuevo & "' "
                    SQL = SQL & "WHERE IdProducto ='" & DataGridView1.Item(0, i).Value.ToString.Replace("'", "''") & "'"
                    Conectarse()
                    ' itemsUpd counts units, not rows: two rows with 3 and 2 give 5 in the final
                    ' message.
                    itemsUpd = itemsUpd + Val(DataGridView1.Item(2, i).Value.ToString)
                Next
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    Dim Bonif As String
                    If DataGridView1.Item(5, i).Value = True Then
                        Bonif = "SI"
                    Else
                        Bonif = "NO"
                    End If
                    ' One movement record per grid row. It holds today's date, the type in
                    ' ComboBox1, the quantity and amounts as shown (a bonified row logs a total of
                    ' 0), SI or NO for bonified, the invoice and the current user.
                    SQL = "Insert into MovimientosStock (Fecha, TipoMovimiento, IdProducto, Descripcion, Cantidad, ImporteUnitario, ImporteTotal, Bonificado, Factura, Usuario) "
                    SQL = SQL + "values (" & "'" & Date.Today.Date & "'" & "," & "'" & ComboBox1.Text.Replace("'", "''") & "'," & "'" & DataGridView1.Item(0, i).Value.ToString.Replace("'", "''") & "','" & DataGridView1.Item(1, i).Value.ToString.Replace("'", "''") & "','" & DataGridView1.Item(2, i).Value & "','" & DataGridView1.Item(3, i).Value.ToString.Replace("'", "''") & "','" & DataGridView1.Item(4, i).Value & "','" & Bonif & "','" & TxtFact.Text.Replace("'", "''") & "','" & MDIParent1.Usuario.Text.Replace("'", "''") & "')"
                    Conectarse()

                Next
            End If
            ' Only the first Parametros row is read. This step and the message below also run when
            ' the grid is empty.
            Dim DatPA As New DataSet
            Dim Dat As OleDbDataAdapter = New OleDbDataAdapter("Select * from Parametros", Conn)
            DatPA.Tables.Add("Tabla")
            Dat.Fill(DatPA.Tables("Tabla"))

            If DatPA.Tables("Tabla").Rows(0)("EnvioInfo").ToString <> "NO" Then
                'Envío de mail
                Try
                    ' A failure here, or in saving or mailing the workbook, is only shown to the
                    ' user; the stock is already updated, so the intake still ends below.
                    Dim folderPath As String = "C:\descargas" ' Ruta de la carpeta a crear

                    ' Verificar si la carpeta ya existe
                    If Not Directory.Exists(folderPath) Then
                        ' Crear la carpeta
                        Directory.CreateDirectory(folderPath)
                    End If

                Dim workbook As New ClosedXML.Excel.XLWorkbook()
                Dim ws As ClosedXML.Excel.IXLWorksheet = workbook.Worksheets.Add("Stock")
                ' Row 1 holds the headers, so data starts at row 2.
                Dim rowIndex As Integer = 2 ' Índice de fila inicial
                ' Agregar encabezados de columnas
                For col As Integer = 0 To DataGridView1.Columns.Count - 2
                    ' Columns.Count - 2 stops before the last column, the remove-row text, so the
                    ' sheet gets grid columns 0 to 5.
                    ws.Cell(1, col + 1).Value = DataGridView1.Columns(col).HeaderText
                    ws.Cell(1, col + 1).Style.Font.Bold = True
                    ws.Cell(1, col + 1).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.Gray
                    ws.Cell(1, col + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin
                Next

                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    ' Evitar exportar la fila en blanco al final
                    If Not DataGridView1.Rows(i).IsNewRow Then
                        ' Agregar los datos de columnas seleccionadas
                        For j As Integer = 0 To DataGridView1.Columns.Count - 2
                            Dim cellValue As String = If(DataGridView1.Rows(i).Cells(j).Value IsNot Nothing, DataGridView1.Rows(i).Cells(j).Value.ToString(), "")
                            ws.Cell(rowIndex, j + 1).Value = cellValue
                            ws.Cell(rowIndex, j + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin
                            If j = 0 Then
                                ws.Cell(rowIndex, j + 1).Style.Font.Bold = True
                                ws.Cell(rowIndex, j + 1).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.White

                            ElseIf j = 1 Then
                                ws.Cell(rowIndex, j + 1).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.White
                            End If
                        Next
                        ' rowIndex grows only for exported rows, so skipping the new row leaves no
                        ' gap in the sheet.
                        rowIndex += 1
                    End If
                Next


                ' Guarda
                Dim path As String = "C:\descargas\StockIngreso.xlsx" ' Ruta y nombre del archivo
                ' The path is fixed, so each intake's workbook replaces the previous one.
                workbook.SaveAs(path)

                ' Passes the Parametros fields mailn, mailc, EnvioInfo and mailm together with the
                ' saved file path. The subject carries today's date and the Licencia value.
                EnviarCorreo2(DatPA.Tables("Tabla").Rows(0)("mailn").ToString(), DatPA.Tables("Tabla").Rows(0)("mailc").ToString(), "Envio Automatico DrateZo", "Ingreso de Stock - " & Date.Now.ToShortDateString & " " & DatPA.Tables("Tabla").Rows(0)("Licencia").ToString, DatPA.Tables("Tabla").Rows(0)("EnvioInfo").ToString, path, True, DatPA.Tables("Tabla").Rows(0)("mailm").ToString())
                Catch ex As UnauthorizedAccessException
                    ' No tienes permisos para acceder o crear la carpeta
                    MessageBox.Show("No tiene permisos para crear la carpeta.")
                Catch ex As Exception
                    ' Ocurrió otra excepción
                    MessageBox.Show(ex.Message)
                End Try
            End If

            MsgBox("Se Actualizaron correctamente " & itemsUpd & " Productos")
            Me.Close()
        Else
            MsgBox("Factura no puede estar vacío")
        End If
    End Sub

    ''' <summary>
    ''' The movement type defaults to INGRESO. Users above level 2 do not see the price columns or
    ''' the total, but these values are still computed and logged.
    ''' </summary>
    Private Sub ModStock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Text = "INGRESO"
        If MDIParent1.NivelAcceso.Text > 2 Then
            DataGridView1.Columns("Importe").Visible = False
            DataGridView1.Columns("ImpTotal").Visible = False
            Label8.Visible = False
            TxtTotal.Visible = False

        End If
    End Sub


    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

End Class
