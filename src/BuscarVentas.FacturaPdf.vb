Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the invoice PDF page by page with 22 table rows per page, adds the tax authority QR
    ''' code to every page, then opens the file. Fdatos(3) holds the invoice number and Fdatos(4) is
    ''' overwritten with the QR link.
    ''' </summary>
    Private Sub PdfFactura(PVta As String)

        Dim CantHojas As String

        'Contamos los items en el datagrid
        Dim Cant As Integer = 0

        ' Each nonzero discount or surcharge box takes one table row on the last page, so it
        ' counts toward pagination. The boxes must hold numbers, because VB converts the text to
        ' compare it with 0.
        If Desc.Text <> 0 Then
            Cant = Cant + 1
        End If
        If Recarg.Text <> 0 Then
            Cant = Cant + 1
        End If
        If ImpDesc.Text <> 0 Then
            Cant = Cant + 1
        End If
        If ImpRec.Text <> 0 Then
            Cant = Cant + 1
        End If

        ' Subtracting 0.01 keeps an exact multiple of 22 on one fewer page. For example, 22 rows
        ' give 0.99, which becomes 1 page, and 23 rows give 1.035, which becomes 2 pages.
        CantHojas = (DataGridView2.Rows.Count + Cant) / 22 - 0.01

        Dim CantHojasEnt As Integer = Int(CDbl(CantHojas))
        CantHojasEnt = CantHojasEnt + 1 'Lo utilizamos para manejar la cantidad de hojas a imprimiri.
        ' From here CantHojas holds the invoice number padded to 8 digits, not a page count.
        CantHojas = Fdatos(3)
        CantHojas = CantHojas.PadLeft(8, "0")
        PVta = PVta.PadLeft(3, "0")
        Dim NombreFactura, Nomb As String
        Dim TipoFact, TipoDoc As Integer

        ' A Monotributo issuer always emits type C (011). Otherwise Resp Inscripto and
        ' Monotributista customers get type A (001) and everyone else gets type B (006). TipoDoc
        ' becomes tipoDocRec in the QR data.
        If Velocidad = "Monotributo" Then
            If FF(0) = "Resp Inscripto" Then
                FF(0) = "Resp Inscripto"
                ' The file name is DatosFiscales(1), then the type code, the 3-digit point of sale
                ' and the 8-digit number, as in "...00100200000123.pdf".
                Nomb = DatosFiscales(1) & "011" & PVta & CantHojas & ".pdf"
                TipoDoc = 80
                TipoFact = 11


            Else
                FF(0) = "Consumidor Final"
                Nomb = DatosFiscales(1) & "011" & PVta & CantHojas & ".pdf"
                TipoDoc = 96
                TipoFact = 11

            End If
        Else
            If FF(0) = "Resp Inscripto" Or FF(0) = "Monotributista" Then
                Nomb = DatosFiscales(1) & "001" & PVta & CantHojas & ".pdf"
                TipoDoc = 80
                TipoFact = 1
            Else
                FF(0) = "Consumidor Final"
                Nomb = DatosFiscales(1) & "006" & PVta & CantHojas & ".pdf"
                TipoDoc = 96
                TipoFact = 6
            End If
        End If


        NombreFactura = Application.StartupPath & "\Facturas\" & Nomb


        'CREACION DE PDF

        Dim pdfDoc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 72, 72, 72, 72)
        ' FileMode.Create overwrites an earlier PDF with the same name, so reprinting an invoice
        ' replaces its file.
        Dim salida As New FileStream(NombreFactura, FileMode.Create, FileAccess.Write, FileShare.None)
        ImpFactura.Pdfw = iTextSharp.text.pdf.PdfWriter.GetInstance(pdfDoc, salida)
        pdfDoc.Open()
        ImpFactura.Cb = ImpFactura.Pdfw.DirectContent

        ' TotHoja is declared outside the page loop, so it adds up every page and the last page
        ' sees the whole invoice total.
        Dim TotHoja As Double
        ' Page 1 overwrites Fdatos(4) with the QR link, so every page prints the barcode kept here.
        Dim CodBarra As String = Fdatos(4)
        For ii As Integer = 1 To CantHojasEnt
            pdfDoc.NewPage()
            ImpFactura.ImpresionLineas()

            ImpFactura.ImpresionTabla(ii)

            Dim Fin As Integer
            Dim Inicio As Integer = 1

            Dim itemline As Integer = ii * 22
            Dim itemlineini As Integer = (ii - 1) * 22

            ' Row slots past the grid's last row are left empty here. They are the space kept for
            ' the discount and surcharge lines printed after the items.
            If (itemline < DataGridView2.Rows.Count + Cant) Then
                Fin = itemline
            Else
                Fin = DataGridView2.Rows.Count + Cant
            End If
            Dim ItemImp, Precio As String

            For i As Integer = itemlineini To Fin - 1

                If Not (i > DataGridView2.Rows.Count - 1) Then

                    If CDbl(DataGridView2.Item(4, i).Value.ToString) > 0 Then

                        If TipoFact = 1 Then

                            ' Grid prices include 21% VAT, and type A invoices show them net. For
                            ' example, 121 / 1.21 = 100.00.
                            ItemImp = FormatNumber(CDbl(DataGridView2.Item(8, i).Value.ToString) / 1.21, 2)
                            Precio = FormatNumber(((CDbl(DataGridView2.Item(8, i).Value.ToString)) * CDbl(DataGridView2.Item(4, i).Value.ToString)) / 1.21, 2)

                        Else

                            ItemImp = FormatNumber(DataGridView2.Item(8, i).Value.ToString, 2)
                            Precio = FormatNumber((CDbl(DataGridView2.Item(8, i).Value.ToString) * CDbl(DataGridView2.Item(4, i).Value.ToString)), 2)

                        End If

                        ImpFactura.ImpresionTablaItem(Microsoft.VisualBasic.Left(DataGridView2.Item(3, i).Value.ToString, 40), DataGridView2.Item(2, i).Value.ToString, DataGridView2.Item(4, i).Value.ToString, ItemImp, Precio, "Unidades")
                        ' The running total uses the VAT-inclusive price times the quantity, so it
                        ' can be compared with TotFinal.
                        TotHoja = TotHoja + (DataGridView2.Item(8, i).Value.ToString * DataGridView2.Item(4, i).Value.ToString)

                    End If
                End If
            Next
            Dim ValorItem As Double

            ' Adjustments are applied in a fixed order: percentage discount, percentage surcharge,
            ' fixed discount, then fixed surcharge. The surcharge percentage therefore applies to
            ' the already discounted total. For example, 1000 less 10% gives 900, and 900 plus 5%
            ' gives 945.
            If ii = CantHojasEnt Then ' Si la ultima hoja. Le ponemos el el descuento recargo

                If Desc.Text <> 0 Then
                    ValorItem = TotHoja * CDbl(Desc.Text) / 100
                    TotHoja = TotHoja - ValorItem
                    If TipoFact = 1 Then
                        ItemImp = FormatNumber((ValorItem / 1.21), 2)
                    Else
                        ItemImp = FormatNumber((ValorItem), 2)
                    End If
                    ImpFactura.ImpresionTablaItem("Descuento", "", "", "", "-" & ItemImp, "")
                End If

                If Recarg.Text <> 0 Then
                    ValorItem = TotHoja * CDbl(Recarg.Text) / 100
                    TotHoja = TotHoja + ValorItem
                    If TipoFact = 1 Then
                        ItemImp = FormatNumber((ValorItem / 1.21), 2)
                    Else
                        ItemImp = FormatNumber(ValorItem, 2)
                    End If
                    ImpFactura.ImpresionTablaItem("Recargo", "", "", "", ItemImp, "")
                End If

                If ImpDesc.Text <> 0 Then
                    ValorItem = CDbl(ImpDesc.Text)
                    TotHoja = TotHoja - ValorItem
                    If TipoFact = 1 Then
                        ItemImp = FormatNumber((ValorItem / 1.21), 2)
                    Else
                        ItemImp = FormatNumber((ValorItem), 2)
                    End If
                    ImpFactura.ImpresionTablaItem("Descuento", "", "", "", "-" & ItemImp, "")
                End If

                If ImpRec.Text <> 0 Then
                    ValorItem = CDbl(ImpRec.Text)
                    TotHoja = TotHoja + ValorItem

                    If TipoFact = 1 Then
                        ItemImp = FormatNumber((ValorItem / 1.21), 2)

                    Else
                        ItemImp = FormatNumber(ValorItem, 2)
                    End If
                    ImpFactura.ImpresionTablaItem("Recargo", "", "", "", ItemImp, "")
                End If

                ' Redondeo absorbs any gap between the entered total and the computed one, taken to
                ' the cent, so the printed lines add up to TotFinal.
                If TotFinal.Text <> Math.Round(TotHoja, 2) Then
                    ItemImp = FormatNumber((TotFinal.Text - TotHoja), 2)
                    If TipoFact = 1 Then
                        ItemImp = FormatNumber((ItemImp / 1.21), 2)
                    Else
                        ItemImp = FormatNumber((ItemImp), 2)

                    End If

                    ImpFactura.ImpresionTablaItem("Redondeo", "", "", "", ItemImp, "")
                End If

            End If
            ImpFactura.FinTabla()

            ImpFactura.Cb.BeginText()
            ImpFactura.Cb.SetColorFill(iTextSharp.text.BaseColor.BLACK)

            ' An FF(2) of "1" means no customer document, and a generic final consumer is printed.
            If Not FF(2) = "1" Then

                If FF(0) = "Resp Inscripto" Then
                    ImpFactura.ImpresionCliente("CUIT", FF(1), "", "Responsable Inscripto", FF(2), "", "", "")

                ElseIf FF(0) = "Monotributista" Then
                    ImpFactura.ImpresionCliente("CUIT", FF(1), "", "Monotributista", FF(2), "", "", "")
                    ImpFactura.ImpresionMonotributista()
                Else
                    ImpFactura.ImpresionCliente("DNI", FF(1), "", "Consumidor Final", FF(2), "", "", "")
                End If
            Else
                ImpFactura.ImpresionCliente("DNI", "", "", "Consumidor Final", "", "", "", "")
            End If

            CantHojas = Fdatos(3)
            CantHojas = CantHojas.PadLeft(8, "0")

            ' IVA is taken from the already rounded net amount so that the two printed figures add
            ' exactly to the total. For example, 121 gives 100.00 and 21.00.
            Dim ValSinIva As String = FormatNumber(CDbl(TotFinal.Text) / 1.21, 2)
            Dim ImpIva As String = FormatNumber(CDbl(TotFinal.Text) - CDbl(ValSinIva), 2)


            'aqui va el encabezado de la factura


            If Velocidad = "Monotributo" Then

                ImpFactura.ImpresionEncabezado("Factura C", "011", CantHojas, Date.Now.ToShortDateString)
                If ii = CantHojasEnt Then
                    ImpFactura.ImpresionTotales("Factura C", ValSinIva, ImpIva, TotFinal.Text, LeyIB, Leyenda, Ley147)
                End If
            Else
                If FF(0) = "Resp Inscripto" Or FF(0) = "Monotributista" Then
                    ImpFactura.ImpresionEncabezado("Factura A", "001", CantHojas, Date.Now.ToShortDateString)
                    If ii = CantHojasEnt Then
                        ImpFactura.ImpresionTotales("Factura A", ValSinIva, ImpIva, TotFinal.Text, LeyIB, Leyenda, "NO")
                    End If
                Else
                    ImpFactura.ImpresionEncabezado("Factura B", "006", CantHojas, Date.Now.ToShortDateString)
                    If ii = CantHojasEnt Then
                        ImpFactura.ImpresionTotales("Factura B", ValSinIva, ImpIva, TotFinal.Text, LeyIB, Leyenda, Ley147)
                    End If
                End If
            End If

            ' Asterisks are stripped from the barcode before it is printed as fiscal data.
            CantHojas = CodBarra
            CantHojas = CantHojas.Replace("*", "")
            ImpFactura.ImpresionBaja(ii, CantHojasEnt, "")
            ImpFactura.ImpresionFiscal(CantHojas, Fdatos(1), Fdatos(2))
            ImpFactura.Cb.EndText()

            'Datos Fiscales de AFIP
            'Dato	Posición JSON	Detalle	Tipo	Ejemplos
            'Versión del formato de los datos	Inicio>ver	Nro de la versión	numérico	1
            'Fecha de emisión del comprobante	Inicio>fecha	Fecha del comprobante con formato AAAA-MM-DD	string(10)	"2020-10-13"
            'CUIT del emisor del comprobante	Inicio>cuit	Nro de CUIT del contribuyente emisor del comprobante	numérico	20400000000
            'Punto de venta	Inicio>ptoVta	Punto de venta usado para emitir el comprobante	numérico	1 - 99999
            'Tipo de comprobante	Inicio>tipoCmp	Código del tipo de comprobante	numérico	1
            'Número de comprobante	Inicio>nroCmp	Número del comprobante	numérico	1 - 99999999
            'Importe del comprobante	Inicio>importe	Importe total del comprobante	numérico 15,2	99999999999.99
            'Código de moneda	Inicio>moneda	Código moneda del comprobante	string(3)	"DOL"
            'Cotización en pesos de la moneda usada	Inicio>ctz	Cotización en pesos de la moneda usada en el comprobante (1 para pesos)	numérico 10,6	65.0000
            'Código de tipo de documento del receptor	Inicio>tipoDocRec	Código del tipo de documento del receptor del comprobante	numérico	80 - 96
            'Número de documento del receptor	Inicio>nroDocRec	Número de documento del receptor del comprobante	numérico	90000000 - 90000999
            'Tipo de código de autorización	Inicio>tipoCodAut	“A” para comprobante autorizado por CAEA; “E” para comprobante autorizado por CAE	string(1)	"E"
            'Código de autorización	Inicio>codAut	Nro pedido al web service de autorización	numérico	60423794871430


            Dim DatosAfip As New Dictionary(Of String, Object)
            Dim CuitSinRayas As String = DatosFiscales(1)

            ' An empty CUIT becomes 1 so that CLng does not throw.
            If CuitSinRayas = "" Then
                CuitSinRayas = 1
            End If
            CuitSinRayas = CuitSinRayas.Replace("-", "")
            Dim Ncuit = CLng(CuitSinRayas)
            Dim ImporteTotal As Double
            ' A total that is not numeric is written to the QR data as 0 rather than stopping the
            ' print.
            Try
                ImporteTotal = CDbl(TotFinal.Text)
            Catch ex As Exception
                ImporteTotal = 0
            End Try

            ' The keys match the field table above. The JSON is ASCII-encoded, Base64-encoded and
            ' appended as the p parameter of the verification URL.
            DatosAfip.Add("ver", 1)
            DatosAfip.Add("fecha", Date.Now.ToString("yyyy-MM-dd"))
            DatosAfip.Add("cuit", Ncuit)

            Ncuit = CLng(DatosFiscales(8))
            DatosAfip.Add("ptoVta", Ncuit)
            DatosAfip.Add("tipoCmp", TipoFact)
            Ncuit = CLng(Fdatos(3))
            DatosAfip.Add("nroCmp", Ncuit)
            DatosAfip.Add("importe", ImporteTotal)
            DatosAfip.Add("moneda", "PES")
            DatosAfip.Add("ctz", 1)
            DatosAfip.Add("tipoDocRec", TipoDoc)
            Ncuit = 1

            ' nroDocRec stays 1 when the customer has no document.
            If Not FF(2) = "1" Then
                CuitSinRayas = FF(2)
                If CuitSinRayas = "" Then
                    CuitSinRayas = 1
                End If
                CuitSinRayas = CuitSinRayas.Replace("-", "")
                Ncuit = CLng(CuitSinRayas)

            End If

            DatosAfip.Add("nroDocRec", Ncuit)
            DatosAfip.Add("tipoCodAut", "E")
            DatosAfip.Add("codAut", Fdatos(1))

            Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(DatosAfip)

            Dim Encode = System.Text.Encoding.ASCII.GetBytes(json)

            Dim jsonEncode As String = Convert.ToBase64String(Encode)

            Dim Urladd As String = "https://www.afip.gob.ar/fe/qr/?p="
            Dim UrlFinal As String = Urladd & jsonEncode
            Fdatos(4) = UrlFinal
            QrCodeImgControl1.Text = UrlFinal
            ' The QR control renders the URL text, and a copy of its image is converted to JPEG
            ' bytes for iTextSharp.
            PictureBox1.Image = QrCodeImgControl1.Image.Clone

            Dim stream As New MemoryStream()
            PictureBox1.Image.Save(stream, Drawing.Imaging.ImageFormat.Jpeg)
            Dim abyte() As Byte
            abyte = stream.GetBuffer()
            Dim pic As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(abyte)
            pic.ScalePercent(70.0F)
            ' The QR is placed at 70% scale, 20 points from the bottom-left corner of every page.
            pic.SetAbsolutePosition(20.0F, 20.0F)
            pdfDoc.Add(pic)

            ImpFactura.Pdfw.Flush()

        Next

        ' The document must be closed before Process.Start, because the stream was opened with
        ' FileShare.None and the PDF is incomplete until closed.
        pdfDoc.Close()
        ' iTextSharp.LGPLv2.Core leaves the stream open when the document closes.
        salida.Close()
        ImpFactura.Pdfw = Nothing
        pdfDoc = Nothing
        ' This opens the PDF with the program Windows associates with .pdf files.
        Try
            Process.Start(NombreFactura)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
