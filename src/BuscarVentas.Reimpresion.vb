' Reprints a sale's fiscal ticket and handles a few other form events. Button15_Click fills the
' shared arrays FF (customer billing condition, name, document) and Fdatos (CAE, its due date,
' code text) from the database. It then starts a PrintDocument whose PrintPage handler,
' TicketReimpresion, draws the ticket from those arrays, DatosFiscales, Velocidad and the form's
' controls and grid. So both arrays must be filled before Print is called. The file also fills the
' card-entity list from the chosen card type, maps a VAT-condition text to an integer code, and
' copies the results grid to the clipboard.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Gma.QrCodeNet.Encoding
Imports FiscalNET


Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the whole ticket on one page, top to bottom. Each line first advances LineaImp and
    ''' then draws at that height. Text is placed three ways: left-aligned at x 0, centered on x
    ''' 140, or right-aligned against x 280 through sf, and sf's alignment is reset before each
    ''' right or centered draw.
    ''' </summary>
    Private Sub TicketReimpresion(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            ' LineaImp is the running vertical position, and Salto is the step per line. Salto is
            ' 12 for the header, 16 for the items and totals, and 12 again from the QR or code
            ' image onward.
            Dim LineaImp As Integer = 0
            Dim Salto As Integer = 12
            Dim sf As New StringFormat
            Dim defaultFont = New Font("Terminal", 9, FontStyle.Regular)
            Dim Nfact As String, Pv As String
            Dim Artic As String, Precio As String
            Dim Importe As Double
            LineaImp = LineaImp + Salto

            ' DatosFiscales holds the issuer's data by position: 2 and 3 are the heading lines, 1
            ' the CUIT, 7 the start of activities, 6 the gross-income number, 8 the point of sale
            ' and 9 the QR switch.
            e.Graphics.DrawString(DatosFiscales(2), defaultFont, Brushes.Black, 0, LineaImp)
            LineaImp = LineaImp + Salto
            e.Graphics.DrawString(DatosFiscales(3), defaultFont, Brushes.Black, 0, LineaImp)
            LineaImp = LineaImp + Salto
            e.Graphics.DrawString("CUIT Nro: " & DatosFiscales(1), defaultFont, Brushes.Black, 0, LineaImp)
            LineaImp = LineaImp + Salto
            e.Graphics.DrawString("Inicio de Actividades: " & DatosFiscales(7), defaultFont, Brushes.Black, 0, LineaImp)
            LineaImp = LineaImp + Salto
            e.Graphics.DrawString("Ing. Brutos Nro: " & DatosFiscales(6), defaultFont, Brushes.Black, 0, LineaImp)

            If Me.Velocidad = "Monotributo" Then
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("IVA MONOTRIBUTO", defaultFont, Brushes.Black, 0, LineaImp)
            Else
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", defaultFont, Brushes.Black, 0, LineaImp)
            End If

            ' Only the exact text "Resp Inscripto" produces invoice A and the net-of-VAT figures.
            ' Every other value, including an empty one, prints invoice B. A Monotributo issuer
            ' prints invoice C either way, at prices with VAT.
            Dim FacturaA As Boolean = Velocidad <> "Monotributo" And FF(0) = "Resp Inscripto"
            If FF(0) = "Resp Inscripto" Then
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("A IVA RESPONSABLE INSCRIPTO", defaultFont, Brushes.Black, 0, LineaImp)
                defaultFont = New Font("Terminal", 12, FontStyle.Regular)
                sf.Alignment = StringAlignment.Center
                LineaImp = LineaImp + Salto + 5
                e.Graphics.DrawString(If(Velocidad = "Monotributo", "FACTURA C", "FACTURA A"), defaultFont, Brushes.Black, 140, LineaImp, sf)
                defaultFont = New Font("Terminal", 9, FontStyle.Regular)
                LineaImp = LineaImp + Salto + 5
                e.Graphics.DrawString(If(Velocidad = "Monotributo", "Original (Cod.011)", "Original (Cod.001)"), defaultFont, Brushes.Black, 140, LineaImp, sf)
            Else
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("A CONSUMIDOR FINAL", defaultFont, Brushes.Black, 0, LineaImp)
                defaultFont = New Font("Terminal", 12, FontStyle.Regular)
                sf.Alignment = StringAlignment.Center
                LineaImp = LineaImp + Salto + 5
                e.Graphics.DrawString(If(Velocidad = "Monotributo", "FACTURA C", "FACTURA B"), defaultFont, Brushes.Black, 140, LineaImp, sf)
                defaultFont = New Font("Terminal", 9, FontStyle.Regular)
                LineaImp = LineaImp + Salto + 5
                e.Graphics.DrawString(If(Velocidad = "Monotributo", "Original (Cod.011)", "Original (Cod.006)"), defaultFont, Brushes.Black, 140, LineaImp, sf)
            End If

            ' Both numbers are zero-padded to fixed widths. For example, NroFact "123" prints as
            ' "00000123", and point of sale "3" prints as "00003".
            Nfact = NroFact.Text
            Nfact = Nfact.PadLeft(8, "0")
            Pv = DatosFiscales(8)
            Pv = Pv.PadLeft(5, "0")
            LineaImp = LineaImp + Salto + 5
            sf.Alignment = StringAlignment.Far
            e.Graphics.DrawString("P.V. Nº " & Pv & " Comp. Nº " & Nfact, defaultFont, Brushes.Black, 280, LineaImp, sf)
            LineaImp = LineaImp + Salto

            sf.Alignment = StringAlignment.Far
            e.Graphics.DrawString("Fecha " & Fecha.Text & " Hora " & Hora.Text, defaultFont, Brushes.Black, 280, LineaImp, sf)

            ' Button15_Click sets FF(2) to "1" for an unknown or default customer, so the customer
            ' block is printed only when a real document number was loaded.
            If FF(2) <> "1" Then
                LineaImp = LineaImp + Salto
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Descripcion: " & FF(1), defaultFont, Brushes.Black, 0, LineaImp)
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Doc./Cuit: " & FF(2), defaultFont, Brushes.Black, 0, LineaImp)
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Direccion: " & FF(3), defaultFont, Brushes.Black, 0, LineaImp)
            End If

            LineaImp = LineaImp + Salto


            ' From here Salto becomes 16, so item and total lines are spaced wider than the
            ' header.
            defaultFont = New Font("Terminal", 9, FontStyle.Regular)
            Salto = 16

            If DataGridView2.Rows.Count > 0 Then
                For j As Integer = 0 To DataGridView2.Rows.Count - 1
                    ' Column 3 is the description, cut to 35 characters. Column 4 is the quantity
                    ' and column 8 the unit price with VAT.
                    Artic = Microsoft.VisualBasic.Strings.Left(DataGridView2.Item(3, j).Value.ToString, 35)
                    ' Pv no longer holds the point of sale here; it is reused for the row's
                    ' quantity.
                    Pv = DataGridView2.Item(4, j).Value.ToString
                    If FacturaA Then
                        ' On invoice A the unit price is shown net of 21% VAT. For example, 121
                        ' prints as 100.00.
                        Precio = FormatNumber((DataGridView2.Item(8, j).Value.ToString) / 1.21, 2)
                    Else
                        Precio = DataGridView2.Item(8, j).Value.ToString
                    End If
                    LineaImp = LineaImp + Salto
                    e.Graphics.DrawString(Pv & "  X  " & Precio, defaultFont, Brushes.Black, 0, LineaImp)
                    LineaImp = LineaImp + Salto
                    e.Graphics.DrawString(Artic, defaultFont, Brushes.Black, 0, LineaImp)
                    sf.Alignment = StringAlignment.Far
                    ' The line total is the shown price times the quantity, so on invoice A it
                    ' uses the already rounded net price. For example, 2 X 100.00 gives 200.00.
                    Precio = FormatNumber(CDbl(Precio) * CDbl(Pv), 2)
                    e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
                    ' Importe always adds up the raw price with VAT times the quantity, whatever
                    ' the invoice letter. It feeds only the percentage discount and surcharge
                    ' below, not the printed totals.
                    Importe = Importe + (CDbl(DataGridView2.Item(4, j).Value) * CDbl(DataGridView2.Item(8, j).Value))
                Next
            End If

            ' The text-to-number comparison throws if the box holds something that is not a
            ' number. The Catch then shows the message, and nothing after this point is drawn.
            If Desc.Text <> 0 Then
                Dim IDesc As Double
                ' The percentage discount is taken from the item sum. For example, Importe 1000
                ' with Desc 10 gives IDesc 100 and leaves Importe at 900.
                IDesc = ((Importe * Desc.Text) / 100)
                Importe = Importe - IDesc
                If FacturaA Then
                    Precio = FormatNumber((IDesc / 1.21), 2)
                Else
                    Precio = FormatNumber(IDesc, 2)
                End If
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Descuento...", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
            End If

            If Recarg.Text <> 0 Then
                Dim IRec As Double
                ' The surcharge percentage applies to the amount already reduced by the discount.
                ' Continuing the example, 900 with Recarg 5 gives 45, and Importe becomes 945.
                ' Reordering these blocks would change the printed amounts.
                IRec = ((Importe * Recarg.Text) / 100)
                Importe = Importe + IRec
                If FacturaA Then
                    Precio = FormatNumber((IRec / 1.21), 2)
                Else
                    Precio = FormatNumber(IRec, 2)
                End If
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Recargo...", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
            End If

            ' The fixed-amount discount and surcharge come after both percentages and are printed
            ' as entered, or net of VAT on invoice A.
            If ImpDesc.Text <> 0 Then
                Dim IDesc As Double
                IDesc = CDbl(ImpDesc.Text)
                Importe = Importe - IDesc
                If FacturaA Then
                    Precio = FormatNumber((IDesc / 1.21), 2)
                Else
                    Precio = FormatNumber(IDesc, 2)
                End If
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Descuento...", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
            End If

            If ImpRec.Text <> 0 Then
                Dim IRec As Double
                IRec = CDbl(ImpRec.Text)
                Importe = Importe + IRec
                If FacturaA Then
                    Precio = FormatNumber((IRec / 1.21), 2)
                Else
                    Precio = FormatNumber(IRec, 2)
                End If
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Recargo...", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
            End If

            ' The total always comes from TotFinal.Text, not from Importe.
            If FacturaA Then
                LineaImp = LineaImp + Salto + Salto
                e.Graphics.DrawString("SUBTOTAL", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                ' The subtotal is the total divided by 1.21, and VAT is the total minus that
                ' rounded subtotal, so the two always add up to the printed total. For example,
                ' 1210 gives 1000.00 and 210.00.
                Precio = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
                e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("IVA 21%", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                Precio = FormatNumber(CDbl(TotFinal.Text) - CDbl(Precio), 2)
                e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)
                defaultFont = New Font("Terminal", 11, FontStyle.Regular)
                LineaImp = LineaImp + Salto + Salto
                e.Graphics.DrawString("TOTAL", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString(TotFinal.Text, defaultFont, Brushes.Black, 280, LineaImp, sf)
            Else
                ' Invoices B and C print only the total, followed by the consumer-transparency
                ' block in a 7-point font.
                defaultFont = New Font("Terminal", 11, FontStyle.Regular)
                LineaImp = LineaImp + Salto + Salto
                e.Graphics.DrawString("TOTAL", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString(TotFinal.Text, defaultFont, Brushes.Black, 280, LineaImp, sf)
                defaultFont = New Font("Terminal", 7, FontStyle.Regular)
                LineaImp = LineaImp + Salto + Salto
                e.Graphics.DrawString("Régimen de Transparencia Fiscal al Consumidor (Ley 27.743)", defaultFont, Brushes.Black, 0, LineaImp)

                ' The contained VAT is worked out as on invoice A: the total minus the total
                ' divided by 1.21, rounded. This is done for invoice C as well.
                Precio = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
                Precio = FormatNumber(CDbl(TotFinal.Text) - CDbl(Precio), 2)

                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("IVA Contenido: $", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Precio, defaultFont, Brushes.Black, 280, LineaImp, sf)

                LineaImp = LineaImp + Salto
                e.Graphics.DrawString("Otros Impuestos Nacionales Indirectos: $", defaultFont, Brushes.Black, 0, LineaImp)
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString("0,00", defaultFont, Brushes.Black, 280, LineaImp, sf)

                ' The legend text is drawn one line per string returned by
                ' DividirTextoPorCaracteres for width 40.
                If LeyIB = "SI" Then
                    Dim LeyCompleta As List(Of String) = DividirTextoPorCaracteres(Leyenda, 40)
                    For Each linea As String In LeyCompleta
                        LineaImp += Salto
                        e.Graphics.DrawString(linea, defaultFont, Brushes.Black, 0, LineaImp)

                    Next
                End If

                If Ley147 = "SI" Then
                    sf.Alignment = StringAlignment.Center
                    LineaImp = LineaImp + Salto
                    e.Graphics.DrawString("147 - Teléfono Gratuito CABA,", defaultFont, Brushes.Black, 140, LineaImp, sf)
                    LineaImp = LineaImp + Salto
                    e.Graphics.DrawString("Área de Defensa y Protección al Consumidor", defaultFont, Brushes.Black, 140, LineaImp, sf)
                End If

            End If


            ' When DatosFiscales(9) is not "NO", Fdatos(4) is turned into a QR image by the QR
            ' control. A clone of that image is drawn 100 by 100 at x 90.
            If DatosFiscales(9) <> "NO" Then
                QrCodeImgControl1.Text = Fdatos(4)
                PictureBox1.Image = CType(QrCodeImgControl1.Image.Clone, Image)
                LineaImp = LineaImp + Salto + Salto
                e.Graphics.DrawImage(PictureBox1.Image, 90, LineaImp, 100, 100)
                Salto = 12
                ' The position then moves 8 lines of 12, that is 96, past the image. The next step
                ' adds 24 more before the footer text.
                LineaImp = LineaImp + (Salto * 8)

            Else
                LineaImp = LineaImp + Salto + Salto
                ' With the QR off, whatever image PictureBox1 already holds is drawn 231 by 44.
                ' Beneath it goes the code text with every "*" removed, so "*123*" prints as
                ' "123".
                e.Graphics.DrawImage(PictureBox1.Image, 5, LineaImp, 231, 44)
                Salto = 12
                defaultFont = New Font("Terminal", 7, FontStyle.Regular)
                sf.Alignment = StringAlignment.Center
                LineaImp = LineaImp + Salto + Salto + Salto + Salto
                Nfact = Fdatos(4)
                Nfact = Nfact.Replace("*", "")
                e.Graphics.DrawString(Nfact, defaultFont, Brushes.Black, 140, LineaImp, sf)
            End If

            defaultFont = New Font("Terminal", 9, FontStyle.Regular)
            ' The footer always uses a 9-point font and 12-pixel steps. The CAE sits at the left
            ' and its due date at the right of the same line.
            LineaImp = LineaImp + Salto + Salto
            sf.Alignment = StringAlignment.Center
            e.Graphics.DrawString("Referencia Electronica del Comprobante", defaultFont, Brushes.Black, 140, LineaImp, sf)
            LineaImp = LineaImp + Salto
            sf.Alignment = StringAlignment.Near
            e.Graphics.DrawString("CAE: " & Fdatos(1), defaultFont, Brushes.Black, 0, LineaImp, sf)
            sf.Alignment = StringAlignment.Far
            e.Graphics.DrawString("Vto.: " & Fdatos(2), defaultFont, Brushes.Black, 280, LineaImp, sf)

            sf.Alignment = StringAlignment.Center
            LineaImp = LineaImp + Salto + Salto
            e.Graphics.DrawString("Gracias por su compra", defaultFont, Brushes.Black, 140, LineaImp, sf)

            LineaImp = LineaImp + Salto + Salto
            ' A single dot is the last thing drawn, two lines below the thanks message.
            e.Graphics.DrawString(".", defaultFont, Brushes.Black, 0, LineaImp)

            ' The ticket is always one page. Anything drawn below the page height set in
            ' Button15_Click does not go onto a further page.
            e.HasMorePages = False

        Catch EX As Exception
            ' Any error while drawing, including a failed number conversion or an empty Fdatos(4)
            ' for the QR, ends up here. Lines drawn so far are still printed.
            MessageBox.Show("ERROR: " & EX.Message, "Administrador", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the customer and electronic-invoice data for the current sale, then prints the reprint
    ''' through TicketReimpresion. PrintDocument.Print raises PrintPage, which reads FF and Fdatos
    ''' as set here.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim DTCf As New DataSet
        Dim DACf As OleDbDataAdapter

        ' "-" in Cliente means no customer, so the consumer-final defaults are used.
        If Cliente.Text <> "-" Then
            Dim DTC As New DataSet
            Dim DAC As OleDbDataAdapter
            DAC = New OleDbDataAdapter("Select * from Clientes where CodCliente = ?", Funcionesbd.Conn)
            DAC.SelectCommand.Parameters.AddWithValue("?", Cliente.Text)
            DTC.Tables.Add("Tabla")
            DAC.Fill(DTC.Tables("Tabla"))
            Funcionesbd.Conn.Close()

            ' Only an exact single match loads the customer's data. No match or duplicate codes
            ' fall back to the defaults.
            If DTC.Tables("Tabla").Rows.Count = 1 Then
                FF(0) = DTC.Tables("Tabla").Rows(0).Item("Facturacion").ToString
                FF(1) = DTC.Tables("Tabla").Rows(0).Item("DescCliente").ToString
                FF(2) = DTC.Tables("Tabla").Rows(0).Item("Documento").ToString
            Else
                FF(0) = "Consumidor Final"
                FF(1) = ""
                FF(2) = "1"
            End If

        Else
            FF(0) = "Consumidor Final"
            FF(1) = ""
            FF(2) = "1"
        End If

        ' Only the first CompAfip row for the sale is used, even if the sale has several.
        DACf = New OleDbDataAdapter("Select * from CompAfip where IdVenta = ?", Funcionesbd.Conn)
        DACf.SelectCommand.Parameters.AddWithValue("?", IdVenta.Text)
        DTCf.Tables.Add("Tabla")
        DACf.Fill(DTCf.Tables("Tabla"))
        Funcionesbd.Conn.Close()

        ' When there is no CompAfip row for the sale, the CAE, its due date and the code are
        ' empty, not those of the sale printed before.
        If DTCf.Tables("Tabla").Rows.Count > 0 Then
            Fdatos(1) = DTCf.Tables("Tabla").Rows(0).Item("CAE").ToString
            Fdatos(2) = DTCf.Tables("Tabla").Rows(0).Item("VencCAE").ToString
            Fdatos(4) = DTCf.Tables("Tabla").Rows(0).Item("CodBarras").ToString
        Else
            Fdatos(1) = ""
            Fdatos(2) = ""
            Fdatos(4) = ""
        End If

        Dim pdImpresion As New PrintDocument
        AddHandler pdImpresion.PrintPage, AddressOf TicketReimpresion

        ' The printer is chosen by name from Me.IP.
        pdImpresion.PrinterSettings.PrinterName = Me.IP

        ' PaperSize is in hundredths of an inch, so the page is 2.4 by 10 inches.
        Dim paperSize As System.Drawing.Printing.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", 240, 1000)
        pdImpresion.PrinterSettings.DefaultPageSettings.PaperSize = paperSize
        pdImpresion.Print()

    End Sub

    ''' <summary>
    ''' Refills the Entidad list to match the chosen card type. With credit or debit it reloads the
    ''' entities marked Habilitada = 'SI'. Any other type leaves "TRANSFERENCIA" as the only choice.
    ''' </summary>
    Private Sub TipoTarjeta_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TipoTarjeta.SelectedIndexChanged
        If TipoTarjeta.Text = "CREDITO" Then
            Dim DTCred As DataSet
            Dim DACred As OleDbDataAdapter
            DTCred = New DataSet
            DACred = New OleDbDataAdapter("Select * from TarjetasCredito where Habilitada = 'SI'", Funcionesbd.Conn)
            DTCred.Tables.Add("Tabla")
            DACred.Fill(DTCred.Tables("Tabla"))
            Funcionesbd.Conn.Close()

            ' The list is cleared before refilling, so switching types never mixes credit and
            ' debit entities.
            Me.Entidad.Items.Clear()

            For myindex As Integer = 0 To DTCred.Tables("Tabla").Rows.Count - 1
                Me.Entidad.Items.Add(DTCred.Tables("Tabla").Rows(myindex).Item("Descripcion").ToString)
            Next

            ' With no card enabled the list stays empty and nothing is selected.
            If Me.Entidad.Items.Count > 0 Then Me.Entidad.SelectedIndex = 0

        ElseIf TipoTarjeta.Text = "DEBITO" Then
            Dim DTCred As DataSet
            Dim DACred As OleDbDataAdapter
            DTCred = New DataSet
            DACred = New OleDbDataAdapter("Select * from TarjetasDebito where Habilitada = 'SI'", Funcionesbd.Conn)
            DTCred.Tables.Add("Tabla")
            DACred.Fill(DTCred.Tables("Tabla"))
            Funcionesbd.Conn.Close()

            Me.Entidad.Items.Clear()

            For myindex As Integer = 0 To DTCred.Tables("Tabla").Rows.Count - 1
                Me.Entidad.Items.Add(DTCred.Tables("Tabla").Rows(myindex).Item("Descripcion").ToString)
            Next

            ' Debit and transfer force one installment. Credit leaves Cuotas as it was.
            Me.Cuotas.Text = 1
            If Me.Entidad.Items.Count > 0 Then Me.Entidad.SelectedIndex = 0
        Else
            Me.Entidad.Items.Clear()
            Me.Entidad.Items.Add("TRANSFERENCIA")
            Me.Cuotas.Text = 1
            ' This index is always valid, since one item was just added.
            Me.Entidad.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Disposing on close frees the form and its controls, so the instance cannot be shown again.
    ''' </summary>
    Private Sub BuscarVentas_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Maps a customer's billing-condition text to an integer code by exact match. Any text not
    ''' listed, including an empty one, returns 0.
    ''' </summary>
    Public Shared Function CondicionIVAReceptorInt(ByVal Facturacion As String) As Integer
        Select Case Facturacion
            Case "Consumidor Final" : Return 5
            Case "Resp Inscripto" : Return 1
            Case "Monotributista" : Return 6
            Case "Monotributista Social" : Return 13
            Case "Monotributo Trabajador Ind. Promovido" : Return 16
            Case "Exento" : Return 4
            Case "Sujeto No Categorizado" : Return 7
            Case "Proveedor del Exterior" : Return 8
            Case "Cliente del Exterior" : Return 9
            ' This case matches only with the same dash and degree sign as written here.
            Case "IVA Liberado – Ley N° 19.640" : Return 10
            Case "IVA No Alcanzado" : Return 15
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Copies the whole results grid to the clipboard and then clears the selection.
    ''' </summary>
    Private Sub btnCopiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopiar.Click


        Try
            ' Establecer el método de copia de los datos del DataGridView
            DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ' Seleccionar todas las celdas con datos
            DataGridView1.SelectAll()
            ' The copy mode is switched again before GetClipboardContent, so the copy uses the
            ' auto-header mode, not the one set above.
            DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText

            ' With no rows there is nothing to copy, and the clipboard keeps what it held.
            If Me.DataGridView1.Rows.Count > 0 Then
                ' If the clipboard cannot be opened, ExternalException skips both the copy and the
                ' ClearSelection, so the grid stays fully selected.
                Clipboard.SetDataObject(Me.DataGridView1.GetClipboardContent())
            End If

            DataGridView1.ClearSelection()

        Catch ex As ExternalException
        End Try

    End Sub

End Class
