' Closes the cash register and reports on the day from one button handler. After the user confirms
' and open Caja rows exist, it takes the next close number from Numeradores, stamps every open row
' with it and inserts a CierreCaja summary row. It then rebuilds DataGridView2 as a summary of
' today's movements by payment type, today's invoice totals and card totals per entity, and shows
' it. The Parametros row it reads decides three later steps: replacing a remote MySQL stock table,
' emailing an Excel copy of the summary or offering a local export. Each statement for Conectarse
' is left in the shared SQL field just before the call, so the order of assignment and call
' matters throughout.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports ClosedXML.Excel
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class Caja
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' The status label still holding its design-time default text means no user name was
        ' written into it. The close stops here, because the user name is later stored with the
        ' CierreCaja row.
        If MDIParent1.Usuario.Text = "ToolStripStatusLabel2" Then
            MsgBox("Error se cerró la pantalla principal debe reiniciar el sistema")
            Exit Sub
        End If

        Dim OPC As String
        ' OPC keeps the answer as text ("6" for Yes, "7" for No), compared with vbYes as a number.
        OPC = MsgBox("Esta seguro que desea realizar el cierre de caja?", MsgBoxStyle.YesNo, "Cierre de Caja")
        ' Only checks whether any row is still open (Cierre = 'NO'). The rows themselves are not
        ' used; the count decides whether the close can run.
        Dim TablaC As DataSet = New DataSet
        Dim DataC As OleDbDataAdapter = New OleDbDataAdapter("Select * from caja where Cierre = 'NO'", Conn)
        TablaC.Tables.Add("Tabla")
        DataC.Fill(TablaC.Tables("Tabla"))
        Conn.Close()
        ' With zero open rows the answer is forced to No, so nothing below runs and no message is
        ' shown, even if the user clicked Yes.
        If TablaC.Tables("tabla").Rows.Count < 1 Then OPC = vbNo

        If OPC = vbYes Then
            Dim Tabla As DataSet = New DataSet
            ' Numeradores is read as a single row; only row 0 is used, so the table must hold at
            ' least one row or Rows(0) fails.
            Dim Data As OleDbDataAdapter = New OleDbDataAdapter("Select cierrecaja from Numeradores", Conn)
            Tabla.Tables.Add("Tabla")
            Data.Fill(Tabla.Tables("Tabla"))
            Conn.Close()

            ' Val turns the stored counter into a number. An empty or non-numeric value gives 0,
            ' so the first close gets Nro = 1. A stored "41" gives Nro = 42.
            Dim Nro As Long = Val(Tabla.Tables("Tabla").Rows(0).Item("cierrecaja").ToString) + 1

            ' The counter is written back before the Caja rows are stamped, so the number is taken
            ' even if a later step fails.
            SQL = "UPDATE Numeradores SET "
            SQL = SQL & "CierreCaja = " & Nro
            Conectarse()

            ' Calcular runs before the open rows are stamped with Nro. IMP(1) to IMP(3), read in
            ' the insert below, hold whatever values are current once it returns.
            Calcular()

            ' Uses the same condition as the check above, so exactly the rows counted as open
            ' receive the new close number as text. After this none of them match Cierre = 'NO'.
            SQL = "UPDATE Caja SET "
            SQL = SQL & "Cierre = '" & Nro & "' "
            SQL = SQL & "WHERE Cierre = 'NO'"
            Conectarse()

            ' Stores one summary row per close, keyed by Nro, with IMP(1), IMP(2) and IMP(3) in
            ' the Efectivo, Tarjeta and MercadoPago columns and the logged-in user name.
            SQL = "Insert into CierreCaja (Cierre, Fecha, Hora, Efectivo, Tarjeta, MercadoPago, Usuario) "
            SQL = SQL & "values ('" & Nro & "','" & Date.Now.Date & "','" & TimeString & "','" & IMP(1) & "','" & IMP(2) & "','" & IMP(3) & "','" & MDIParent1.Usuario.Text & "')"
            Conectarse()

            MsgBox("Se realizó el cierre de caja")

            ' Each array has slots 0 to 2. Slot 1 collects column 6 (income) and slot 2 column 7
            ' (outflow). For cash, slot 0 holds the "Retiro Cierre Caja" withdrawals from column
            ' 7, so they are not counted as ordinary outflow.
            Dim TotEfec(2), TotTarj(2), TotMP(2) As Double
            ' Filters by today's date, not by close number, so the summary covers every movement
            ' of the day, including rows stamped by an earlier close today. The escaped slashes
            ' keep month/day/year with literal "/" in the #date# literal whatever the culture.
            Llenar("Select * from Caja where Fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "# order by id")

            ' Cleared first so that a second close in the same session does not stack its rows
            ' under the previous summary.
            DataGridView2.Rows.Clear()
            ' DataGridView1 is read right after Llenar, so the loop sees whatever rows that call
            ' left in it. Column 5 holds the payment type and column 4 the concept.
            If DataGridView1.Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To DataGridView1.Rows.Count - 1
                    ' Cell text is added to a Double, so Visual Basic converts it with the current
                    ' culture. An empty cell in column 6 or 7 cannot be converted.
                    If DataGridView1.Item(5, i).Value.ToString = "Efectivo" Then
                        TotEfec(1) = TotEfec(1) + DataGridView1.Item(6, i).Value.ToString
                        If DataGridView1.Item(4, i).Value.ToString = "Retiro Cierre Caja" Then
                            TotEfec(0) = TotEfec(0) + DataGridView1.Item(7, i).Value.ToString
                        Else
                            TotEfec(2) = TotEfec(2) + DataGridView1.Item(7, i).Value.ToString
                        End If
                    End If
                    If DataGridView1.Item(5, i).Value.ToString = "Tarjeta" Then
                        TotTarj(1) = TotTarj(1) + DataGridView1.Item(6, i).Value.ToString
                        TotTarj(2) = TotTarj(2) + DataGridView1.Item(7, i).Value.ToString
                    End If
                    If DataGridView1.Item(5, i).Value.ToString = "MercadoPago" Then
                        TotMP(1) = TotMP(1) + DataGridView1.Item(6, i).Value.ToString
                        TotMP(2) = TotMP(2) + DataGridView1.Item(7, i).Value.ToString
                    End If
                Next
            End If

            'TOTAL EFECTIVO

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Ingreso Efectivo"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(1), 2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Egreso Efectivo"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(2), 2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Retiro de Caja"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(0), 2)

            ' Slot 0 is reused for the net cash: income minus outflow minus withdrawals. For
            ' example, 1000 in, 200 out and 300 withdrawn give 500.
            TotEfec(0) = TotEfec(1) - TotEfec(2) - TotEfec(0)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Efectivo Total"
            ' FormatNumber without a digit count uses the default number of decimals, whereas the
            ' other rows ask for 2.
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(0))

            'TOTAL TARJETA

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Ingreso Tarjeta"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(1), 2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Egreso Tarjeta"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(2), 2)

            ' The net card amount, income minus outflow, is kept in slot 0, which is not used
            ' otherwise for cards.
            TotTarj(0) = TotTarj(1) - TotTarj(2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Tarjeta Total"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(0))

            'TOTAL MERCADO PAGO

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Ingreso MercadoPago"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(1), 2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Egreso MercadoPago"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(2), 2)

            TotMP(0) = TotMP(1) - TotMP(2)

            DataGridView2.Rows.Add()
            DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "MercadoPago Total"
            DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(0), 2)

            'CARGAR FORMA DE PAGO DE FACTURA FISCAL

            Dim TotalFC, TotalFM, TotTransf As Double
            ' Each table has 11 slots (0 to 10). Column 1 holds an entity name and column 2 its
            ' running total, both as text; column 0 stays empty. A twelfth distinct entity finds
            ' no free slot and its amount is not counted.
            Dim TotTC(10, 2), TotTD(10, 2) As String
            Dim Datos As DataSet
            TotTransf = 0

            Datos = New DataSet
            ' PagoVentas is also filtered by today's date, so invoices from the whole day are
            ' included, not only those of the rows just closed.
            Data = New OleDbDataAdapter("Select * from PagoVentas where Fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "#", Conn)
            Datos.Tables.Add("Tabla")
            Data.Fill(Datos.Tables("Tabla"))
            Conn.Close()

            If Datos.Tables("Tabla").Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To Datos.Tables("Tabla").Rows.Count - 1
                    ' Only the exact texts "Fiscal" and "Manual" are totalled. Each total adds the
                    ' cash, MercadoPago and card columns of the row; a row with any other TipoFact
                    ' adds to neither.
                    If Datos.Tables("Tabla").Rows(i).Item("TipoFact").ToString = "Fiscal" Then
                        TotalFC = TotalFC + Datos.Tables("Tabla").Rows(i).Item("PagoEfectivo").ToString
                        TotalFC = TotalFC + Datos.Tables("Tabla").Rows(i).Item("PagoMercadoPago").ToString
                        TotalFC = TotalFC + Datos.Tables("Tabla").Rows(i).Item("PagoTarjeta").ToString
                    End If
                    If Datos.Tables("Tabla").Rows(i).Item("TipoFact").ToString = "Manual" Then
                        TotalFM = TotalFM + Datos.Tables("Tabla").Rows(i).Item("PagoEfectivo").ToString
                        TotalFM = TotalFM + Datos.Tables("Tabla").Rows(i).Item("PagoMercadoPago").ToString
                        TotalFM = TotalFM + Datos.Tables("Tabla").Rows(i).Item("PagoTarjeta").ToString
                    End If
                    ' The card fields hold parallel lists separated by "/". For example,
                    ' TipoTarjeta "CREDITO/DEBITO", EntidadTarjeta "A/B" and ComentariosMP
                    ' "100/50" add 100 to entity A's credit total and 50 to entity B's debit
                    ' total.
                    Dim Cadena As String = Datos.Tables("Tabla").Rows(i).Item("TipoTarjeta").ToString
                    Dim Tipos() As String = Cadena.Split("/")
                    Cadena = Datos.Tables("Tabla").Rows(i).Item("EntidadTarjeta").ToString
                    Dim Entidades() As String = Cadena.Split("/")

                    ' With one payment type, the whole PagoTarjeta value is its amount. With
                    ' several, the per-type amounts come from ComentariosMP. Entidades and Montos
                    ' need at least as many items as Tipos, or indexing them fails.
                    If Tipos.Length = 1 Then
                        Cadena = Datos.Tables("Tabla").Rows(i).Item("PagoTarjeta").ToString
                    Else
                        Cadena = Datos.Tables("Tabla").Rows(i).Item("ComentariosMP").ToString
                    End If
                    Dim Montos() As String = Cadena.Split("/")

                    Dim a, b, c As Integer, band As Boolean
                    For a = 0 To Tipos.Length - 1
                        'TOTAL TARJETA DE CREDITO
                        If Tipos(a) = "CREDITO" Then
                            band = False
                            For b = 0 To 10
                                ' The search does not stop at a match. Because each name is stored
                                ' in a single slot, only that slot's total grows. Empty slots are
                                ' Nothing, which compares equal to "" in Visual Basic.
                                If TotTC(b, 1) = Entidades(a) Then
                                    TotTC(b, 2) = CDbl(TotTC(b, 2)) + CDbl(Montos(a))
                                    band = True
                                End If
                            Next
                            If band = False Then
                                For c = 0 To 10
                                    ' A slot counts as free when its name is Nothing or "". band
                                    ' ends the search after the first free slot, so the new entity
                                    ' takes the lowest free index.
                                    If TotTC(c, 1) = "" And band = False Then
                                        TotTC(c, 1) = Entidades(a)
                                        TotTC(c, 2) = CDbl(Montos(a))
                                        band = True
                                    End If
                                Next
                            End If
                        End If
                        'TOTAL TARJETA DE DEBITO
                        If Tipos(a) = "DEBITO" Then
                            band = False
                            For b = 0 To 10
                                If TotTD(b, 1) = Entidades(a) Then
                                    TotTD(b, 2) = CDbl(TotTD(b, 2)) + CDbl(Montos(a))
                                    band = True
                                End If
                            Next
                            If band = False Then
                                For c = 0 To 10
                                    If TotTD(c, 1) = "" And band = False Then
                                        TotTD(c, 1) = Entidades(a)
                                        TotTD(c, 2) = CDbl(Montos(a))
                                        band = True
                                    End If
                                Next
                            End If
                        End If
                        ' Transfers are not split by entity. Their amounts, converted from text,
                        ' go into one running total.
                        If Tipos(a) = "TRANSFERENCIA" Then
                            TotTransf = TotTransf + Montos(a)
                        End If
                    Next
                Next

                ' These rows are added only when PagoVentas has rows for today. With no payments
                ' the invoice, card and transfer section is left out of the summary entirely.
                DataGridView2.Rows.Add()
                DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Total Factura Fiscal"
                DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotalFC, 2)

                TotMP(0) = TotMP(1) - TotMP(2)

                DataGridView2.Rows.Add()
                DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Total Factura Manual"
                DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotalFM, 2)

                DataGridView2.Rows.Add()
                DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Tarj. de Crédito"
                DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = "--------------"
                Dim d As Integer
                For d = 0 To 10
                    ' Only filled slots are listed, in the order in which each entity was first
                    ' seen during the day.
                    If TotTC(d, 1) <> "" Then
                        DataGridView2.Rows.Add()
                        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = TotTC(d, 1)
                        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTC(d, 2), 2)
                    End If
                Next
                DataGridView2.Rows.Add()
                DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Tarj. de Débito"
                DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = "--------------"
                Dim f As Integer
                For f = 0 To 10
                    If TotTD(f, 1) <> "" Then
                        DataGridView2.Rows.Add()
                        DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = TotTD(f, 1)
                        DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTD(f, 2), 2)
                    End If
                Next
                DataGridView2.Rows.Add()
                DataGridView2.Item(0, DataGridView2.Rows.Count - 1).Value = "Transferencias"
                DataGridView2.Item(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTransf, 2)
            End If
            DataGridView2.AutoResizeColumns()
            ' The summary group box is made visible and moved to the top-left corner of its
            ' container.
            GroupBox8.Visible = True
            GroupBox8.Location = New Point(0, 3)

            'actualizar Stock del sitio web
            Dim Table As DataSet = New DataSet
            ' This Parametros row, kept in Table, is read again further down for the email
            ' settings, so it has to stay in scope until the end of the handler.
            Data = New OleDbDataAdapter("Select * from Parametros", Conn)
            Table.Tables.Add("Tabla")
            Data.Fill(Table.Tables("Tabla"))
            ' Stock is synced only for the five license names listed here, and only when Web is
            ' not "NO". The Web text becomes the suffix of the remote table name, Stock plus
            ' webId.
            If Table.Tables("Tabla").Rows(0).Item("Licencia").ToString = "RalvaTix Urquiza" Or Table.Tables("Tabla").Rows(0).Item("Licencia").ToString = "RalvaTix Ramos" Or Table.Tables("Tabla").Rows(0).Item("Licencia").ToString = "RalvaTix Flores" Or Table.Tables("Tabla").Rows(0).Item("Licencia").ToString = "RalvaTix Patio" Or Table.Tables("Tabla").Rows(0).Item("Licencia").ToString = "Mixto Pinamar" Then
                If Table.Tables("Tabla").Rows(0).Item("Web").ToString <> "NO" Then
                    Dim webId As String = Table.Tables("Tabla").Rows(0).Item("Web").ToString
                    ' The remote table is emptied first and then refilled with every qualifying
                    ' product, so after a full run it mirrors the current local stock rather than
                    ' collecting history.
                    Using connx1 As New MySqlConnection(Conexion.ConexionCadena)
                        Dim cmd As New MySqlCommand("Delete from Stock" & webId, connx1)
                        cmd.Connection.Open()
                        cmd.ExecuteNonQuery()
                    End Using

                    Dim TablaC1 As DataSet = New DataSet
                    ' Only products that control stock and have a positive public price are sent.
                    Dim DataC1 As OleDbDataAdapter = New OleDbDataAdapter("Select * from Productos where ControlaStock = 'SI' and PrecioPublico > 0", Conn)
                    TablaC1.Tables.Add("Tabla")
                    DataC1.Fill(TablaC1.Tables("Tabla"))
                    Conn.Close()
                    Dim Dato(3) As String
                    Dim con As Integer = 0
                    If TablaC1.Tables("Tabla").Rows.Count > 0 Then
                        For x As Long = 0 To TablaC1.Tables("Tabla").Rows.Count - 1
                            Dato(1) = TablaC1.Tables("Tabla").Rows(x).Item("PrecioPublico").ToString
                            ' Removing "." and then turning "," into "." changes comma-decimal
                            ' text into the dot-decimal form used in the SQL. For example,
                            ' "1.234,50" becomes "1234.50". Text already in dot-decimal form would
                            ' lose its decimal point.
                            Dato(1) = Dato(1).Replace(".", "")
                            Dato(1) = Dato(1).Replace(",", ".")
                            Dato(2) = TablaC1.Tables("Tabla").Rows(x).Item("PrecioProfesional").ToString
                            Dato(2) = Dato(2).Replace(".", "")
                            Dato(2) = Dato(2).Replace(",", ".")
                            Dato(3) = TablaC1.Tables("Tabla").Rows(x).Item("PrecioRalvaTix").ToString
                            Dato(3) = Dato(3).Replace(".", "")
                            Dato(3) = Dato(3).Replace(",", ".")
                            ' CInt needs the stock text to be a whole number; an empty value
                            ' cannot be converted.
                            Dim cant As Integer = CInt(TablaC1.Tables("Tabla").Rows(x).Item("CantStock").ToString)
                            Dim FechaAct As String = Date.Now.Date
                            ' Each product is appended to the INSERT held in SQL as another VALUES
                            ' tuple, and SaveData receives the statement every 50 rows and at the last row.
                            If con = 0 Then
                                SQL = "Insert into Stock" & webId & " (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, FechaActualizacion) "
                                SQL = SQL & "values ('" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("IdProducto").ToString) & "','" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("CodigoBarras").ToString) & "','" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("Descripcion").ToString) & "','" & Dato(1) & "','" & Dato(2) & "','" & Dato(3) & "','" & cant & "','" & FechaAct & "')"
                            Else
                                SQL = SQL & ", ('" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("IdProducto").ToString) & "','" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("CodigoBarras").ToString) & "','" & MySqlHelper.EscapeString(TablaC1.Tables("Tabla").Rows(x).Item("Descripcion").ToString) & "','" & Dato(1) & "','" & Dato(2) & "','" & Dato(3) & "','" & cant & "','" & FechaAct & "')"
                            End If
                            con += 1
                            ' con counts the tuples in the current statement. For example, 120
                            ' products are sent as 50, 50 and then 20 rows (the last batch at
                            ' index 119), and con goes back to 0 after each send.
                            If con = 50 Or x = TablaC1.Tables("Tabla").Rows.Count - 1 Then
                                SaveData(SQL)
                                con = 0
                            End If
                        Next
                    End If
                End If
            End If

            ' The day's report is offered only for this printer type. The page content comes from
            ' PrintDocument_PrintPage.
            If strTipoImpresora = "AFIP ELECTRONICA" Then
                OPC = MsgBox("Desea imprimir el reporte del día?", MsgBoxStyle.YesNo, "Cierre de Caja")
                If OPC = vbYes Then
                    Dim pd As New PrintDocument()
                    AddHandler pd.PrintPage, AddressOf Me.PrintDocument_PrintPage

                    'Default la impresora 
                    pd.PrinterSettings.PrinterName = strImpresora
                    'Default el papel
                    Dim longitud As Int32 = 1000
                    Dim ancho As Int32 = 240
                    ' PaperSize measures in hundredths of an inch, so this page is 2.4 inches wide
                    ' and 10 inches long.
                    Dim psize As New PaperSize("Custom Paper Size", ancho, longitud)
                    pd.PrinterSettings.DefaultPageSettings.PaperSize = psize
                    'Imprime
                    pd.Print()
                End If
            End If

            'Envio de informacion 
            If Table.Tables("Tabla").Rows(0).Item("EnvioInfo").ToString <> "NO" Then
                Dim DES As String
                ' Any file from an earlier close is deleted first so that the workbook is written
                ' fresh at the same fixed path.
                If File.Exists("c:\descargas\CierreCaja.xlsx") Then
                    My.Computer.FileSystem.DeleteFile("c:\descargas\CierreCaja.xlsx")
                End If
                Dim Des1 As DataSet = New DataSet
                ' Quantities sold today are split by ControlaStock: "SI" counts as products and
                ' any other value as services. Val turns non-numeric text into 0.
                Dim Data1 As OleDbDataAdapter = New OleDbDataAdapter("Select Cantidad, ControlaStock from cventas where ventas.fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "#", Conn)
                Des1.Tables.Add("Tabla")
                Data1.Fill(Des1.Tables("Tabla"))
                Dim CantProd, CantServ As Integer
                For i = 0 To Des1.Tables("Tabla").Rows.Count - 1
                    If Des1.Tables("Tabla").Rows(i).Item("ControlaStock").ToString = "SI" Then
                        CantProd = CantProd + Val(Des1.Tables("Tabla").Rows(i).Item("Cantidad").ToString)
                    Else
                        CantServ = CantServ + Val(Des1.Tables("Tabla").Rows(i).Item("Cantidad").ToString)
                    End If
                Next

                ' From here to the end of the block, a failing statement is skipped and the next
                ' one runs; Err then holds the failure, which is shown instead of the success
                ' message.
                On Error Resume Next

                ' The workbook repeats DataGridView2: its column headers in row 1 and its rows
                ' from row 2 down. Column D holds a side block with cash, product count and
                ' service count; column C stays empty between them.
                Dim Libro As XLWorkbook = New XLWorkbook()
                Dim workSheet As IXLWorksheet = Libro.Worksheets.Add("Cierre de Caja")
                Dim Fila As Integer = 2
                For j = 0 To DataGridView2.Columns.Count - 1
                    workSheet.Cell(1, j + 1).Value = DataGridView2.Columns(j).HeaderText
                    workSheet.Cell(1, j + 1).Style.Font.Bold = True
                    workSheet.Cell(1, j + 1).Style.Fill.BackgroundColor = XLColor.Gray
                    workSheet.Cell(1, j + 1).Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                Next

                For filai As Integer = 0 To DataGridView2.Rows.Count - 1
                    ' The new-entry row, when the grid shows one, is skipped so that no blank line
                    ' is exported. Fila only advances for exported rows.
                    If Not DataGridView2.Rows(filai).IsNewRow Then ' Asegúrate de no incluir filas vacías (la fila para nuevas entradas)
                        For columnaj As Integer = 0 To DataGridView2.Columns.Count - 1
                            ' An empty cell is written as "" instead of calling ToString on
                            ' Nothing.
                            Dim cellValue As String = If(DataGridView2.Rows(filai).Cells(columnaj).Value IsNot Nothing, DataGridView2.Rows(filai).Cells(columnaj).Value.ToString(), "")

                            workSheet.Cell(Fila, columnaj + 1).Value = cellValue
                            workSheet.Cell(Fila, columnaj + 1).Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                            ' Column 0 (the labels) is bold on light gray and column 1 (the
                            ' amounts) on white. Any further column gets only the border.
                            If columnaj = 0 Then
                                workSheet.Cell(Fila, columnaj + 1).Style.Font.Bold = True
                                workSheet.Cell(Fila, columnaj + 1).Style.Fill.BackgroundColor = XLColor.LightGray
                            Else
                                If columnaj = 1 Then
                                    workSheet.Cell(Fila, columnaj + 1).Style.Fill.BackgroundColor = XLColor.White
                                End If
                            End If
                        Next
                        Fila += 1
                    End If
                Next

                workSheet.Cell("D1").Value = "Efectivo en Caja"
                workSheet.Cell("D1").Style.Font.Bold = True
                workSheet.Cell("D1").Style.Fill.BackgroundColor = XLColor.LightGray
                workSheet.Cell("D1").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                ' The cash-in-box figure is taken as the text currently shown in EfectCaja, not
                ' computed here.
                workSheet.Cell("D2").Value = EfectCaja.Text
                workSheet.Cell("D2").Style.Fill.BackgroundColor = XLColor.White
                workSheet.Cell("D2").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                workSheet.Cell("D4").Value = "Total Productos"
                workSheet.Cell("D4").Style.Font.Bold = True
                workSheet.Cell("D4").Style.Fill.BackgroundColor = XLColor.LightGray
                workSheet.Cell("D4").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                workSheet.Cell("D5").Value = CantProd
                workSheet.Cell("D5").Style.Fill.BackgroundColor = XLColor.White
                workSheet.Cell("D5").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                workSheet.Cell("D7").Value = "Total Servicios"
                workSheet.Cell("D7").Style.Font.Bold = True
                workSheet.Cell("D7").Style.Fill.BackgroundColor = XLColor.LightGray
                workSheet.Cell("D7").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                workSheet.Cell("D8").Value = CantServ
                workSheet.Cell("D8").Style.Fill.BackgroundColor = XLColor.White
                workSheet.Cell("D8").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                'Ajustar el ancho de las columnas
                workSheet.Column("A").Width = 17
                ' Column C is left at its default width because it is not filled.
                workSheet.Column("B").Width = 17
                workSheet.Column("D").Width = 17

                'Guarda el archivo Excel
                DES = ("C:\descargas\CierreCaja.xlsx")
                Libro.SaveAs(DES)

                ' The recipients, the EnvioInfo value and the mailm field all come from the
                ' Parametros row read earlier. The subject joins today's short date and the
                ' license name, and the saved workbook path is attached.
                Correo.EnviarCorreo2(Table.Tables("Tabla").Rows(0).Item("mailn").ToString, Table.Tables("Tabla").Rows(0).Item("mailc").ToString, "Envio Automatico DrateZo", "Cierre Caja del Día " & Date.Now.ToShortDateString & " " & Table.Tables("Tabla").Rows(0).Item("Licencia").ToString, Table.Tables("Tabla").Rows(0).Item("EnvioInfo").ToString, DES, True, Table.Tables("Tabla").Rows(0).Item("mailm").ToString)
                ' Err.Number is 0 only if no statement since On Error Resume Next failed, so a
                ' failure anywhere in building, saving or sending shows its description instead.
                If Err.Number = 0 Then MsgBox("Envío de información correcto") Else MsgBox(Err.Description)
            Else
                ' This prompt appears only when automatic sending is turned off.
                OPC = MsgBox("Desea exportar información a un archivo de Excel?", MsgBoxStyle.YesNo, "Cierre de Caja")

                If OPC = vbYes Then

                    ' As in the emailed branch, errors are skipped and execution continues; a
                    ' failure is shown instead of the success message.
                    On Error Resume Next

                    ' These counters are declared again here because the ones in the email branch
                    ' belong to the other block of the If.
                    Dim CantProd, CantServ As Integer
                    Dim Numero As Integer = 1
                    Dim doc As New SaveFileDialog With {.Filter = "Excel (*.xlsx)|*.xlsx"}
                    ' If the dialog is cancelled, nothing is built or saved and no message is
                    ' shown.
                    If doc.ShowDialog = DialogResult.OK Then
                        Dim Des1 As DataSet = New DataSet
                        Dim Data1 As OleDbDataAdapter = New OleDbDataAdapter("Select Cantidad, ControlaStock from cventas where ventas.fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "#", Conn)
                        Des1.Tables.Add("Tabla")
                        Data1.Fill(Des1.Tables("Tabla"))
                        For i = 0 To Des1.Tables("Tabla").Rows.Count - 1
                            If Des1.Tables("Tabla").Rows(i).Item("ControlaStock").ToString = "SI" Then
                                CantProd = CantProd + Val(Des1.Tables("Tabla").Rows(i).Item("Cantidad").ToString)
                            Else
                                CantServ = CantServ + Val(Des1.Tables("Tabla").Rows(i).Item("Cantidad").ToString)
                            End If
                        Next

                        ' Builds the same layout as the emailed workbook, but it is saved to the
                        ' file the user chose.
                        Dim Libro As XLWorkbook = New XLWorkbook()
                        Dim workSheet As IXLWorksheet = Libro.Worksheets.Add("Cierre de Caja")
                        Dim Fila As Integer = 2
                        For j = 0 To DataGridView2.Columns.Count - 1
                            workSheet.Cell(1, j + 1).Value = DataGridView2.Columns(j).HeaderText
                            workSheet.Cell(1, j + 1).Style.Font.Bold = True
                            workSheet.Cell(1, j + 1).Style.Fill.BackgroundColor = XLColor.Gray
                            workSheet.Cell(1, j + 1).Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                        Next

                        For filai As Integer = 0 To DataGridView2.Rows.Count - 1
                            If Not DataGridView2.Rows(filai).IsNewRow Then ' Asegúrate de no incluir filas vacías (la fila para nuevas entradas)
                                For columnaj As Integer = 0 To DataGridView2.Columns.Count - 1
                                    Dim cellValue As String = If(DataGridView2.Rows(filai).Cells(columnaj).Value IsNot Nothing, DataGridView2.Rows(filai).Cells(columnaj).Value.ToString(), "")

                                    workSheet.Cell(Fila, columnaj + 1).Value = cellValue
                                    workSheet.Cell(Fila, columnaj + 1).Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                                    If columnaj = 0 Then
                                        workSheet.Cell(Fila, columnaj + 1).Style.Font.Bold = True
                                        workSheet.Cell(Fila, columnaj + 1).Style.Fill.BackgroundColor = XLColor.LightGray
                                    Else
                                        If columnaj = 1 Then
                                            workSheet.Cell(Fila, columnaj + 1).Style.Fill.BackgroundColor = XLColor.White
                                        End If
                                    End If
                                Next
                                Fila += 1
                            End If
                        Next

                        workSheet.Cell("D1").Value = "Efectivo en Caja"
                        workSheet.Cell("D1").Style.Font.Bold = True
                        workSheet.Cell("D1").Style.Fill.BackgroundColor = XLColor.LightGray
                        workSheet.Cell("D1").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        workSheet.Cell("D2").Value = EfectCaja.Text
                        workSheet.Cell("D2").Style.Fill.BackgroundColor = XLColor.White
                        workSheet.Cell("D2").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        workSheet.Cell("D4").Value = "Total Productos"
                        workSheet.Cell("D4").Style.Font.Bold = True
                        workSheet.Cell("D4").Style.Fill.BackgroundColor = XLColor.LightGray
                        workSheet.Cell("D4").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        workSheet.Cell("D5").Value = CantProd
                        workSheet.Cell("D5").Style.Fill.BackgroundColor = XLColor.White
                        workSheet.Cell("D5").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        workSheet.Cell("D7").Value = "Total Servicios"
                        workSheet.Cell("D7").Style.Font.Bold = True
                        workSheet.Cell("D7").Style.Fill.BackgroundColor = XLColor.LightGray
                        workSheet.Cell("D7").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        workSheet.Cell("D8").Value = CantServ
                        workSheet.Cell("D8").Style.Fill.BackgroundColor = XLColor.White
                        workSheet.Cell("D8").Style.Border.OutsideBorder = XLBorderStyleValues.Thin

                        'Ajustar el ancho de las columnas
                        workSheet.Column("A").Width = 17
                        workSheet.Column("B").Width = 17
                        workSheet.Column("D").Width = 17

                        'Guarda el archivo Excel
                        Libro.SaveAs(doc.FileName)
                        ' As in the email branch, a failed statement anywhere after On Error
                        ' Resume Next shows its description instead of the success message.
                        If Err.Number = 0 Then MsgBox("Se exportó correctamente") Else MsgBox(Err.Description)
                    End If
                End If
            End If
        End If
    End Sub
End Class
