' Draws a fiscal invoice ticket on a print page and builds the QR link that goes on it.
' TicketFactura picks the invoice letter and code from the issuer regime in Velocidad and the
' customer condition in FF(0), then prints the item rows from DataGridView2. It applies the
' discount and surcharge boxes, then prints totals taken from TotFinal. It serializes the voucher
' data to JSON, encodes it as base64 and appends it to a URL, which it keeps in Fdatos(4) and
' renders as a QR image. DatosFiscales, FF, Fdatos, Velocidad, LeyIB, Leyenda and Ley147 must
' already hold their values when printing starts, and DividirTextoPorCaracteres wraps the optional
' legend.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

#Region "Parte IMPRESION Factura A"
    ''' <summary>
    ''' PrintPage handler that draws the whole ticket on a single page, so HasMorePages always ends
    ''' False. Any exception ends the page early and shows the message box, so the printed output
    ''' stops at the last line drawn.
    ''' </summary>
    Private Sub TicketFactura(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        Try
            ' renglones is the running vertical cursor and renglon is the step added before each
            ' new line. The step is 12 for the header, 16 from the item rows on, and 12 again
            ' after the QR image.
            Dim renglones As Integer = 0
            Dim renglon As Integer = 12
            Dim b As Integer
            Dim Subtotal As Double
            Dim FDB As String
            Dim PVTA As String
            Dim IMPOR As String
            Dim Rec As Double
            Dim Fac As Integer
            Dim TipoDocRec As Integer
            Dim aux As String
            ' One StringFormat is shared by every aligned draw, and its Alignment is set again
            ' before each use. Far with x=240 right-aligns text to 240, and Center with x=120
            ' centers it on 120.
            Dim stringFormat As New StringFormat()
            Dim MyFont As New Font("Terminal", 9, FontStyle.Regular)

            renglones = renglones + renglon

            ' DatosFiscales indices used here: 2 and 3 are the first two header lines, 1 is the
            ' CUIT, 7 is the start date of activities and 6 is the gross-income number; 8 is read
            ' later as the point of sale.
            e.Graphics.DrawString(DatosFiscales(2), MyFont, Brushes.Black, 0, renglones)
            renglones = renglones + renglon
            e.Graphics.DrawString(DatosFiscales(3), MyFont, Brushes.Black, 0, renglones)
            renglones = renglones + renglon
            e.Graphics.DrawString("CUIT Nro: " & DatosFiscales(1), MyFont, Brushes.Black, 0, renglones)
            renglones = renglones + renglon
            e.Graphics.DrawString("Inicio de Actividades: " & DatosFiscales(7), MyFont, Brushes.Black, 0, renglones)
            renglones = renglones + renglon
            e.Graphics.DrawString("Ing. Brutos Nro: " & DatosFiscales(6), MyFont, Brushes.Black, 0, renglones)
            ' Only the exact string "Monotributo" selects the monotributo line. Any other value of
            ' Velocidad, including empty, prints responsable inscripto.
            If Velocidad = "Monotributo" Then
                renglones = renglones + renglon
                e.Graphics.DrawString("IVA MONOTRIBUTO", MyFont, Brushes.Black, 0, renglones)
            Else
                renglones = renglones + renglon
                e.Graphics.DrawString("IVA RESPONSABLE INSCRIPTO", MyFont, Brushes.Black, 0, renglones)
            End If

            ' A Monotributo issuer always prints letter C with Fac=11, whatever the customer.
            ' Otherwise a "Resp Inscripto" or "Monotributista" customer gets A with Fac=1, and
            ' anyone else gets B with Fac=6. TipoDocRec is 80 for the first two customer kinds and
            ' 96 for the rest, and it goes into the QR data.
            If Velocidad = "Monotributo" Then
                Fac = 11
                If FF(0) = "Resp Inscripto" Then
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A IVA RESPONSABLE INSCRIPTO", MyFont, Brushes.Black, 0, renglones)
                    ' The font is raised to 12 only for the letter line and set back to 9 before
                    ' the code line; the extra +5 on the cursor makes room for the larger text.
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA C", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.011)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 80
                ElseIf FF(0) = "Monotributista" Then
                    'I-1.3.19
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A IVA MONOTRIBUTO", MyFont, Brushes.Black, 0, renglones)
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA C", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.011)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 80
                    'F-1.3.19
                Else
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A CONSUMIDOR FINAL", MyFont, Brushes.Black, 0, renglones)
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA C", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.011)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 96
                End If
            Else
                If FF(0) = "Resp Inscripto" Then
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A IVA RESPONSABLE INSCRIPTO", MyFont, Brushes.Black, 0, renglones)
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA A", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.001)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 80
                    Fac = 1
                ElseIf FF(0) = "Monotributista" Then
                    'I-1.3.19
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A IVA MONOTRIBUTO", MyFont, Brushes.Black, 0, renglones)
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA A", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.001)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 80
                    Fac = 1
                    'F-1.3.19
                Else
                    renglones = renglones + renglon
                    e.Graphics.DrawString("A CONSUMIDOR FINAL", MyFont, Brushes.Black, 0, renglones)
                    MyFont = New Font("Terminal", 12, FontStyle.Regular)
                    stringFormat.Alignment = StringAlignment.Center
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("FACTURA B", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    MyFont = New Font("Terminal", 9, FontStyle.Regular)
                    renglones = renglones + renglon + 5
                    e.Graphics.DrawString("Original (Cod.006)", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    TipoDocRec = 96
                    Fac = 6
                End If
            End If

            ' The voucher number is left-padded to 8 digits, so "123" prints as 00000123. The
            ' point of sale is padded to 5, so "2" prints as 00002. The QR data later uses the
            ' unpadded numeric values.
            FDB = Fdatos(3)
            FDB = FDB.PadLeft(8, "0"c)

            PVTA = DatosFiscales(8)
            PVTA = PVTA.PadLeft(5, "0"c)
            renglones = renglones + renglon + 5
            stringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString("P.V. Nº " & PVTA & " Comp. Nº " & FDB, MyFont, Brushes.Black, 240, renglones, stringFormat)
            renglones = renglones + renglon
            stringFormat.Alignment = StringAlignment.Far
            ' Date and time come from DateTime.Now when the page is drawn, so every print of the
            ' same sale shows the moment of printing.
            e.Graphics.DrawString("Fecha " & DateTime.Now.ToShortDateString() & " Hora " & DateTime.Now.ToLongTimeString(), MyFont, Brushes.Black, 240, renglones, stringFormat)
            ' FF(2) equal to "1" means no identified customer, so the description, document and
            ' address block is skipped. The same "1" becomes nroDocRec in the QR data.
            If FF(2) <> "1" Then
                renglones = renglones + renglon
                renglones = renglones + renglon
                e.Graphics.DrawString("Descripcion: " & FF(1), MyFont, Brushes.Black, 0, renglones)
                renglones = renglones + renglon
                e.Graphics.DrawString("Doc./Cuit: " & FF(2), MyFont, Brushes.Black, 0, renglones)
                renglones = renglones + renglon
                e.Graphics.DrawString("Direccion: " & FF(3), MyFont, Brushes.Black, 0, renglones)
            End If
            renglones = renglones + renglon

            MyFont = New Font("Terminal", 9, FontStyle.Regular)
            ' From here until the QR image, lines step 16 units.
            renglon = 16
            If DataGridView2.Rows.Count > 0 Then
                For b = 0 To DataGridView2.Rows.Count - 1
                    ' FDB and PVTA are reused here: FDB now holds the item description from column
                    ' 3, cut to 25 characters, and PVTA holds the quantity from column 4. Column 8
                    ' is the unit price.
                    FDB = Microsoft.VisualBasic.Left(DataGridView2.Item(3, b).Value.ToString, 25)
                    PVTA = DataGridView2.Item(4, b).Value.ToString
                    If Fac = 1 Then
                        ' On a Factura A (Resp Inscripto and Monotributista customers), prices print
                        ' net of 21% VAT. 121 prints as 100,00.
                        IMPOR = FormatNumber(CDbl(DataGridView2.Item(8, b).Value.ToString) / 1.21, 2)
                    Else
                        IMPOR = DataGridView2.Item(8, b).Value.ToString
                    End If
                    renglones = renglones + renglon
                    e.Graphics.DrawString(PVTA & "  X  " & IMPOR, MyFont, Brushes.Black, 0, renglones)
                    renglones = renglones + renglon
                    e.Graphics.DrawString(FDB, MyFont, Brushes.Black, 0, renglones)
                    stringFormat.Alignment = StringAlignment.Far
                    ' The line amount multiplies the already formatted unit price by the quantity.
                    ' On a Factura A a price of 121 becomes 100,00, so 3 units print 300,00,
                    ' rounded per unit before multiplying.
                    IMPOR = FormatNumber(CDbl(IMPOR) * CDbl(PVTA), 2)
                    e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
                    ' Subtotal adds up gross amounts, quantity × price with VAT. It only drives the
                    ' discount and surcharge amounts. The printed total always comes from
                    ' TotFinal.
                    Subtotal = Subtotal + (CDbl(DataGridView2.Item(4, b).Value) * CDbl(DataGridView2.Item(8, b).Value))
                Next
            End If
            ' The percentage discount is taken from the running Subtotal and lowers it. Subtotal
            ' 1000 with Desc 10 gives Rec 100 and Subtotal 900, and a Factura A prints the amount
            ' as 100/1.21 = 82,64.
            If CDbl(Desc.Text) <> 0 Then
                Rec = Subtotal * CDbl(Desc.Text) / 100
                Subtotal = Subtotal - Rec
                If Fac = 1 Then
                    IMPOR = FormatNumber(Rec / 1.21, 2)
                Else
                    IMPOR = FormatNumber(Rec, 2)
                End If
                renglones = renglones + renglon
                e.Graphics.DrawString("Descuento...", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
            End If
            ' The percentage surcharge is applied after the discount, to the already reduced
            ' Subtotal. Continuing the example, Recarg 5 gives 45 and Subtotal 945.
            If CDbl(Recarg.Text) <> 0 Then
                Rec = Subtotal * CDbl(Recarg.Text) / 100
                Subtotal = Subtotal + Rec
                If Fac = 1 Then
                    IMPOR = FormatNumber(Rec / 1.21, 2)
                Else
                    IMPOR = FormatNumber(Rec, 2)
                End If
                renglones = renglones + renglon
                e.Graphics.DrawString("Recargo...", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
            End If
            ' Fixed-amount discount and surcharge come after both percentages and change Subtotal
            ' directly.
            If CDbl(ImpDesc.Text) <> 0 Then
                ' Assigning the text to a Double uses the implicit numeric conversion, so a
                ' non-numeric box throws and lands in the outer Catch.
                Rec = ImpDesc.Text
                Subtotal = Subtotal - Rec
                If Fac = 1 Then
                    IMPOR = FormatNumber(Rec / 1.21, 2)
                Else
                    IMPOR = FormatNumber(Rec, 2)
                End If
                renglones = renglones + renglon
                e.Graphics.DrawString("Descuento...", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString("-" & IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
            End If
            If CDbl(ImpRec.Text) <> 0 Then
                Rec = ImpRec.Text
                Subtotal = Subtotal + Rec
                If Fac = 1 Then
                    IMPOR = FormatNumber(Rec / 1.21, 2)
                Else
                    IMPOR = FormatNumber(Rec, 2)
                End If
                renglones = renglones + renglon
                e.Graphics.DrawString("Recargo...", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
            End If
            ' A Factura A gets a net subtotal and a VAT line. Factura B and C get the total with the
            ' VAT-content notice.
            If Fac = 1 Then
                renglones = renglones + renglon + renglon
                e.Graphics.DrawString("SUBTOTAL", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                ' Net is TotFinal/1.21 and VAT is TotFinal minus that rounded net, so the two
                ' printed figures always add up to the total. TotFinal 1210 gives 1000,00 and
                ' 210,00.
                IMPOR = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
                e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
                renglones = renglones + renglon
                e.Graphics.DrawString("IVA 21%", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                IMPOR = FormatNumber(CDbl(TotFinal.Text) - CDbl(IMPOR), 2)
                e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 240, renglones, stringFormat)
                MyFont = New Font("Terminal", 11, FontStyle.Regular)
                renglones = renglones + renglon + renglon
                e.Graphics.DrawString("TOTAL", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(TotFinal.Text, MyFont, Brushes.Black, 240, renglones, stringFormat)
            Else
                MyFont = New Font("Terminal", 11, FontStyle.Regular)
                renglones = renglones + renglon + renglon
                e.Graphics.DrawString("TOTAL", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(TotFinal.Text, MyFont, Brushes.Black, 240, renglones, stringFormat)

                ' The 7-point legal block right-aligns to x=280, wider than the 240 used by the
                ' rest of the ticket.
                MyFont = New Font("Terminal", 7, FontStyle.Regular)
                renglones = renglones + renglon + renglon
                e.Graphics.DrawString("Régimen de Transparencia Fiscal al Consumidor (Ley 27.743)", MyFont, Brushes.Black, 0, renglones)
                ' VAT content is derived the same way as on Factura A: TotFinal minus
                ' TotFinal/1.21 rounded to 2 places.
                IMPOR = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
                IMPOR = FormatNumber(CDbl(TotFinal.Text) - CDbl(IMPOR), 2)
                renglones = renglones + renglon
                e.Graphics.DrawString("IVA Contenido: $", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(IMPOR, MyFont, Brushes.Black, 280, renglones, stringFormat)
                renglones = renglones + renglon
                e.Graphics.DrawString("Otros Impuestos Nacionales Indirectos: $", MyFont, Brushes.Black, 0, renglones)
                stringFormat.Alignment = StringAlignment.Far
                ' Other indirect national taxes always print as the fixed text 0,00.
                e.Graphics.DrawString("0,00", MyFont, Brushes.Black, 280, renglones, stringFormat)

                ' With LeyIB set to "SI", the Leyenda text is word-wrapped at 40 characters and
                ' each piece is drawn on its own line.
                If LeyIB = "SI" Then
                    Dim lineas As List(Of String) = DividirTextoPorCaracteres(Leyenda, 40)
                    For Each linea As String In lineas
                        renglones = renglones + renglon
                        e.Graphics.DrawString(linea, MyFont, Brushes.Black, 0, renglones)
                    Next
                End If
                ' With Ley147 set to "SI", two centered lines are printed; any other value leaves
                ' them out.
                If Ley147 = "SI" Then
                    renglones = renglones + renglon
                    stringFormat.Alignment = StringAlignment.Center
                    e.Graphics.DrawString("147 - Teléfono Gratuito CABA,", MyFont, Brushes.Black, 120, renglones, stringFormat)
                    renglones = renglones + renglon
                    e.Graphics.DrawString("Área de Defensa y Protección al Consumidor", MyFont, Brushes.Black, 120, renglones, stringFormat)
                End If
            End If
            ' generamos el codigo qr
            Dim datos As New Dictionary(Of String, Object)
            ' The issuer CUIT has its dashes removed and an empty value replaced by "1" before the
            ' implicit conversion to Long. Any other non-numeric text throws and ends the page
            ' through the outer Catch.
            aux = DatosFiscales(1)
            If aux = "" Then
                aux = "1"
            End If
            aux = aux.Replace("-", "")
            Dim cuit As Long = aux
            Dim ImporteCompleto As Double
            ' An unparsable total is sent as importe 0 so the QR is still built.
            Try
                ImporteCompleto = CDbl(TotFinal.Text)
            Catch ex As Exception
                ImporteCompleto = 0
            End Try
            ' Keys are added in the order the JSON will list them, because the dictionary is
            ' serialized as it stands.
            datos.Add("ver", 1)
            datos.Add("fecha", DateTime.Now.ToString("yyyy-MM-dd"))
            datos.Add("cuit", cuit)

            ' The cuit variable is reused to carry the point of sale and the voucher number as
            ' Long. The leading zeros shown on the ticket are therefore dropped here.
            cuit = DatosFiscales(8)
            datos.Add("ptoVta", cuit)
            datos.Add("tipoCmp", Fac)
            cuit = Fdatos(3)
            datos.Add("nroCmp", cuit)
            datos.Add("importe", ImporteCompleto)
            datos.Add("moneda", "PES")
            datos.Add("ctz", 1)
            datos.Add("tipoDocRec", TipoDocRec)
            ' nroDocRec defaults to 1 for an unidentified customer. Otherwise FF(2) is used with
            ' its dashes removed, and empty text becomes "1".
            cuit = 1
            If FF(2) <> "1" Then
                aux = FF(2)
                If aux = "" Then
                    aux = "1"
                End If
                aux = aux.Replace("-", "")
                cuit = aux
            End If
            datos.Add("nroDocRec", cuit)
            datos.Add("tipoCodAut", "E")
            datos.Add("codAut", Fdatos(1))
            ' The JSON is converted to ASCII bytes, base64-encoded and appended to the URL, and
            ' the result is kept in Fdatos(4) as well as shown in the QR.
            Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(datos)
            Dim byteJson() As Byte = System.Text.Encoding.ASCII.GetBytes(json)
            Dim bs64 As String = Convert.ToBase64String(byteJson)
            Dim url As String = "https://www.afip.gob.ar/fe/qr/?p="
            Dim urlcompleta As String = url & bs64
            Fdatos(4) = urlcompleta

            ' Setting the control's Text makes it generate the QR image. A clone is placed in
            ' PictureBox1 and drawn 80x80 with its left edge at x=80.
            QrCodeImgControl1.Text = urlcompleta
            PictureBox1.Image = QrCodeImgControl1.Image.Clone
            ' fin
            renglones = renglones + renglon + renglon
            e.Graphics.DrawImage(PictureBox1.Image, 80, renglones, 80, 80)
            ' The step returns to 12. Six steps (72) plus the next two (24) put the following text
            ' 96 units below the image top, clear of its 80-unit height.
            renglon = 12
            renglones = renglones + renglon * 6
            MyFont = New Font("Terminal", 9, FontStyle.Regular)
            renglones = renglones + renglon + renglon
            stringFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString("Referencia Electronica del Comprobante", MyFont, Brushes.Black, 120, renglones, stringFormat)
            renglones = renglones + renglon
            stringFormat.Alignment = StringAlignment.Near
            ' The CAE is the same Fdatos(1) value sent as codAut, and Fdatos(2) is printed as its
            ' expiry.
            e.Graphics.DrawString("CAE: " & Fdatos(1), MyFont, Brushes.Black, 0, renglones, stringFormat)
            stringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString("Vto.: " & Fdatos(2), MyFont, Brushes.Black, 240, renglones, stringFormat)

            stringFormat.Alignment = StringAlignment.Center
            renglones = renglones + renglon + renglon
            e.Graphics.DrawString("Gracias por su compra", MyFont, Brushes.Black, 120, renglones, stringFormat)
            renglones = renglones + renglon + renglon
            e.Graphics.DrawString(".", MyFont, Brushes.Black, 0, renglones)
            e.HasMorePages = False
        Catch ex As Exception
            MessageBox.Show("ERROR: " & ex.Message, "Administrador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Greedy word wrap that splits on single spaces and fills each line up to maxCaracteres. A
    ''' word longer than the limit gets a line of its own and is never cut. Empty text returns an
    ''' empty list, and repeated spaces produce empty words that the Trim absorbs. For example, "uno
    ''' dos tres" with 7 gives "uno dos" and "tres".
    ''' </summary>
    Private Function DividirTextoPorCaracteres(texto As String, maxCaracteres As Integer) As List(Of String)
        Dim resultado As New List(Of String)
        Dim palabras() As String = texto.Split(" "c)
        Dim lineaActual As String = ""

        For Each palabra As String In palabras
            ' Si la palabra es más larga que el máximo permitido, se agrega a la lista y se inicia una nueva línea
            If palabra.Length > maxCaracteres Then
                ' The pending line is flushed first so the long word keeps its place in the text
                ' order.
                If lineaActual <> "" Then
                    resultado.Add(lineaActual.Trim())
                End If
                resultado.Add(palabra)
                lineaActual = ""
            Else
                ' Si agregar la palabra a la línea actual no excede el máximo permitido, se agrega a la línea actual
                If (lineaActual & " " & palabra).Trim().Length <= maxCaracteres Then
                    lineaActual = (lineaActual & " " & palabra).Trim()
                Else
                    ' Si agregar la palabra a la línea actual excede el máximo permitido, se agrega la línea actual a la lista y se inicia una nueva línea con la palabra actual
                    resultado.Add(lineaActual)
                    lineaActual = palabra
                End If
            End If
        Next

        ' Agregar la última línea a la lista
        If lineaActual <> "" Then
            ' The last partial line is added only if it holds text, so trailing spaces never
            ' create an empty line.
            resultado.Add(lineaActual)
        End If

        Return resultado
    End Function
#End Region

End Class
