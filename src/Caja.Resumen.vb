' Builds, shows and prints the day's cash summary for the Caja form. Info totals today's Caja
' movements by payment medium, and today's PagoVentas by invoice type and by card entity, into
' DataGridView2. PrintPage prints a fiscal header, then the rows of DataGridView2, then the lowest
' and highest voucher numbers of types 001, 006 and 011 in today's CompAfip records, so Info must
' fill the grid before printing. Double-clicking a movement opens GroupBox6 with that sale's
' payment record, and Button14 hides it again. The OleDb queries share Funcionesbd.Conn, while
' SaveData runs a MySQL statement.
Imports System.Data.OleDb
Imports ClosedXML
Imports ClosedXML.Excel
Imports iTextSharp
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports iTextSharp.text.html.simpleparser
Imports MySql.Data.MySqlClient
Imports Google.Apis.Auth.OAuth2
Imports System.Security
Imports Google.Apis.Drive.v2
Imports Google.Apis.Drive.v2.Data
Imports Google.Apis.Services
Partial Public Class Caja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out one ticket page top to bottom, with y as the running baseline and k as the line
    ''' height. The header uses 12 px lines at 9 pt, and the totals use 16 px lines at 11 pt.
    ''' Everything fits on a single page.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim y, k As Integer
            y = 0 : k = 12
            Dim Formato As New StringFormat
            Dim fuente As New Font("Terminal", 9, FontStyle.Regular)
            y += k
            ' DatosFiscales holds the header fields by position: 2 and 3 are printed alone, 1
            ' after the CUIT label and 7 after the start-of-activities label.
            e.Graphics.DrawString(DatosFiscales(2), fuente, Brushes.Black, 0, y)
            y += k
            e.Graphics.DrawString(DatosFiscales(3), fuente, Brushes.Black, 0, y)
            y += k
            e.Graphics.DrawString("CUIT Nro: " & DatosFiscales(1), fuente, Brushes.Black, 0, y)
            y += k
            e.Graphics.DrawString("Inicio de Actividades: " & DatosFiscales(7), fuente, Brushes.Black, 0, y)
            If TipoAfip = "Monotributo" Then
                y += k
                e.Graphics.DrawString("IVA MONOTRIBUTO", fuente, Brushes.Black, 0, y)
            Else
                y += k
                e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", fuente, Brushes.Black, 0, y)
            End If
            y += k
            e.Graphics.DrawString("Fecha " & Date.Now.ToShortDateString, fuente, Brushes.Black, 0, y)
            ' Far alignment makes the text end at x = 240, so the time is right-aligned on the
            ' same line as the date.
            Formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString("Hora " & Date.Now.ToLongTimeString, fuente, Brushes.Black, 240, y, Formato)
            y += k
            fuente = New Font("Terminal", 11, FontStyle.Regular)
            k = 16
            ' Prints the rows Info left in DataGridView2, with the label on the left and the
            ' amount right-aligned at x = 240.
            If DataGridView2.Rows.Count > 0 Then
                For x As Integer = 0 To DataGridView2.Rows.Count - 1
                    y += k
                    e.Graphics.DrawString(DataGridView2(0, x).Value.ToString, fuente, Brushes.Black, 0, y)
                    Formato.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(DataGridView2(1, x).Value.ToString, fuente, Brushes.Black, 240, y, Formato)
                Next
            End If
            y += k
            fuente = New Font("Terminal", 9, FontStyle.Regular)
            Dim dt As New DataSet
            Dim adp As OleDbDataAdapter
            ' The escaped slashes keep a literal "/" whatever the regional date separator, so the
            ' Access date literal always reads as #MM/dd/yyyy#. Ordering by id does not order by
            ' number, so the loop below works out the min and max itself.
            adp = New OleDbDataAdapter("Select * from CompAfip where Fecha = #" & Format(Date.Now.Date, "MM\/dd\/yyyy") & "# order by id", Funcionesbd.Conn)
            dt.Tables.Add("Tabla")
            adp.Fill(dt.Tables("Tabla"))
            ' Each pair holds the lowest and highest NumeroComp seen for one voucher type. Zero
            ' means nothing has been seen yet, because Integer locals start at 0.
            Dim D001Desde, D001Hasta, D006Desde, D006Hasta, D011Desde, D011Hasta As Integer
            For x As Integer = 0 To dt.Tables("Tabla").Rows.Count - 1
                If dt.Tables("Tabla").Rows(x).Item("TipoComp").ToString = "001" Then
                    ' NumeroComp is converted from text for the comparison. A zero bound is
                    ' replaced by the first value met, so numbers 15, 12, 20 give desde 12 and
                    ' hasta 20.
                    If D001Desde > dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D001Desde = 0 Then D001Desde = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                    If D001Hasta < dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D001Hasta = 0 Then D001Hasta = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                End If
                If dt.Tables("Tabla").Rows(x).Item("TipoComp").ToString = "006" Then
                    If D006Desde > dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D006Desde = 0 Then D006Desde = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                    If D006Hasta < dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D006Hasta = 0 Then D006Hasta = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                End If
                If dt.Tables("Tabla").Rows(x).Item("TipoComp").ToString = "011" Then
                    If D011Desde > dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D011Desde = 0 Then D011Desde = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                    If D011Hasta < dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString Or D011Hasta = 0 Then D011Hasta = dt.Tables("Tabla").Rows(x).Item("NumeroComp").ToString
                End If
            Next
            ' A type with no vouchers today keeps desde = 0, and its line is left out.
            If D001Desde <> 0 Then
                y += k
                e.Graphics.DrawString("Comp. 001: desde " & D001Desde & " hasta " & D001Hasta, fuente, Brushes.Black, 0, y)
            End If
            If D006Desde <> 0 Then
                y += k
                e.Graphics.DrawString("Comp. 006: desde " & D006Desde & " hasta " & D006Hasta, fuente, Brushes.Black, 0, y)
            End If
            If D011Desde <> 0 Then
                y += k
                e.Graphics.DrawString("Comp. 011: desde " & D011Desde & " hasta " & D011Hasta, fuente, Brushes.Black, 0, y)
            End If
            y += k
            y += k
            ' Draws a lone dot two lines below the last text, so the page prints down to that
            ' point.
            e.Graphics.DrawString(".", fuente, Brushes.Black, 0, y)


            e.HasMorePages = False
        Catch ex As Exception
            ' Any error while drawing, querying or converting ends this page and is shown to the
            ' user instead of being raised to the print engine.
            MessageBox.Show("ERROR: " & ex.Message, "Administrador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Runs one SQL statement on a new MySQL connection, which Using closes. If any exception
    ''' occurs, the same statement runs once more on a fresh connection. A second failure goes to
    ''' the caller.
    ''' </summary>
    Sub SaveData(ByVal Cadena As String)
        Try
            Using connection As MySqlConnection = New MySqlConnection(Conexion.ConexionCadena)
                Dim command As MySqlCommand = New MySqlCommand(Cadena, connection)
                command.Connection.Open()
                command.ExecuteNonQuery()
            End Using
        Catch ex As Exception

            Using connection As MySqlConnection = New MySqlConnection(Conexion.ConexionCadena)
                Dim command As MySqlCommand = New MySqlCommand(Cadena, connection)
                command.Connection.Open()
                command.ExecuteNonQuery()
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds DataGridView2 with today's totals. Cash, card and MercadoPago come from the Caja
    ''' movements. Invoice totals, credit and debit by entity, and transfers come from PagoVentas.
    ''' Amounts are read as grid or field text and converted to Double implicitly.
    ''' </summary>
    Private Sub Info()
        Dim TotalFiscal, TotalManual As Double

        ' Index 1 holds income (column 6) and index 2 holds outflow (column 7). For cash, index 0
        ' holds the closing withdrawals, and index 0 is later reused for the net of each medium.
        Dim TotEfec(2), TotTarj(2), TotMP(2) As Double

        ' The loop below reads today's movements from DataGridView1: column 4 is the concept,
        ' column 5 the payment medium, column 6 the amount in and column 7 the amount out.
        Llenar("Select * from Caja where Fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "# order by id")
        ' Cleared first, so repeated calls rebuild the summary instead of appending to it.
        DataGridView2.Rows.Clear()
        If DataGridView1.Rows.Count > 0 Then
            For x As Integer = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1(5, x).Value.ToString = ("Efectivo") Then
                    TotEfec(1) += DataGridView1(6, x).Value.ToString
                    ' Column-7 amounts of "Retiro Cierre Caja" rows count as withdrawals, not as
                    ' ordinary cash outflow.
                    If DataGridView1(4, x).Value.ToString = "Retiro Cierre Caja" Then
                        TotEfec(0) += DataGridView1(7, x).Value.ToString
                    Else
                        TotEfec(2) += DataGridView1(7, x).Value.ToString
                    End If
                End If

                If DataGridView1(5, x).Value.ToString = ("Tarjeta") Then
                    TotTarj(1) += DataGridView1(6, x).Value.ToString
                    TotTarj(2) += DataGridView1(7, x).Value.ToString

                End If
                If DataGridView1(5, x).Value.ToString = ("MercadoPago") Then
                    TotMP(1) += DataGridView1(6, x).Value.ToString
                    TotMP(2) += DataGridView1(7, x).Value.ToString

                End If
            Next
        End If
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Ingreso Efectivo")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(1), 2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Egreso Efectivo")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(2), 2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Retiro de Caja")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(0), 2)
        ' Net cash is income minus outflow minus withdrawals. For example, 1000 in, 200 out and
        ' 300 withdrawn give 500. The -1 passed to FormatNumber below uses the regional default
        ' number of decimals.
        TotEfec(0) = TotEfec(1) - TotEfec(2) - TotEfec(0)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Efectivo Total")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotEfec(0), -1)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Ingreso Tarjeta")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(1), 2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Egreso Tarjeta")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(2), 2)
        ' Card and MercadoPago nets have no withdrawal term; they are just income minus outflow.
        TotTarj(0) = TotTarj(1) - TotTarj(2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Tarjeta Total")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotTarj(0), -1)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Ingreso MercadoPago")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(1), 2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Egreso MercadoPago")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(2), 2)
        TotMP(0) = TotMP(1) - TotMP(2)
        DataGridView2.Rows.Add()
        DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("MercadoPago Total")
        DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotMP(0), 2)

        Dim Transfer As Double
        ' Rows 0 to 10 leave room for 11 distinct entities. Column 1 holds the entity name, column
        ' 2 its running total as text, and column 0 is unused.
        Dim TotCredito(10, 2) As String
        ' Same layout as TotCredito, for debit entities.
        Dim TotDebito(10, 2) As String

        Dim dta As New DataSet
        Dim dad As OleDbDataAdapter
        dad = New OleDbDataAdapter("Select * from PagoVentas where Fecha = #" & Format(Date.Today, "MM\/dd\/yyyy") & "#", Funcionesbd.Conn)
        dta.Tables.Add("Tabla")
        dad.Fill(dta.Tables("Tabla"))
        ' Fill leaves a closed connection closed. The explicit Close keeps the shared connection
        ' closed for later users.
        Funcionesbd.Conn.Close()
        ' With no payments today, none of the invoice, card or transfer rows are added to the
        ' summary.
        If dta.Tables("Tabla").Rows.Count > 0 Then
            For x As Integer = 0 To dta.Tables("Tabla").Rows.Count - 1
                ' Only "Fiscal" and "Manual" rows count; each sums its cash, MercadoPago and card
                ' amounts.
                If dta.Tables("Tabla").Rows(x).Item("TipoFact").ToString = "Fiscal" Then
                    TotalFiscal += dta.Tables("Tabla").Rows(x).Item("PagoEfectivo").ToString
                    TotalFiscal += dta.Tables("Tabla").Rows(x).Item("PagoMercadoPago").ToString
                    TotalFiscal += dta.Tables("Tabla").Rows(x).Item("PagoTarjeta").ToString
                End If
                If dta.Tables("Tabla").Rows(x).Item("TipoFact").ToString = "Manual" Then
                    TotalManual += dta.Tables("Tabla").Rows(x).Item("PagoEfectivo").ToString
                    TotalManual += dta.Tables("Tabla").Rows(x).Item("PagoMercadoPago").ToString
                    TotalManual += dta.Tables("Tabla").Rows(x).Item("PagoTarjeta").ToString
                End If

                Dim Cadena As String
                Dim Tipos() As String
                Dim Entidades() As String
                Dim Montos() As String
                ' TipoTarjeta and EntidadTarjeta hold "/"-separated lists that match by position.
                Cadena = dta.Tables("Tabla").Rows(x).Item("TipoTarjeta").ToString
                Tipos = Cadena.Split("/")

                Cadena = dta.Tables("Tabla").Rows(x).Item("EntidadTarjeta").ToString
                Entidades = Cadena.Split("/")

                ' With a single card type, the whole PagoTarjeta amount belongs to it. With
                ' several, the split amounts are read from ComentariosMP. For example, types
                ' "CREDITO/DEBITO", entities "A/B" and amounts "300/200" give A 300 on credit and
                ' B 200 on debit.
                If Tipos.Length = 1 Then
                    Cadena = dta.Tables("Tabla").Rows(x).Item("PagoTarjeta").ToString
                Else
                    Cadena = dta.Tables("Tabla").Rows(x).Item("ComentariosMP").ToString
                End If

                Montos = Cadena.Split("/")
                For zz As Integer = 0 To Tipos.Length - 1

                    'a partir de aca, Entidades contiene entidad tarjeta, como una empresa de tarjeta de credito y Montos son los montos a cada una de estas empresas de tarjeta de credito. El mismo numero de pocision
                    'de Montos pertenece a cada una de las empresas de credito de Entidades.
                    If Tipos(zz) = "CREDITO" Then
                        Dim Bandpar1 As Boolean = False
                        ' Adds the amount to every slot whose name matches this entity.
                        For zzz As Integer = 0 To 10
                            If TotCredito(zzz, 1) = Entidades(zz) Then
                                ' The running total is text. Adding a Double converts it to a
                                ' number, sums, and stores the result back as text.
                                TotCredito(zzz, 2) += CDbl(Montos(zz))
                                Bandpar1 = True
                            End If
                        Next
                        ' An unseen entity takes the first slot with no name. The flag stops it
                        ' filling further empty slots. When all 11 slots are named, a new entity
                        ' finds no slot and its amount is not added.
                        If Bandpar1 = False Then
                            For zzz As Integer = 0 To 10
                                If TotCredito(zzz, 1) = "" And Bandpar1 = False Then
                                    TotCredito(zzz, 1) = Entidades(zz)
                                    TotCredito(zzz, 2) = CDbl(Montos(zz))
                                    Bandpar1 = True
                                End If
                            Next
                        End If
                    End If

                    If Tipos(zz) = "DEBITO" Then
                        Dim Bandpar1 As Boolean = False
                        For zzz As Integer = 0 To 10
                            If TotDebito(zzz, 1) = Entidades(zz) Then
                                TotDebito(zzz, 2) += CDbl(Montos(zz))
                                Bandpar1 = True
                            End If
                        Next
                        If Bandpar1 = False Then
                            For zzz As Integer = 0 To 10
                                If TotDebito(zzz, 1) = "" And Bandpar1 = False Then
                                    TotDebito(zzz, 1) = Entidades(zz)
                                    TotDebito(zzz, 2) = CDbl(Montos(zz))
                                    Bandpar1 = True
                                End If
                            Next
                        End If
                    End If
                    ' Transfers are not split by entity; their amounts go into one total.
                    If Tipos(zz) = "TRANSFERENCIA" Then
                        Transfer += Montos(zz)
                    End If
                Next
            Next

            DataGridView2.Rows.Add()
            DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Total Factura Fiscal")
            DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotalFiscal, 2)
            TotMP(0) = TotMP(1) - TotMP(2)
            DataGridView2.Rows.Add()
            DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Total Factura Manual")
            DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotalManual, 2)

            ' Each card section starts with a heading row whose amount column shows a dash line.
            ' One row per named entity follows, in the order the entities first appeared.
            DataGridView2.Rows.Add()
            DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Tarj. de Crédito")
            DataGridView2(1, DataGridView2.Rows.Count - 1).Value = "--------------"
            For bx As Integer = 0 To 10
                If TotCredito(bx, 1) <> "" Then
                    DataGridView2.Rows.Add()
                    DataGridView2(0, DataGridView2.Rows.Count - 1).Value = (TotCredito(bx, 1))
                    DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotCredito(bx, 2), 2)
                End If

            Next
            DataGridView2.Rows.Add()
            DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Tarj. de Débito")
            DataGridView2(1, DataGridView2.Rows.Count - 1).Value = "--------------"
            For bx As Integer = 0 To 10
                If TotDebito(bx, 1) <> "" Then
                    DataGridView2.Rows.Add()
                    DataGridView2(0, DataGridView2.Rows.Count - 1).Value = (TotDebito(bx, 1))
                    DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(TotDebito(bx, 2), 2)
                End If

            Next
            DataGridView2.Rows.Add()
            DataGridView2(0, DataGridView2.Rows.Count - 1).Value = ("Transferencias")
            DataGridView2(1, DataGridView2.Rows.Count - 1).Value = FormatNumber(Transfer, 2)

        End If

        ' The summary panel is shown at the top-left only after all rows are in place.
        DataGridView2.AutoResizeColumns()
        GroupBox8.Visible = True
        GroupBox8.Location = New System.Drawing.Point(0, 3)
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Opens GroupBox6 with the details of the sale in the double-clicked movement; column 1 of
    ''' DataGridView1 holds the sale id. Header clicks (RowIndex &lt; 0) are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        GroupBox6.Location = New System.Drawing.Point(2, 2)
        GroupBox6.Visible = True
        ' Quotes in the id are doubled so the value stays inside the SQL string literal.
        Llenar2("Select * from ventas where IdVenta like '" & DataGridView1(1, e.RowIndex).Value.ToString().Replace("'", "''") & "'")
        IdVenta.Text = DataGridView1(1, e.RowIndex).Value.ToString()

        Dim dt As New DataSet
        Dim dp As OleDbDataAdapter
        ' OleDb binds "?" parameters by position, so the name given to AddWithValue has no effect
        ' on the match.
        dp = New OleDbDataAdapter("Select * from PagoVentas where IdVenta like ?", Funcionesbd.Conn)
        dp.SelectCommand.Parameters.AddWithValue("@IdVenta", DataGridView1(1, e.RowIndex).Value.ToString())
        dt.Tables.Add("Tabla")
        dp.Fill(dt.Tables("Tabla"))
        Funcionesbd.Conn.Close()
        ' At least one PagoVentas row must match the id; only the first row is shown.
        Fecha.Text = Format(dt.Tables("Tabla").Rows(0).Item("Fecha").ToString(), "Short Date")
        Hora.Text = dt.Tables("Tabla").Rows(0).Item("Hora").ToString
        TotVta.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("TotalVta").ToString, 2)
        Desc.Text = dt.Tables("Tabla").Rows(0).Item("TotalDescuento").ToString
        Recarg.Text = dt.Tables("Tabla").Rows(0).Item("TotalRecargo").ToString
        ImpDesc.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("ImporteDescuento").ToString, 2)
        ImpRec.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("ImporteRecargo").ToString, 2)
        TotFinal.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("TotalFinal").ToString, 2)
        Efect.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("PagoEfectivo").ToString, 2)
        Tarjeta2.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("PagoTarjeta").ToString, 2)
        MP.Text = FormatNumber(dt.Tables("Tabla").Rows(0).Item("PagoMercadoPago").ToString, 2)
        TipoTarj.Text = dt.Tables("Tabla").Rows(0).Item("TipoTarjeta").ToString
        TipoFact.Text = dt.Tables("Tabla").Rows(0).Item("TipoFact").ToString
        NroFact.Text = dt.Tables("Tabla").Rows(0).Item("NumeroFact").ToString
        EntidadTarj.Text = dt.Tables("Tabla").Rows(0).Item("EntidadTarjeta").ToString
        CuponTarj.Text = dt.Tables("Tabla").Rows(0).Item("CuponTarjeta").ToString
        CuotasTarj.Text = dt.Tables("Tabla").Rows(0).Item("CuotasTarjeta").ToString
        ComentarioMP.Text = dt.Tables("Tabla").Rows(0).Item("ComentariosMP").ToString

    End Sub

    ''' <summary>
    ''' Hides the sale detail panel that the double-click handler opened.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        GroupBox6.Visible = False
    End Sub

End Class
