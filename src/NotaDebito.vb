Imports System.Data.OleDb
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO

Public Class NotaDebito
    ''' <summary>
    ''' Not used by any of the code below.
    ''' </summary>
    Dim pos As Long = 1
    Dim Impresora As String
    Dim IP As String
    Dim Puerto As String
    Dim Velocidad As String
    Dim Web As String
    ''' <summary>
    ''' Fiscal data of the issuer, filled from Parametros on load and indexed from 1. Index 1 is the
    ''' CUIT, which feeds the web service, the barcode, the PDF file name and the QR payload. Index
    ''' 8 repeats the Puerto column and is used as the QR point of sale.
    ''' </summary>
    Dim DatosFiscales(9) As String
    ''' <summary>
    ''' Receiver data for the PDF. NotaDebitoAfip sets FF(2) to 1, and PdfNotaDebito sets FF(0) to
    ''' "Consumidor Final", so the generic-consumer branch is taken on the btnGenerar path.
    ''' </summary>
    Dim FF(3) As String
    ''' <summary>
    ''' Set True by NotaDebitoAfip only after a response is received, and set False on rejection or
    ''' on an exception. btnGenerar checks it before writing the PDF and the database row.
    ''' </summary>
    Dim Fcontrol As Boolean
    ''' <summary>
    ''' Results of the last authorization, indexed from 1: CAE, CAE expiry, voucher number, barcode
    ''' text, voucher type, document type and document number.
    ''' </summary>
    Dim Fdatos(7) As String
    Dim F As New Factura
    Dim NotaCredito As Boolean
    ''' <summary>
    ''' Endpoint handed to LoginClass when a new token and sign must be requested.
    ''' </summary>
    Dim url As String = My.Settings.RalvaTix_ar_gov_afip_wsaa_LoginCMSService


    ''' <summary>
    ''' Reads only the first row of Parametros, so an empty table throws here and the form has no
    ''' configuration. Puerto is kept both as a field and in DatosFiscales(8). btnGenerar later uses
    ''' the field as the point of sale.
    ''' </summary>
    Private Sub NotaDebito_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim T As DataSet
        Dim CmdT As OleDbDataAdapter

        T = New DataSet
        CmdT = New OleDbDataAdapter("Select * from Parametros", Conn)
        T.Tables.Add("Tabla")
        CmdT.Fill(T.Tables("Tabla"))

        Web = T.Tables("Tabla").Rows(0).Item("Web").ToString
        Impresora = T.Tables("Tabla").Rows(0).Item("Impresora").ToString
        IP = T.Tables("Tabla").Rows(0).Item("IP").ToString
        Puerto = T.Tables("Tabla").Rows(0).Item("Puerto").ToString
        Velocidad = T.Tables("Tabla").Rows(0).Item("Velocidad").ToString

        F.PuntoVentas = T.Tables("Tabla").Rows(0).Item("PuntoVta").ToString
        DatosFiscales(1) = T.Tables("Tabla").Rows(0).Item("Cuit").ToString ''''CUIT'''
        DatosFiscales(2) = T.Tables("Tabla").Rows(0).Item("Ralvatix").ToString '''Razón Social'''
        DatosFiscales(3) = T.Tables("Tabla").Rows(0).Item("Nombre").ToString '''Nombre de Fantasia'''
        DatosFiscales(4) = T.Tables("Tabla").Rows(0).Item("Dir1").ToString  '''Dir/Domicilio''''
        DatosFiscales(5) = T.Tables("Tabla").Rows(0).Item("Dir2").ToString
        DatosFiscales(6) = T.Tables("Tabla").Rows(0).Item("IIBB").ToString '''Ing/ BRutos'''
        DatosFiscales(7) = T.Tables("Tabla").Rows(0).Item("InicioAct").ToString
        DatosFiscales(8) = T.Tables("Tabla").Rows(0).Item("Puerto").ToString
        DatosFiscales(9) = T.Tables("Tabla").Rows(0).Item("QR").ToString
    End Sub

    '------------------------ FACTURACION ELECTRONICA---------------------------------------''


    Public Property authRequest As WSFE.FEAuthRequest

    ''' <summary>
    ''' Requests a CAE for one debit note of type 007 issued to an anonymous final consumer with
    ''' document 96/1. It refreshes credentials first when needed, then fills Fdatos and Fcontrol,
    ''' which btnGenerar and PdfNotaDebito read afterwards. PVta is the point of sale, as text
    ''' holding an integer.
    ''' </summary>
    Private Sub NotaDebitoAfip(PVta As String)
        Dim Cuit As String
        Dim TipoComprobante As String
        Dim TipoDocumento As String
        Dim NroDocumento As String
        Dim CondIva As Integer

        ' Vencimiento and the current time are compared as text. Because the "s" format is
        ' sortable, text order matches time order only when the stored expiry uses the same
        ' format.
        If Vencimiento < DateTime.Now.AddMinutes(0).ToString("s") Then
            Login = New LoginClass("wsfe", url, "C:\certificado.pfx", "CERT_PASSWORD")
            Login.hacerLogin()
            ' When login yields no token, the last stored token, sign and expiry are read back
            ' from factelectronica. The UPDATE below then writes those same values again.
            If Login.Token = Nothing Then
                Dim T As New DataSet
                Dim CmdT As New OleDbDataAdapter("Select * from factelectronica", Conn)
                T.Tables.Add("Tabla")
                CmdT.Fill(T.Tables("Tabla"))
                Conn.Close()
                Tok = T.Tables("Tabla").Rows(0).Item("Token").ToString
                Sig = T.Tables("Tabla").Rows(0).Item("Sign").ToString
                Vencimiento = T.Tables("Tabla").Rows(0).Item("Vencimiento").ToString
            Else
                Tok = Login.Token
                Sig = Login.Sign
            End If
            ' The UPDATE has no WHERE clause, so every row of FactElectronica receives the current
            ' credentials. The statement is left in SQL for Conectarse.
            SQL = "UPDATE FactElectronica SET "
            SQL = SQL + "Token = '" & Tok & "', "
            SQL = SQL + "Sign = '" & Sig & "', "
            SQL = SQL + "Vencimiento = '" & Vencimiento & "'"
            Conectarse()
        End If
        Cuit = DatosFiscales(1)     '''Numero de CUIT'''
        ' Hyphens are removed so the CUIT can be parsed by CLng and concatenated into the barcode
        ' digits.
        Cuit = Cuit.Replace("-", "") '''Quito los guiones( sino me tomar mal el nro)'
        CondIva = CondicionIVAReceptorInt("Consumidor Final")
        TipoComprobante = "007" '''Nota de Débito'''
        TipoDocumento = "96"
        ' NroDocumento is a String, so the integer 1 is converted to "1". Long.Parse reads it back
        ' below.
        NroDocumento = 1  '''Numero de documento para solicitar el CAE'''

        ' Marks the receiver as anonymous so that PdfNotaDebito prints an empty client block and
        ' puts 1 in nroDocRec.
        FF(2) = 1

        Try


            '-------------- Establecer Llave  de Acceso a Factura ELectronica (CAE)---------------------'

            Dim serv As WSFE.Service
            Dim CodBarras As String
            Dim Impar As Integer
            Dim Par As Integer
            Dim DigitoVerificador As Integer

            authRequest = New WSFE.FEAuthRequest
            authRequest.Cuit = CLng(Cuit)
            authRequest.Sign = Sig
            authRequest.Token = Tok
            serv = New WSFE.Service
            serv.Url = My.Settings.DrateZo_WSFE_Service
            ' Login is the object created by the most recent refresh. If no refresh has happened
            ' in this process, it must already be set elsewhere, or this line throws and the outer
            ' Catch reports it.
            serv.ClientCertificates.Add(Login.certificado)
            Dim eCabReq As New WSFE.FECAERequest
            Dim cabReq As New WSFE.FECAECabRequest
            Dim detReq As New WSFE.FECAEDetRequest
            Dim CompAsoc As New WSFE.CbteAsoc
            cabReq.CantReg = 1
            ' Int truncates, so PVta must be numeric text. Otherwise the conversion throws and the
            ' outer Catch sets Fcontrol to False.
            cabReq.PtoVta = Int(PVta)
            cabReq.CbteTipo = Int(TipoComprobante)
            eCabReq.FeCabReq = cabReq
            With detReq
                .Concepto = 1
                .DocTipo = CInt(TipoDocumento)
                .DocNro = Long.Parse(NroDocumento)
                .CondicionIVAReceptorId = CondIva
                .CondicionIVAReceptorIdSpecified = True
                CompAsoc.Cuit = Cuit
                ' The associated voucher is taken from txtNumNotaCred, with type 8 and the same
                ' point of sale as this note.
                CompAsoc.Nro = txtNumNotaCred.Text
                CompAsoc.PtoVta = PVta
                CompAsoc.Tipo = CInt("008")
                .CbtesAsoc = New WSFE.CbteAsoc() {CompAsoc}

                '--Obtengo el ultimo comprobante---------'
                Dim UltComp As WSFE.FERecuperaLastCbteResponse = serv.FECompUltimoAutorizado(authRequest, Int(PVta), Int(TipoComprobante))
                '--Aumento el numero del ultimo comprobante en uno---------'
                .CbteDesde = UltComp.CbteNro + 1
                ' The next number is the last authorized one plus one. For example, last 41 gives
                ' 42 for both Desde and Hasta, since CantReg is 1. Two issuers requesting at the
                ' same time could receive the same number.
                .CbteHasta = UltComp.CbteNro + 1
                .CbteFch = DateTime.Now.ToString("yyyyMMdd")
                ' Velocidad holds the Velocidad column from Parametros. When it equals
                ' "Monotributo", the whole amount is reported as net and no IVA array is sent.
                If Velocidad = "Monotributo" Then
                    .ImpNeto = CDbl(txtImporteTotal.Text) '''Signo pesos'''
                    .ImpTotal = CDbl(txtImporteTotal.Text) '''Signo pesos'''
                    .ImpTotConc = 0 '''No Gravado'''
                    .ImpOpEx = 0 '''Exento'''
                    .ImpTrib = 0 '''Tributos'''
                Else
                    ' The total is treated as including 21% IVA. For example, 121 gives Neto
                    ' 100.00 and ImpIva 21.00, so that Neto plus ImpIva equals the total after
                    ' rounding to two decimals.
                    Dim Neto As String = FormatNumber(CDbl(txtImporteTotal.Text) / 1.21, 2)
                    Dim ImpIva As String = FormatNumber(CDbl(txtImporteTotal.Text) - CDbl(Neto), 2)
                    .ImpNeto = CDbl(Neto)
                    .ImpIVA = CDbl(ImpIva)
                    .ImpTotal = CDbl(txtImporteTotal.Text) '''Signo pesos'''
                    .ImpTotConc = 0 '''No Gravado'''
                    .ImpOpEx = 0 '''Exento'''
                    .ImpTrib = 0 '''Tributos'''
                    Dim Iva As New WSFE.AlicIva With {.Id = 5, .BaseImp = CDbl(Neto), .Importe = CDbl(ImpIva)}
                    .Iva = New WSFE.AlicIva() {Iva} '''Iva = 6 => 13% Arma el Array del IVA / 5=> 21 10.5=>4 27=>6'''
                End If
                .MonId = "PES" '''Pesos Argtntinos'''
                .MonCotiz = 1
                .MonCotizSpecified = True
            End With
            eCabReq.FeDetReq = New WSFE.FECAEDetRequest() {detReq}
            Dim FEResponse As WSFE.FECAEResponse = serv.FECAESolicitar(authRequest, eCabReq)
            ' The results are stored before Resultado is checked, so Fdatos holds the response
            ' even when the request was rejected. Fcontrol decides whether they are used.
            Fdatos(1) = FEResponse.FeDetResp(0).CAE
            Fdatos(2) = FEResponse.FeDetResp(0).CAEFchVto
            Fdatos(3) = FEResponse.FeDetResp(0).CbteDesde
            Fdatos(5) = TipoComprobante
            Fdatos(6) = TipoDocumento
            Fdatos(7) = NroDocumento
            Fcontrol = True
            If FEResponse.FeCabResp.Resultado = "A" Then
                Try

                    Dim d As Single = 0
                    d = System.Convert.ToSingle("30")
                    Dim bitmap As System.Drawing.Bitmap = Nothing


                    ' The point of sale is padded to five digits for the barcode. For example, "2"
                    ' becomes "00002". The PDF file name uses three digits instead.
                    PVta = PVta.PadLeft(5, "0")
                    CodBarras = Cuit & TipoComprobante & PVta & FEResponse.FeDetResp(0).CAE & FEResponse.FeDetResp(0).CAEFchVto

                    ' Computes the check digit. It sums the digits at odd positions, triples that
                    ' sum, adds the sum of the even positions, and counts up to the next multiple
                    ' of ten. For example, "1234" gives odd 1+3=4 and even 2+4=6, then 4*3+6=18,
                    ' so the digit is 2.
                    For i = 1 To CodBarras.Length
                        If i Mod 2 <> 0 Then
                            ' Mid returns a one-character string that is added to an Integer, so
                            ' any non-digit in CUIT, CAE or the expiry throws. The inner Catch
                            ' shows the exception and leaves Fcontrol True.
                            Impar = Impar + Mid(CodBarras, i, 1)
                        Else
                            Par = Par + Mid(CodBarras, i, 1)
                        End If
                    Next
                    Impar = Impar * 3
                    Impar = Impar + Par
                    DigitoVerificador = 0
                    While Int(Impar / 10) * 10 <> Impar
                        Impar = Impar + 1
                        DigitoVerificador = DigitoVerificador + 1
                    End While
                    ' The asterisks wrap the code as start and stop characters. btnGenerar and
                    ' PdfNotaDebito strip them again before storing or printing.
                    CodBarras = "*" & CodBarras & DigitoVerificador & "*"
                    Fdatos(4) = CodBarras
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Else
                ' On rejection, every observation, error and event present is joined into one
                ' message box. Each of the three lists may be Nothing, so each is checked.
                Fcontrol = False
                Dim mensajeError As String = ""
                If FEResponse.FeDetResp(0).Observaciones IsNot Nothing Then
                    For Each obs As WSFE.Obs In FEResponse.FeDetResp(0).Observaciones
                        mensajeError = mensajeError + String.Format("Obs: {0} ({1})", obs.Msg, obs.Code) + ControlChars.NewLine
                    Next
                End If
                If FEResponse.Errors IsNot Nothing Then
                    For Each err As WSFE.Err In FEResponse.Errors
                        mensajeError = mensajeError + String.Format("Er: {0}: {1}", err.Code, err.Msg) + ControlChars.NewLine
                    Next
                End If
                If FEResponse.Events IsNot Nothing Then
                    For Each evt As WSFE.Evt In FEResponse.Events
                        mensajeError += String.Format("Ev: {0}: {1}", evt.Code, evt.Msg) + ControlChars.NewLine
                    Next
                End If

                MsgBox("Error para realizar comprobante: " & mensajeError, , "AFIP")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Fcontrol = False
        End Try
    End Sub
    ''' <summary>
    ''' Maps a receiver IVA condition name to its numeric id by exact text match, including the en
    ''' dash in the Ley 19.640 case. Any unknown name returns Nothing, which becomes 0 for an
    ''' Integer.
    ''' </summary>
    Public Shared Function CondicionIVAReceptorInt(Facturacion As String) As Integer
        Select Case Facturacion
            Case "Consumidor Final"
                Return 5
            Case "Resp Inscripto"
                Return 1
            Case "Monotributista"
                Return 6
            Case "Monotributista Social"
                Return 13
            Case "Monotributo Trabajador Ind. Promovido"
                Return 16
            Case "Exento"
                Return 4
            Case "Sujeto No Categorizado"
                Return 7
            Case "Proveedor del Exterior"
                Return 8
            Case "Cliente del Exterior"
                Return 9
            Case "IVA Liberado – Ley N° 19.640"
                Return 10
            Case "IVA No Alcanzado"
                Return 15
            Case Else
                Return Nothing
        End Select
    End Function


    Private Sub btnGenerar_Click(sender As Object, e As EventArgs) Handles btnGenerar.Click
        ' Puerto is passed as the point of sale to both the request and the PDF. The PDF and the
        ' CompAfip row are written only when the request ended with Fcontrol True.
        NotaDebitoAfip(Puerto)
        If Fcontrol = True Then
            PdfNotaDebito(Puerto)
            ' Net and IVA are recomputed here with the same division by 1.21 used in the request,
            ' so the stored row matches the amounts sent, even under Monotributo.
            Dim ImporteNeto As String = FormatNumber(CDbl(txtImporteTotal.Text) / 1.21, 2)
            Dim ImporteIva As String = FormatNumber(CDbl(txtImporteTotal.Text) - CDbl(ImporteNeto), 2)
            Fdatos(4) = Fdatos(4).Replace("*", "")
            Dim cb = Fdatos(4)
            ' The barcode is cut to 255 characters before being inserted into CompAfip.
            If cb.Length > 255 Then
                cb = cb.Substring(0, 255)
            End If
            SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc) "
            ' IdVenta is written as 0, and all values are concatenated into the text as quoted
            ' literals. Conectarse runs the statement held in SQL.
            SQL = SQL + "values ('" & 0 & "','" & Date.Now.Date & "','" & Fdatos(5) & "','" & ImporteNeto & "','" & ImporteIva & "','" & txtImporteTotal.Text & "','" & Fdatos(1) & "','" & Fdatos(2) & "','" & Puerto & "','" & Fdatos(3) & "','" & cb & "','" & Fdatos(6) & "','" & Fdatos(7) & "')"
            Conectarse()

        End If
    End Sub
    ''' <summary>
    ''' Writes one A4 page through the shared ImpFactura helpers and embeds a QR image built from
    ''' the authorization data. It then opens the file in Application.StartupPath\Facturas, which
    ''' must already exist for the FileStream to be created.
    ''' </summary>
    Private Sub PdfNotaDebito(PVta As String)
        Dim Ln As Integer
        Dim Totales As Double
        Dim tmpid As Integer
        Dim N As String
        Dim Neto As String
        Dim Iva As String

        tmpid = 0
        Ln = 1
        Totales = 0

        N = Fdatos(3)
        ' The voucher number is padded to eight digits. For example, 42 becomes "00000042". The
        ' file name is the CUIT with its hyphens kept, then "007", the point of sale and this
        ' number.
        N = N.PadLeft(8, "0")
        PVta = PVta.PadLeft(3, "0")
        ''''Tipo Factura'''
        FF(0) = "Consumidor Final"
        Dim filename As String = DatosFiscales(1) & "007" & PVta & N & ".pdf"
        Dim archivo As String = Application.StartupPath & "\Facturas\" & filename
        Dim doc As Document = New Document(PageSize.A4, 72, 72, 72, 72)
        Dim salida As New FileStream(archivo, FileMode.Create, FileAccess.Write, FileShare.None)
        ImpFactura.Pdfw = PdfWriter.GetInstance(doc, salida)

        doc.Open()
        ImpFactura.Cb = ImpFactura.Pdfw.DirectContent
        ' Ln is 1, so the loop runs once and the whole note is a single page with one line item
        ' for the full amount.
        For k As Integer = 1 To Ln

            doc.NewPage()
            ImpFactura.ImpresionLineas()
            ImpFactura.ImpresionTabla(k)
            ''''Imprime Items Factura'''
            Dim ii As Integer = 1
            Dim jj As Integer = k * 22
            Dim ww As Integer = (k - 1) * 22
            Dim pr As String
            Dim imp As String
            pr = FormatNumber(txtImporteTotal.Text, 2)
            imp = FormatNumber(txtImporteTotal.Text, 2)
            ImpFactura.ImpresionTablaItem("Item", "Item", 1, pr, imp, "Unidades") '''Cantidad''''
            Totales = Totales + (txtImporteTotal.Text)
            '''Fin Impresion de Items en el detalle '''
            ImpFactura.FinTabla()
            ''''Imprimir Encabezado y Cliente'''
            ImpFactura.Cb.BeginText()
            ImpFactura.Cb.SetColorFill(BaseColor.BLACK)
            Dim TipoDocRec As Integer '''TIPO DOC CLIENTE'''
            ' FF(2) is compared to the text "1". After NotaDebitoAfip sets it to 1, the Else
            ' branch prints an empty DNI block with tipo 96.
            If FF(2) <> "1" Then
                If FF(0) = "Resp Inscripto" Then
                    ImpFactura.ImpresionCliente("CUIT", FF(1), "", "Responsable Inscripto", FF(2), "", "", "")
                    TipoDocRec = 80
                Else
                    ImpFactura.ImpresionCliente("DNI", FF(1), "", "Consumidor Final", FF(2), "", "", "")
                    TipoDocRec = 96
                End If
            Else
                ImpFactura.ImpresionCliente("DNI", "", "", "Consumidor Final", "", "", "", "")
                TipoDocRec = 96
            End If
            N = Fdatos(3)
            N = N.PadLeft(8, "0")

            Neto = FormatNumber(CDbl(txtImporteTotal.Text) / 1.21, 2)
            Iva = FormatNumber(CDbl(txtImporteTotal.Text) - CDbl(Neto), 2)
            ImpFactura.ImpresionEncabezado("Nota de Debito B", "007", N, Date.Now.ToShortDateString)
            Dim Tipocbt As Integer = 7
            ImpFactura.ImpresionTotales("Factura B", Neto, Iva, txtImporteTotal.Text, "NO", "", "NO")
            N = Fdatos(4)
            N = N.Replace("*", "")

            ImpFactura.ImpresionBaja(k, Ln, "")
            ImpFactura.ImpresionFiscal(N, Fdatos(1), Fdatos(2))

            ImpFactura.Cb.EndText()

            Dim v As New Dictionary(Of String, Object)
            Dim cuitCadena As String = DatosFiscales(1)

            ' Assigning 1 to a String gives "1". This keeps the Int64 conversion below from
            ' failing on an empty CUIT.
            If cuitCadena = "" Then cuitCadena = 1

            cuitCadena = cuitCadena.Replace("-", "") ' Elimina los guiones
            Dim cuit As New Int64
            ' The text is converted implicitly to Int64. The same cuit variable is reused for the
            ' point of sale, voucher number and receiver document, so any non-numeric value in
            ' those fields throws.
            cuit = cuitCadena

            Dim ImporteTotal As Double
            Try
                ' A total that cannot be parsed becomes 0 in the QR only. Earlier steps already
                ' converted the same text with CDbl.
                ImporteTotal = CDbl(txtImporteTotal.Text)

            Catch ex As Exception
                ImporteTotal = 0
            End Try


            ' The dictionary keys and their order make up the JSON payload of the fiscal QR code.
            ' It is serialized, encoded as ASCII, converted to Base64 and appended to the query
            ' parameter p.
            v.Add("ver", 1) ' Versión del formato de los datos (1 por el momento)
            v.Add("fecha", Date.Now.ToString("yyyy-MM-dd"))
            v.Add("cuit", cuit) ' cuit (sin guiones)
            cuit = DatosFiscales(8)
            v.Add("ptoVta", cuit)

            v.Add("tipoCmp", Tipocbt)
            cuit = Fdatos(3)
            v.Add("nroCmp", cuit)
            v.Add("importe", ImporteTotal)
            v.Add("moneda", "PES")
            v.Add("ctz", 1)
            v.Add("tipoDocRec", TipoDocRec)

            cuit = 1
            If FF(2) <> "1" Then
                cuitCadena = FF(2)
                If cuitCadena = "" Then cuitCadena = 1

                cuitCadena = cuitCadena.Replace("-", "") ' Elimina los guiones
                cuit = cuitCadena
            End If

            v.Add("nroDocRec", cuit) ' Nro de documento del receptor
            v.Add("tipoCodAut", "E")
            v.Add("codAut", Fdatos(1))


            Dim j = Newtonsoft.Json.JsonConvert.SerializeObject(v)
            Dim byt As Byte() = System.Text.Encoding.ASCII.GetBytes(j)
            Dim mybase64 = Convert.ToBase64String(byt)
            Dim s As String = "https://www.afip.gob.ar/fe/qr/?p="
            Dim strCadena As String = s & mybase64
            QrCodeImgControl1.Text = strCadena

            ' The QR control renders the text into an image. A clone is stored so that the
            ' PictureBox holds its own copy to save as JPEG.
            PictureBox1.Image = QrCodeImgControl1.Image.Clone

            Dim mstream As New System.IO.MemoryStream()
            PictureBox1.Image.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim arrImage As Byte() = mstream.GetBuffer()
            Dim jpeg As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(arrImage)
            jpeg.ScalePercent(70.0F)
            ' The image is scaled to 70% and placed 20 points from the bottom-left corner of the
            ' page.
            jpeg.SetAbsolutePosition(20, 20)
            doc.Add(jpeg)
            ImpFactura.Pdfw.Flush()

        Next
        ' The document is closed before the stream so that iTextSharp finishes writing the PDF.
        ' The file must be complete before Process.Start opens it.
        doc.Close()
        ' iTextSharp.LGPLv2.Core leaves the stream open when the document closes.
        salida.Close()
        ImpFactura.Pdfw = Nothing
        doc = Nothing

        Try
            ' The PDF is opened with the program registered for the file type. Any failure is only
            ' shown in a message box.
            Process.Start(archivo)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Close()
    End Sub
End Class
