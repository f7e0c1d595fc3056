Imports System.Data.OleDb
Imports FiscalNET
Imports System.Data
Imports System.Text
Imports ClosedXML.Excel
Imports iTextSharp.text.pdf
Imports System.Drawing


Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Imports System.Threading.Thread
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Imports Gma.QrCodeNet.Encoding
Imports Gma.QrCodeNet.Encoding.Windows.Forms
Imports Gma.QrCodeNet.Encoding.Windows.Render


Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a one-page credit-note ticket on the page in e.Graphics and builds its QR code. It
    ''' reads shared state (DatosFiscales for the issuer, FF for the customer, Fdatos for number and
    ''' CAE, Velocidad for the issuer's VAT status) and the sale's text boxes and grid. It prints
    ''' the header and note type, then each grid item, the discounts and surcharges, the totals, the
    ''' QR image and the CAE lines. It also overwrites Fdatos(4) with the QR address. Any exception
    ''' stops drawing at that point and shows a message instead.
    ''' </summary>
    Private Sub TicketNotaCredito(sender As Object, e As Printing.PrintPageEventArgs)

        Try
            ' LineasImpresas is the y coordinate of the next line. Each draw first adds
            ' LONG_LINEA, so the first header line lands at y = 12 and the next at 24.
            Dim LineasImpresas = 0                                   'Controla la cantidad de lineas impresas
            Dim LONG_LINEA = 12                                      'Interlineado entre renglones
            ' One StringFormat is reused for the whole ticket. Its alignment is set to Far before
            ' each right-aligned value, so drawing at x = 280 puts the text's right edge at 280.
            Dim formato As New StringFormat                          'centrado de texto
            Dim FontFRG As New Font("Terminal", 9, Drawing.FontStyle.Regular)      'Letra Chica
            Dim Aux As String
            Dim Aux1 As String
            Dim CantLetra As String
            Dim Subtotal As Double

            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString(DatosFiscales(2), FontFRG, Brushes.Black, 0, LineasImpresas)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString(DatosFiscales(3), FontFRG, Brushes.Black, 0, LineasImpresas)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString("CUIT Nro: " & DatosFiscales(1), FontFRG, Brushes.Black, 0, LineasImpresas)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString("Inicio de Actividades: " & DatosFiscales(7), FontFRG, Brushes.Black, 0, LineasImpresas)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString("Ing. Brutos Nro: " & DatosFiscales(6), FontFRG, Brushes.Black, 0, LineasImpresas)

            ' This line prints the issuer's own VAT status, taken from Velocidad, before the
            ' customer's.
            If Velocidad = "Monotributo" Then
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("IVA MONOTRIBUTO", FontFRG, Brushes.Black, 0, LineasImpresas)
            Else
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", FontFRG, Brushes.Black, 0, LineasImpresas)
            End If

            Dim tcmp As Integer
            Dim TipoDocRec As Integer

            ' tcmp and TipoDocRec chosen here drive the rest of the ticket. Only tcmp = 3 (note A)
            ' prints prices net of VAT, and both values go into the QR payload. An FF(0) of "001"
            ' gives receiver type 80, and anything else gives 96.
            If Velocidad = "Monotributo" Then
                tcmp = 13
                ' FF(0) is compared with the raw code "001", not a label. It must therefore still
                ' hold the code when this handler runs, or the Consumidor Final branch is taken.
                If FF(0) = "001" Then
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", FontFRG, Brushes.Black, 0, LineasImpresas)
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("Nota Credito C Nro.", FontFRG, Brushes.Black, 0, LineasImpresas)
                    TipoDocRec = 80
                Else
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("A CONSUMIDOR FINAL", FontFRG, Brushes.Black, 0, LineasImpresas)
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("Nota Credito C Nro.", FontFRG, Brushes.Black, 0, LineasImpresas)
                    TipoDocRec = 96
                End If
            Else
                If FF(0) = "001" Then
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", FontFRG, Brushes.Black, 0, LineasImpresas)
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("Nota Credito A Nro.", FontFRG, Brushes.Black, 0, LineasImpresas)
                    tcmp = 3
                    TipoDocRec = 80
                Else
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("A CONSUMIDOR FINAL", FontFRG, Brushes.Black, 0, LineasImpresas)
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString("Nota Credito B Nro.", FontFRG, Brushes.Black, 0, LineasImpresas)
                    tcmp = 8
                    TipoDocRec = 96
                End If
            End If

            ' The number is printed as a 5-digit point of sale and an 8-digit number. Point of
            ' sale 2 and number 15 give "00002-00000015". It goes on the same y as the "Nota
            ' Credito ... Nro." label, right-aligned.
            Aux = Fdatos(3)
            Aux = Aux.PadLeft(8, "0"c)
            Aux1 = DatosFiscales(8)
            Aux1 = Aux1.PadLeft(5, "0"c)
            formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Aux1 & "-" & Aux, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString("Fecha " & DateTime.Now.ToShortDateString(), FontFRG, Brushes.Black, 0, LineasImpresas)
            formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString("Hora " & DateTime.Now.ToLongTimeString(), FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            ' FF(2) = "1" marks a customer with no document. Then neither the name nor the
            ' document line is printed, and the y position skips those two extra lines.
            If FF(2) <> "1" Then
                LineasImpresas = LineasImpresas + LONG_LINEA
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Nombre: " & FF(1), FontFRG, Brushes.Black, 0, LineasImpresas)
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Documento: " & FF(2), FontFRG, Brushes.Black, 0, LineasImpresas)
            End If
            LineasImpresas = LineasImpresas + LONG_LINEA
            '------------Letra Detalle-------------------------------------------------------------
            FontFRG = New Font("Terminal", 9, Drawing.FontStyle.Regular)      'Letra Chica
            ' Detail lines use a 16-unit spacing. Each item takes two of them: quantity times
            ' price, then the description with the line total on its right.
            LONG_LINEA = 16
            If DataGridView2.Rows.Count > 0 Then
                ' Every grid row is printed, whatever its quantity. An empty grid skips straight
                ' to the adjustments with Subtotal still 0.
                For t = 0 To DataGridView2.Rows.Count - 1
                    ' The description from column 3 is cut to its first 35 characters.
                    Aux = Microsoft.VisualBasic.Left(DataGridView2.Item(3, t).Value.ToString, 35)

                    Aux1 = DataGridView2.Item(4, t).Value.ToString

                    ' On note A the unit price from column 8 is shown without VAT. A price of 121
                    ' prints as 100.00, so "2  X  100.00".
                    If tcmp = 3 Then
                        CantLetra = FormatNumber(CDbl(DataGridView2.Item(8, t).Value.ToString) / 1.21, 2)
                    Else
                        CantLetra = DataGridView2.Item(8, t).Value.ToString
                    End If
                    LineasImpresas = LineasImpresas + LONG_LINEA

                    e.Graphics.DrawString(Aux1 & "  X  " & CantLetra, FontFRG, Brushes.Black, 0, LineasImpresas)
                    LineasImpresas = LineasImpresas + LONG_LINEA
                    e.Graphics.DrawString(Aux, FontFRG, Brushes.Black, 0, LineasImpresas)
                    formato.Alignment = StringAlignment.Far
                    ' The line total multiplies the unit price as printed by the quantity. The
                    ' note A example above gives 200.00, while a B or C ticket with the same row
                    ' gives 242.00.
                    CantLetra = FormatNumber(CDbl(CantLetra) * CDbl(Aux1), 2)
                    e.Graphics.DrawString(CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
                    ' Subtotal always accumulates gross price times quantity. The adjustments
                    ' below are therefore computed on the VAT-inclusive amount and only divided by
                    ' 1.21 for display.
                    Subtotal = Subtotal + (CDbl(DataGridView2.Item(4, t).Value) * CDbl(DataGridView2.Item(8, t).Value))
                Next
            End If
            ' Recargo holds each adjustment amount in turn, discounts included.
            Dim Recargo As Double
            ' The percentage discount comes first. A Subtotal of 242 with Desc 10 gives 24.2 off,
            ' leaving 217.8. On note A it prints as -20.00.
            If CDbl(Desc.Text) <> 0 Then

                Recargo = (Subtotal * CDbl(Desc.Text)) / 100
                Subtotal = Subtotal - Recargo

                If tcmp = 3 Then
                    CantLetra = FormatNumber(Recargo / 1.21, 2)
                Else
                    CantLetra = FormatNumber(Recargo, 2)
                End If
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Descuento...", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)

            End If
            If CDbl(Recarg.Text) <> 0 Then
                ' The percentage surcharge applies to the already-discounted Subtotal. For
                ' example, 200 with 10% off gives 180, then a 10% surcharge adds 18 for 198.
                Recargo = (Subtotal * CDbl(Recarg.Text)) / 100
                Subtotal = Subtotal + Recargo
                If tcmp = 3 Then
                    CantLetra = FormatNumber(Recargo / 1.21, 2)
                Else
                    CantLetra = FormatNumber(Recargo, 2)
                End If
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Recargo...", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                e.Graphics.DrawString(CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            End If


            ' The fixed-amount discount and surcharge follow the percentages and are subtracted or
            ' added as typed. An empty or non-numeric box makes CDbl throw, which ends in the
            ' Catch below.
            If CDbl(ImpDesc.Text) <> 0 Then

                Recargo = CDbl(ImpDesc.Text)
                Subtotal = Subtotal - Recargo

                If tcmp = 3 Then
                    CantLetra = FormatNumber(Recargo / 1.21, 2)
                Else
                    CantLetra = FormatNumber(Recargo, 2)
                End If

                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Descuento...", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)

            End If
            If CDbl(ImpRec.Text) <> 0 Then
                Recargo = CDbl(ImpRec.Text)
                Subtotal = Subtotal + Recargo
                If tcmp = 3 Then
                    CantLetra = FormatNumber(Recargo / 1.21, 2)
                Else
                    CantLetra = FormatNumber(Recargo, 2)
                End If
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("Recargo...", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                e.Graphics.DrawString(CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            End If

            ' Only note A shows a VAT breakdown, and it comes from TotFinal, not from Subtotal. A
            ' total of 121 prints SUBTOTAL 100.00 and IVA 21% 21.00, the IVA being the total minus
            ' the rounded net.
            If tcmp = 3 Then
                LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
                e.Graphics.DrawString("SUBTOTAL", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                CantLetra = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
                e.Graphics.DrawString(CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
                LineasImpresas = LineasImpresas + LONG_LINEA
                e.Graphics.DrawString("IVA 21%", FontFRG, Brushes.Black, 0, LineasImpresas)
                formato.Alignment = StringAlignment.Far
                CantLetra = FormatNumber(CDbl(TotFinal.Text) - CDbl(CantLetra), 2)
                e.Graphics.DrawString(CantLetra, FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            End If
            ' TOTAL is printed in an 11-point font and shows TotFinal.Text exactly as the box
            ' holds it. Subtotal is used only to size the adjustment lines.
            FontFRG = New Font("Terminal", 11, Drawing.FontStyle.Regular)      'Letra Chica
            LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
            e.Graphics.DrawString("TOTAL", FontFRG, Brushes.Black, 0, LineasImpresas)
            formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString(TotFinal.Text, FontFRG, Brushes.Black, 280, LineasImpresas, formato)

            ' The QR payload is a dictionary serialized to JSON. Keys come out in the order of the
            ' Add calls, so the sequence below fixes the field order.
            Dim ObjetoJSON As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            Dim E_Cuit As String = DatosFiscales(1)
            ' An empty issuer CUIT is replaced by "1" and dashes are removed, so CLng gets digits
            ' only. For example, "20-12345678-3" becomes 20123456783.
            If E_Cuit = "" Then
                E_Cuit = CType(1, String)
            End If
            E_Cuit = E_Cuit.Replace("-", "")
            Dim A_Cuit As Long = CLng(E_Cuit)

            Dim A_Precio As Double
            Try
                A_Precio = CDbl(TotFinal.Text)
            Catch ex As Exception
                A_Precio = 0
            End Try
            ObjetoJSON.Add("ver", 1)
            ObjetoJSON.Add("fecha", DateTime.Now.ToString("yyyy-MM-dd"))
            ObjetoJSON.Add("cuit", A_Cuit)
            ' A_Cuit is reused for the point of sale and the receipt number. Each Add stores the
            ' value held at that moment, before the next assignment replaces it.
            A_Cuit = CType(DatosFiscales(8), Int64)
            ObjetoJSON.Add("ptoVta", A_Cuit)
            ' The payload's tipoCmp is the same tcmp that chose the printed heading: 13 for C, 3
            ' for A, 8 for B.
            ObjetoJSON.Add("tipoCmp", tcmp)
            A_Cuit = CType(Fdatos(3), Int64)
            ObjetoJSON.Add("nroCmp", A_Cuit)
            ObjetoJSON.Add("importe", A_Precio)
            ObjetoJSON.Add("moneda", "PES")
            ObjetoJSON.Add("ctz", 1)
            ObjetoJSON.Add("tipoDocRec", TipoDocRec)
            A_Cuit = 1
            ' The receiver number defaults to 1 for a customer without a document. Otherwise FF(2)
            ' is cleaned the same way as the issuer CUIT.
            If FF(2) <> "1" Then
                E_Cuit = FF(2)
                If E_Cuit = "" Then
                    E_Cuit = CType(1, String)
                End If
                E_Cuit = E_Cuit.Replace("-", "")
                A_Cuit = CLng(E_Cuit)
            End If
            ObjetoJSON.Add("nroDocRec", A_Cuit)
            ObjetoJSON.Add("tipoCodAut", "E")
            ObjetoJSON.Add("codAut", Fdatos(1))
            ' The JSON is turned into ASCII bytes, then Base64, and appended to the fixed query
            ' address. That full address is the text the QR code carries.
            Dim JSonfinal As String = Newtonsoft.Json.JsonConvert.SerializeObject(ObjetoJSON)
            Dim bytesTobeEncoded As Byte() = Encoding.ASCII.GetBytes(JSonfinal)
            Dim encodedText As String = Convert.ToBase64String(bytesTobeEncoded)
            Dim Direcc As String = "https://www.afip.gob.ar/fe/qr/?p="
            Dim dirweb As String = Direcc & encodedText
            ' The finished QR address replaces whatever the shared Fdatos(4) held, so any later
            ' reader of Fdatos(4) sees this address.
            Fdatos(4) = dirweb

            ' The QR image is taken from the control after its Text is set. It is cloned so
            ' PictureBox1 holds its own copy.
            QrCodeImgControl1.Text = dirweb
            PictureBox1.Image = QrCodeImgControl1.Image.Clone

            ' The QR is drawn 100 by 100 starting at x = 90. That spans x 90 to 190 and is centred
            ' on 140, the middle of the 280-wide layout.
            LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
            e.Graphics.DrawImage(PictureBox1.Image, 90, LineasImpresas, 100, 100)

            LONG_LINEA = 12
            LineasImpresas = LineasImpresas + (LONG_LINEA * 8)
            FontFRG = New Font("Terminal", 9, Drawing.FontStyle.Regular)      'Letra Chica
            LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
            formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString("CAE: " & Fdatos(1), FontFRG, Brushes.Black, 280, LineasImpresas, formato)
            LineasImpresas = LineasImpresas + LONG_LINEA
            e.Graphics.DrawString("Fecha Vto CAE: " & Fdatos(2), FontFRG, Brushes.Black, 280, LineasImpresas, formato)

            ' Center alignment at x = 140 centres the closing message on the same 280-unit width
            ' used by the right-aligned values.
            formato.Alignment = StringAlignment.Center
            LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
            e.Graphics.DrawString("Gracias por su compra", FontFRG, Brushes.Black, 140, LineasImpresas, formato)
            LineasImpresas = LineasImpresas + LONG_LINEA + LONG_LINEA
            e.Graphics.DrawString(".", FontFRG, Brushes.Black, 0, LineasImpresas)
            ' The whole ticket is a single page, so printing ends after this event.
            e.HasMorePages = False
        Catch ex As Exception
            MessageBox.Show("ERROR: " & ex.Message, "Administrador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Moves to the next sale and reloads its lines and payment data. Button5_Click below does the
    ''' same for the previous sale.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' IdVenta is incremented from its text, so it must hold a number. There is no upper bound;
        ' an id with no record lands in the Else branch, which blanks the form.
        IdVenta.Text = IdVenta.Text + 1
        Llenar2("Select * from ventas where IdVenta like '" & IdVenta.Text & "'")
        Dim DSs As DataSet
        Dim ada As OleDbDataAdapter
        DSs = New DataSet

        ' The payment record is looked up by the same id through a parameter on the shared
        ' connection.
        ada = New OleDbDataAdapter("Select * from PagoVentas where IdVenta like ?", Funcionesbd.Conn)
        ada.SelectCommand.Parameters.AddWithValue("@IdVenta", IdVenta.Text)
        DSs.Tables.Add("Tabla")
        ada.Fill(DSs.Tables("Tabla"))

        If DSs.Tables("Tabla").Rows.Count > 0 Then
            ' The customer code is read from column 11 of the grid's first row. This relies on the
            ' grid holding at least one row for this sale whenever PagoVentas has one.
            Cliente.Text = DataGridView2.Item(11, 0).Value.ToString
            ' Button14 is offered only for a Manual sale under either AFIP printer setting. This
            ' is the same pairing that Button14_Click checks before fiscalizing.
            If Impresora = "AFIP ELECTRONICA FACT" Or Impresora = "AFIP ELECTRONICA" Then
                If DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString = "Manual" Then
                    Button14.Visible = True
                Else
                    Button14.Visible = False
                End If
            Else
                Button14.Visible = False
            End If

            ' Button15 is shown only for a sale already stored as Fiscal, and only under the "AFIP
            ' ELECTRONICA" setting.
            If Impresora = "AFIP ELECTRONICA" Then
                If DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString = "Fiscal" Then
                    Button15.Visible = True
                Else
                    Button15.Visible = False
                End If
            Else
                Button15.Visible = False
            End If


            Fecha.Text = Format((DSs.Tables("Tabla").Rows(0).Item("Fecha").ToString), "Short Date")
            Hora.Text = DSs.Tables("Tabla").Rows(0).Item("Hora").ToString
            TotVta.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("TotalVta").ToString, 2)
            ' The percentage fields keep the stored text as is, while the money fields are
            ' formatted to two decimals by FormatNumber.
            Desc.Text = DSs.Tables("Tabla").Rows(0).Item("TotalDescuento").ToString
            Recarg.Text = DSs.Tables("Tabla").Rows(0).Item("TotalRecargo").ToString
            ImpDesc.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("ImporteDescuento").ToString, 2)
            ImpRec.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("ImporteRecargo").ToString, 2)
            TotFinal.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("TotalFinal").ToString, 2)
            Efect.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoEfectivo").ToString, 2)
            Tarjeta.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoTarjeta").ToString, 2)
            MP.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoMercadoPago").ToString, 2)
            TipoTarj.Text = DSs.Tables("Tabla").Rows(0).Item("TipoTarjeta").ToString
            TipoFact.Text = DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString
            NroFact.Text = DSs.Tables("Tabla").Rows(0).Item("NumeroFact").ToString
            EntidadTarj.Text = DSs.Tables("Tabla").Rows(0).Item("EntidadTarjeta").ToString
            CuponTarj.Text = DSs.Tables("Tabla").Rows(0).Item("CuponTarjeta").ToString
            CuotasTarj.Text = DSs.Tables("Tabla").Rows(0).Item("CuotasTarjeta").ToString
            ComentarioMP.Text = DSs.Tables("Tabla").Rows(0).Item("ComentariosMP").ToString
            TxtObservaciones.Text = DSs.Tables("Tabla").Rows(0).Item("Observaciones").ToString

        Else
            ' With no payment record, every field is blanked and both action buttons are hidden.
            ' The user can still step on to the next id.
            Fecha.Text = ""
            Hora.Text = ""
            TotVta.Text = ""
            Desc.Text = ""
            Recarg.Text = ""
            ImpDesc.Text = ""
            ImpRec.Text = ""
            TotFinal.Text = ""
            Efect.Text = ""
            Tarjeta.Text = ""
            MP.Text = ""
            TipoTarj.Text = ""
            TipoFact.Text = ""
            NroFact.Text = ""
            EntidadTarj.Text = ""
            CuponTarj.Text = ""
            CuotasTarj.Text = ""
            ComentarioMP.Text = ""
            TxtObservaciones.Text = ""
            Button14.Visible = False
            Button15.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Moves to the previous sale and mirrors Button3_Click, including its button rules and the
    ''' blanking of an id with no record.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' There is no lower bound, so stepping past the first sale reaches ids with no record, and
        ' the form shows blanks.
        IdVenta.Text = IdVenta.Text - 1
        Llenar2("Select * from ventas where IdVenta like '" & IdVenta.Text & "'")
        Dim DSs As DataSet
        Dim ada As OleDbDataAdapter
        DSs = New DataSet

        ada = New OleDbDataAdapter("Select * from PagoVentas where IdVenta like ?", Funcionesbd.Conn)
        ada.SelectCommand.Parameters.AddWithValue("@IdVenta", IdVenta.Text)
        DSs.Tables.Add("Tabla")
        ada.Fill(DSs.Tables("Tabla"))

        If DSs.Tables("Tabla").Rows.Count > 0 Then
            Cliente.Text = DataGridView2.Item(11, 0).Value.ToString
            If Impresora = "AFIP ELECTRONICA FACT" Or Impresora = "AFIP ELECTRONICA" Then
                If DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString = "Manual" Then
                    Button14.Visible = True
                Else
                    Button14.Visible = False
                End If
            Else
                Button14.Visible = False
            End If

            If Impresora = "AFIP ELECTRONICA" Then
                If DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString = "Fiscal" Then
                    Button15.Visible = True
                Else
                    Button15.Visible = False
                End If
            Else
                Button15.Visible = False
            End If
            Fecha.Text = Format((DSs.Tables("Tabla").Rows(0).Item("Fecha").ToString), "Short Date")
            Hora.Text = DSs.Tables("Tabla").Rows(0).Item("Hora").ToString
            TotVta.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("TotalVta").ToString, 2)
            Desc.Text = DSs.Tables("Tabla").Rows(0).Item("TotalDescuento").ToString
            Recarg.Text = DSs.Tables("Tabla").Rows(0).Item("TotalRecargo").ToString
            ImpDesc.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("ImporteDescuento").ToString, 2)
            ImpRec.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("ImporteRecargo").ToString, 2)
            TotFinal.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("TotalFinal").ToString, 2)
            Efect.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoEfectivo").ToString, 2)
            Tarjeta.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoTarjeta").ToString, 2)
            MP.Text = FormatNumber(DSs.Tables("Tabla").Rows(0).Item("PagoMercadoPago").ToString, 2)
            TipoTarj.Text = DSs.Tables("Tabla").Rows(0).Item("TipoTarjeta").ToString
            TipoFact.Text = DSs.Tables("Tabla").Rows(0).Item("TipoFact").ToString
            NroFact.Text = DSs.Tables("Tabla").Rows(0).Item("NumeroFact").ToString
            EntidadTarj.Text = DSs.Tables("Tabla").Rows(0).Item("EntidadTarjeta").ToString
            CuponTarj.Text = DSs.Tables("Tabla").Rows(0).Item("CuponTarjeta").ToString
            CuotasTarj.Text = DSs.Tables("Tabla").Rows(0).Item("CuotasTarjeta").ToString
            ComentarioMP.Text = DSs.Tables("Tabla").Rows(0).Item("ComentariosMP").ToString
            TxtObservaciones.Text = DSs.Tables("Tabla").Rows(0).Item("Observaciones").ToString
        Else
            Fecha.Text = ""
            Hora.Text = ""
            TotVta.Text = ""
            Desc.Text = ""
            Recarg.Text = ""
            ImpDesc.Text = ""
            ImpRec.Text = ""
            TotFinal.Text = ""
            Efect.Text = ""
            Tarjeta.Text = ""
            MP.Text = ""
            TipoTarj.Text = ""
            TipoFact.Text = ""
            NroFact.Text = ""
            EntidadTarj.Text = ""
            CuponTarj.Text = ""
            CuotasTarj.Text = ""
            ComentarioMP.Text = ""
            TxtObservaciones.Text = ""
            Button14.Visible = False
            Button15.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Closing GroupBox7 re-enables Button3 and Button5 for sale navigation, along with Button2,
    ''' Button10 and Button4.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        GroupBox7.Visible = False
        Button3.Enabled = True
        Button5.Enabled = True
        Button2.Enabled = True
        Button10.Enabled = True
        Button4.Enabled = True
    End Sub

End Class
