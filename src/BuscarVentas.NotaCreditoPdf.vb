Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    Private Sub PdfNotaCredito(PVta As String)

        Dim PagSuma, MontoAux As Double
        Dim FormatFact, AuxPagSuma As String

        Dim CantDescRec As Integer = 0        'Aqui solodescuento y/o recargo global
        If Desc.Text <> 0 Then CantDescRec = CantDescRec + 1
        If Recarg.Text <> 0 Then CantDescRec = CantDescRec + 1
        If ImpDesc.Text <> 0 Then CantDescRec = CantDescRec + 1
        If ImpRec.Text <> 0 Then CantDescRec = CantDescRec + 1


        ' Each page holds 22 lines, and the global adjustments count as lines. Subtracting 0.01
        ' makes an exact multiple stay on the last full page: 22 lines gives 0.99, whose whole
        ' part 0 gives 1 page; 23 lines gives 1.035, then 2 pages.
        FormatFact = (DataGridView2.Rows.Count + CantDescRec) / 22 - 0.01
        Dim CantFact As Integer = Int(CDbl(FormatFact))
        CantFact = CantFact + 1

        Dim NumComp As String = Fdatos(3)
        NumComp = NumComp.PadLeft(8, "0")

        PVta = PVta.PadLeft(3, "0")
        Dim Nomarch As String
        If Velocidad = "Monotributo" Then

            ' FF(0) changes here from the code "001" to a display label. Every later check
            ' compares against "Resp Inscripto", so this step must run before the page loop.
            If FF(0) = "001" Then
                FF(0) = "Resp Inscripto"
                ' The file name is the issuer CUIT, the receipt type code, the 3-digit point of
                ' sale and the 8-digit number. For example, point of sale 2 and number 15 give
                ' CUIT & "013" & "002" & "00000015" & ".pdf".
                Nomarch = DatosFiscales(1) & "013" & PVta & NumComp & ".pdf"
            Else
                FF(0) = "Consumidor Final"
                Nomarch = DatosFiscales(1) & "013" & PVta & NumComp & ".pdf"
            End If

        Else
            If FF(0) = "001" Then
                FF(0) = "Resp Inscripto"
                Nomarch = DatosFiscales(1) & "003" & PVta & NumComp & ".pdf"
            Else
                FF(0) = "Consumidor Final"
                Nomarch = DatosFiscales(1) & "008" & PVta & NumComp & ".pdf"
            End If
        End If

        Dim path As String = Application.StartupPath & "\Facturas\" & Nomarch
        ' Only a Resp Inscripto issuer's note A to a Resp Inscripto customer prints prices net of VAT;
        ' a Monotributo issuer's note C prints them with VAT.
        Dim NotaA As Boolean = Velocidad <> "Monotributo" And FF(0) = "Resp Inscripto"

        Dim pdfDoc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 72, 72, 72, 72)
        ' FileMode.Create overwrites an earlier PDF with the same name. FileShare.None makes this
        ' throw if that file is still open elsewhere.
        Dim salida As New System.IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        Pdfw = iTextSharp.text.pdf.PdfWriter.GetInstance(pdfDoc, salida)
        pdfDoc.Open()
        Cb = Pdfw.DirectContent

        For Hoja As Integer = 1 To CantFact
            pdfDoc.NewPage()

            ImpresionLineas() 'My routine
            ImpresionTabla(Hoja) 'My routine
            Dim FilaDesde As Integer = 1
            Dim FilaHasta As Integer = Hoja * 22
            Dim FilaAuxD As Integer = (Hoja - 1) * 22
            Dim FilaAuxH As Integer
            If FilaHasta < (DataGridView2.Rows.Count + CantDescRec) Then
                FilaAuxH = FilaHasta
            Else
                FilaAuxH = DataGridView2.Rows.Count + CantDescRec
            End If
            ' On the last page the range runs past the grid rows into the reserved adjustment
            ' slots. Those indices are skipped here and filled by the Descuento, Recargo and
            ' Redondeo lines below.
            For iB As Integer = FilaAuxD To FilaAuxH - 1

                If Not iB > DataGridView2.Rows.Count - 1 Then

                    ' Rows whose quantity (column 4) is not above zero are neither printed nor
                    ' added to PagSuma. They still count toward the page total.
                    If DataGridView2.Item(4, iB).Value.ToString > 0 Then
                        If NotaA Then
                            ' For Resp Inscripto on a note A, prices print net of VAT by dividing by
                            ' 1.21. PagSuma always adds the gross amount, so the later Redondeo
                            ' check compares like with like.
                            FormatFact = FormatNumber((DataGridView2.Item(8, iB).Value.ToString / 1.21), 2, , , )
                            AuxPagSuma = FormatNumber((DataGridView2.Item(8, iB).Value.ToString * DataGridView2.Item(4, iB).Value.ToString / 1.21), 2, , , )
                        Else
                            FormatFact = FormatNumber(DataGridView2.Item(8, iB).Value.ToString, 2, , , )
                            AuxPagSuma = FormatNumber(DataGridView2.Item(8, iB).Value.ToString * DataGridView2.Item(4, iB).Value.ToString, 2, , , )
                        End If

                        ImpresionTablaItem(Strings.Left(DataGridView2.Item(3, iB).Value.ToString, 40), DataGridView2.Item(2, iB).Value.ToString, DataGridView2.Item(4, iB).Value.ToString, FormatFact, AuxPagSuma, "Unidades") 'My routine
                        PagSuma = PagSuma + (DataGridView2.Item(8, iB).Value.ToString * DataGridView2.Item(4, iB).Value.ToString)
                    End If

                End If

            Next

            If Hoja = CantFact Then

                ' Adjustments apply in this order, each to the running total. Percentage discount,
                ' then percentage surcharge on the discounted sum, then the fixed amounts. Items
                ' of 100 with 10% off and a 10% surcharge give 90, then 99.
                If Not Desc.Text = 0 Then
                    MontoAux = PagSuma * Desc.Text / 100
                    PagSuma = PagSuma - MontoAux
                    If NotaA Then
                        FormatFact = FormatNumber(MontoAux / 1.21, 2, , , )
                    Else
                        FormatFact = FormatNumber(MontoAux, 2, , , )
                    End If
                    ImpresionTablaItem("Descuento", "", "", "", "-" & FormatFact, "")
                End If
                If Not Recarg.Text = 0 Then
                    MontoAux = PagSuma * Recarg.Text / 100
                    PagSuma = PagSuma + MontoAux
                    If NotaA Then
                        FormatFact = FormatNumber(MontoAux / 1.21, 2, , , )
                    Else
                        FormatFact = FormatNumber(MontoAux, 2, , , )
                    End If
                    ImpresionTablaItem("Recargo", "", "", "", FormatFact, "")
                End If
                If Not ImpDesc.Text = 0 Then
                    MontoAux = ImpDesc.Text
                    PagSuma = PagSuma - MontoAux
                    If NotaA Then
                        FormatFact = FormatNumber(MontoAux / 1.21, 2, , , )
                    Else
                        FormatFact = FormatNumber(MontoAux, 2, , , )
                    End If
                    ImpresionTablaItem("Descuento", "", "", "", "-" & FormatFact, "")
                End If
                If Not ImpRec.Text = 0 Then
                    MontoAux = ImpRec.Text
                    PagSuma = PagSuma + MontoAux
                    If NotaA Then
                        FormatFact = FormatNumber(MontoAux / 1.21, 2, , , )
                    Else
                        FormatFact = FormatNumber(MontoAux, 2, , , )
                    End If
                    ImpresionTablaItem("Recargo", "", "", "", FormatFact, "")
                End If
                ' Any gap between the stored total and the recomputed sum, taken to the cent, is
                ' printed as Redondeo. This keeps the printed lines adding up to TotFinal.
                If Not TotFinal.Text = Math.Round(PagSuma, 2) Then
                    FormatFact = FormatNumber(TotFinal.Text - PagSuma, 2, , , )
                    If NotaA Then
                        FormatFact = FormatNumber(FormatFact / 1.21, 2, , , )
                    Else
                        FormatFact = FormatNumber(FormatFact, 2, , , )
                    End If
                    ImpresionTablaItem("Redondeo", "", "", "", FormatFact, "")
                End If

            End If

            FinTabla() 'My routine

            Cb.BeginText()
            Cb.SetColorFill(iTextSharp.text.BaseColor.BLACK)

            Dim CodigoDoc, CodigoCmp As Integer
            Dim TGrav, TIVA, CodBarra As String

            If Not FF(2) = "1" Then
                If FF(0) = "Resp Inscripto" Then
                    ImpresionCliente("CUIT", FF(1), "", "Responsable Inscripto", FF(2), "", "", "") 'My routine
                    CodigoDoc = 80
                Else
                    ImpresionCliente("DNI", FF(1), "", "Consumidor Final", FF(2), "", "", "") 'My routine
                    CodigoDoc = 96
                End If
            Else
                ImpresionCliente("DNI", "", "", "Consumidor Final", "", "", "", "") 'My routine
                CodigoDoc = 96
            End If
            NumComp = Fdatos(3)
            NumComp = NumComp.PadLeft(8, "0")

            ' The total is treated as VAT-inclusive at 21%: a total of 121 gives a net of 100.00
            ' and VAT of 21.00.
            TGrav = FormatNumber(TotFinal.Text / 1.21, 2, , , )
            TIVA = FormatNumber(TotFinal.Text - TGrav, 2, , , )

            If Velocidad = "Monotributo" Then
                ImpresionEncabezado("Nota de Credito C", "013", NumComp, Date.Now.ToShortDateString) 'TXT, TNUMMERO, TPTOVENTA, FECHA)  Cargo los datos del cliente 'My routine
                CodigoCmp = 13
                If Hoja = CantFact Then
                    ImpresionTotales("Factura C", TGrav, TIVA, TotFinal.Text, LeyIB, Leyenda, Ley147) 'TXT, NETO, IVA, TOTAL    Cargo los datos de los totales de la factura  'My routine
                End If
            Else
                If FF(0) = "Resp Inscripto" Then
                    ImpresionEncabezado("Nota de Credito A", "003", NumComp, Date.Now.ToShortDateString) 'TXT, TNUMMERO  Cargo los datos del cliente 'My routine
                    CodigoCmp = 3
                    If Hoja = CantFact Then
                        ImpresionTotales("Factura A", TGrav, TIVA, TotFinal.Text, LeyIB, Leyenda, "NO") 'TXT, NETO, IVA, TOTAL    Cargo los datos de los totales de la factura  'My routine
                    End If
                Else
                    ImpresionEncabezado("Nota de Credito B", "008", NumComp, Date.Now.ToShortDateString) 'TXT, TNUMMERO  Cargo los datos del cliente 'My routine
                    CodigoCmp = 8
                    If Hoja = CantFact Then
                        ImpresionTotales("Factura B", TGrav, TIVA, TotFinal.Text, LeyIB, Leyenda, Ley147) 'TXT, NETO, IVA, TOTAL    Cargo los datos de los totales de la factura     'My routine
                    End If
                End If
            End If

            CodBarra = Fdatos(4).Replace("*", "")

            ImpresionBaja(Hoja, CantFact, "") 'Hasta ahora solo esta en fijo solo la primer linea.   'My routine
            ImpresionFiscal(CodBarra, Fdatos(1), Fdatos(2)) 'Datos fiscales   'My routine

            Cb.EndText()

            'Desde aca agrego el codigo QR'''''''''''''''''''''''''''''''''''''''''''''''''''''
            '{ "ver":1,               
            '"fecha":"2017-12-30",
            '"ptoVta":300,           
            '"tipoCmp":6,            
            '"nroCmp":7,             
            '"importe":201.30,       
            '"moneda":"PES",        
            '"ctz":1,                
            '"tipoDocRec":96,       
            '"tipoCodAut":"E",       
            '"codAut":71171452095444
            '}

            Dim oJsonObject As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

            Dim sCuit As String = DatosFiscales(1)
            ' An empty CUIT becomes 1 so that CLng does not throw.
            If sCuit = "" Then sCuit = 1
            sCuit = sCuit.Replace("-", "")
            Dim CuitFact As Int64 = CLng(sCuit)
            Dim TotFact As Double
            Try
                TotFact = TotFinal.Text
            Catch ex As Exception
                TotFact = 0
            End Try
            ' The keys are serialized in insertion order, so this Add sequence is the field order
            ' of the QR payload.
            oJsonObject.Add("ver", 1)
            oJsonObject.Add("fecha", Date.Now.ToString("yyyy-MM-dd")) '(Date), // Fecha del comprobante (yyyy-mm-dd)
            oJsonObject.Add("cuit", CuitFact) '(Number), // Cuit del emisor del comprobante
            ' CuitFact is reused for ptoVta, nroCmp and nroDocRec. Each Add copies the current
            ' value before the next assignment.
            CuitFact = CLng(DatosFiscales(8))
            ' The QR point of sale comes from DatosFiscales(8), not from the PVta argument used in
            ' the file name.
            oJsonObject.Add("ptoVta", CuitFact) '(Number), // Punto de venta utilizado para emitir el comprobante
            oJsonObject.Add("tipoCmp", CodigoCmp) '(Number), // Tipo de comprobante (ver tabla de comprobantes)
            CuitFact = CLng(Fdatos(3))
            oJsonObject.Add("nroCmp", CuitFact) '(Number), // Numero de comprobante
            oJsonObject.Add("importe", TotFact) '(Number), // Importe Total
            oJsonObject.Add("moneda", "PES") '(String, 3 Caracteres), // Moneda del comprobante (ver tabla de codigos)
            oJsonObject.Add("ctz", 1) '(Number), // Cotización en pesos moneda usada.
            oJsonObject.Add("tipoDocRec", CodigoDoc) '(Number), // Tipo de documento del receptor(ver tabla de documentos)
            CuitFact = 1
            ' FF(2) = "1" marks a customer with no document. The receiver number then stays 1,
            ' matching the blank DNI printed on the receipt.
            If Not FF(2) = "1" Then
                sCuit = FF(2)
                If sCuit = "" Then sCuit = 1
                sCuit = sCuit.Replace("-", "")
                CuitFact = CLng(sCuit)
            End If
            oJsonObject.Add("nroDocRec", CuitFact) '(Number), // Numero de documento del receptor
            oJsonObject.Add("tipoCodAut", "E") '(Char[1], // "A" para comprobante electrónico autorizado por CAEA
            oJsonObject.Add("codAut", Fdatos(1)) '(Number) // Codigo de autorización otorgado por AFIP

            Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(oJsonObject)
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(json)
            ' The JSON is ASCII-encoded, Base64-encoded and appended to the query string that the
            ' QR code encodes.
            Dim valorBase64 As String = Convert.ToBase64String(bytes)

            Dim host As String = "https://www.afip.gob.ar/fe/qr/?p="
            Dim Encodeurl As String = host & valorBase64

            QrCodeImgControl1.Text = Encodeurl
            PictureBox1.Image = QrCodeImgControl1.Image.Clone()

            Dim stream = New System.IO.MemoryStream()
            PictureBox1.Image.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim b As Byte() = stream.GetBuffer

            Dim ImagenQr As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(b)

            ImagenQr.ScalePercent(70.0F)

            ' The QR image is drawn at the same absolute position, at 70% scale, on every page.
            ImagenQr.SetAbsolutePosition(20, 20)
            pdfDoc.Add(ImagenQr)
            Pdfw.Flush()
        Next

        pdfDoc.Close()
        ' iTextSharp.LGPLv2.Core leaves the stream open when the document closes.
        salida.Close()
        Pdfw = Nothing
        pdfDoc = Nothing
        ' The finished PDF is opened with the system's default viewer.
        Try
            System.Diagnostics.Process.Start(path)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        Dim TipoImp As String = Impresora

        ' And binds tighter than Or, so each printer type is paired with its own Manual check.
        If TipoImp = "AFIP ELECTRONICA" And TipoFact.Text = "Manual" Or TipoImp = "AFIP ELECTRONICA FACT" And TipoFact.Text = "Manual" Then

                Dim ReImp As String
                ReImp = MsgBox("Esta seguro que desea fiscalizar esta venta? No se puede deshacer", vbYesNoCancel, "Confirmación")
                ' Both No and Cancel leave the sale untouched.
                If Not ReImp = MsgBoxResult.Yes Then Exit Sub

                If Not Cliente.Text = "-" Then

                    Dim Dts As DataSet = New DataSet
                    Dim DAdapt As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("Select * from Clientes where CodCliente = ?", Conn)
                    DAdapt.SelectCommand.Parameters.AddWithValue("?", Cliente.Text)
                    Dts.Tables.Add("Tabla")
                    DAdapt.Fill(Dts.Tables("Tabla"))
                    Conn.Close()
                    ' Customer data is used only when exactly one row matches. Any other count
                    ' falls back to Consumidor Final with no document.
                    If Dts.Tables("Tabla").Rows.Count = 1 Then
                        FF(0) = Dts.Tables("Tabla").Rows(0).Item("Facturacion").ToString
                        FF(1) = Dts.Tables("Tabla").Rows(0).Item("DescCliente").ToString
                        FF(2) = Dts.Tables("Tabla").Rows(0).Item("Documento").ToString
                        ' An empty document becomes the "1" marker that PdfFactura checks for.
                        If FF(2) = "" Then
                            FF(2) = "1"
                        End If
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

                FacturaAfip(Puerto)

                ' Nothing is printed or stored unless Fcontrol is True after FacturaAfip.
                If Fcontrol = True Then

                    If TipoImp = "AFIP ELECTRONICA" Then
                        Dim pd As New System.Drawing.Printing.PrintDocument
                        AddHandler pd.PrintPage, AddressOf TicketFactura
                        pd.PrinterSettings.PrinterName = IP
                        Dim ps As System.Drawing.Printing.PaperSize
                        ' PaperSize is in hundredths of an inch, so this is a 2.4 in wide, 10 in
                        ' tall ticket.
                        ps = New System.Drawing.Printing.PaperSize("Custom Paper Size", 240, 1000)
                        pd.PrinterSettings.DefaultPageSettings.PaperSize = ps
                        pd.Print()
                    ElseIf TipoImp = "AFIP ELECTRONICA FACT" Then
                        PdfFactura(Puerto)
                    End If

                    Dim ImpNeto As String
                    Dim ImpIva As String
                    ImpNeto = FormatNumber(TotFinal.Text / 1.21, 2, , , )
                    ImpIva = FormatNumber(TotFinal.Text - ImpNeto, 2, , , )
                    ' Asterisks are removed from Fdatos(4) itself, so later readers of Fdatos(4)
                    ' see the stripped value. The stored copy is cut to 255 characters.
                    Fdatos(4) = Fdatos(4).Replace("*", "")
                    Dim CodBarrasMens As String
                    CodBarrasMens = Fdatos(4)
                    If CodBarrasMens.Length > 255 Then CodBarrasMens = CodBarrasMens.Substring(0, 255)

                    ' The insert runs before the update. If it throws, EjecutarComando rethrows,
                    ' and PagoVentas keeps its old Manual data.
                    SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
                    SQL = SQL & "values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                    Using CmdIns As New OleDb.OleDbCommand(SQL)
                        ' OLE DB matches ? placeholders by position, so the order of these Adds
                        ' must follow the column list.
                        CmdIns.Parameters.AddWithValue("?", IdVenta.Text)
                        CmdIns.Parameters.AddWithValue("?", CStr(Date.Now.Date))
                        CmdIns.Parameters.AddWithValue("?", Fdatos(5))
                        CmdIns.Parameters.AddWithValue("?", ImpNeto)
                        CmdIns.Parameters.AddWithValue("?", ImpIva)
                        CmdIns.Parameters.AddWithValue("?", TotFinal.Text)
                        CmdIns.Parameters.AddWithValue("?", Fdatos(1))
                        CmdIns.Parameters.AddWithValue("?", Fdatos(2))
                        CmdIns.Parameters.AddWithValue("?", Puerto)
                        CmdIns.Parameters.AddWithValue("?", Fdatos(3))
                        CmdIns.Parameters.AddWithValue("?", CodBarrasMens)
                        CmdIns.Parameters.AddWithValue("?", Fdatos(6))
                        CmdIns.Parameters.AddWithValue("?", Fdatos(7))
                        CmdIns.Parameters.AddWithValue("?", FF(1))
                        EjecutarComando(CmdIns)
                    End Using

                    'Actualizo la tabla de ventas guardada con los datos de la impresora'
                    'COMO ES FISCAL ENTONCES LOS DIAS SE SIGUEN CONTANDO.
                    SQL = "UPDATE PagoVentas SET "
                    ' The stored TipoFact becomes "Fiscal", so this sale's record no longer
                    ' matches the Manual condition above.
                    SQL = SQL & "Fecha = ?, "
                    SQL = SQL & "Hora = ?, "
                    SQL = SQL & "TipoFact = ?, "
                    SQL = SQL & "NumeroFact = ? "
                    SQL = SQL & "WHERE IdVenta = ?"
                    Using CmdUpd As New OleDb.OleDbCommand(SQL)
                        CmdUpd.Parameters.AddWithValue("?", CStr(Date.Now.Date))
                        CmdUpd.Parameters.AddWithValue("?", TimeString)
                        CmdUpd.Parameters.AddWithValue("?", "Fiscal")
                        CmdUpd.Parameters.AddWithValue("?", Fdatos(3))
                        CmdUpd.Parameters.AddWithValue("?", IdVenta.Text)
                        EjecutarComando(CmdUpd)
                    End Using

                    ' Hiding the panel stops a second fiscalization of the same sale from this
                    ' screen.
                    GroupBox4.Visible = False
                End If

        End If
    End Sub

    ''' <summary>
    ''' This opens the shared connection only if needed and always closes it, even when the command
    ''' fails. The exception still reaches the caller.
    ''' </summary>
    Private Sub EjecutarComando(Cmd As OleDb.OleDbCommand)
        Cmd.Connection = Conn
        If Conn.State <> ConnectionState.Open Then Conn.Open()
        Try
            Cmd.ExecuteNonQuery()
        Finally
            Conn.Close()
        End Try
    End Sub

End Class
