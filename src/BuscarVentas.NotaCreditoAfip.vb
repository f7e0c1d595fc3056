' Requests an electronic receipt authorization (CAE) from the AFIP WSFE web service for the
' current sale and stores the result in the shared Fdatos array, with Fcontrol as the success
' flag. The routine first makes sure a usable token and sign pair is held in Funcionesbd. It then
' picks the receipt, document and VAT-condition codes from Velocidad and FF, and asks the service
' for the last authorized number. It submits the next number and, on approval, builds the barcode
' string.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports DrateZo.WSFE

Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the CUIT, token and sign sent with both service calls: the last-number query and the
    ''' authorization request.
    ''' </summary>
    Public Property authRequest As WSFE.FEAuthRequest

    ''' <summary>
    ''' Callers should read Fcontrol afterwards. It is False on validation failure, rejection or
    ''' exception, and True only when a response was processed.
    ''' </summary>
    Private Sub NotaCreditoAfip(PVta As String)
        Dim dVencimiento As String = Funcionesbd.Vencimiento
        ' Both sides are strings, so this is an ordinal text comparison. It only orders dates
        ' correctly if Vencimiento is stored in the same sortable "yyyy-MM-ddTHH:mm:ss" layout.
        If dVencimiento < DateTime.Now.AddMinutes(0).ToString("s") Then
            Funcionesbd.Login = New LoginClass("wsfe", url, "C:\certificado.pfx", "CERTIFICATE_PASSWORD")
            Funcionesbd.Login.hacerLogin()
            ' If the login returns no token, the routine falls back to the token, sign and expiry
            ' saved in the first row of factelectronica.
            If Funcionesbd.Login.Token = Nothing Then
                Dim db As New DataSet
                Dim da As New OleDbDataAdapter("Select * from factelectronica", Funcionesbd.Conn)
                db.Tables.Add("Tabla")
                da.Fill(db.Tables("Tabla"))
                Funcionesbd.Conn.Close()
                Funcionesbd.Tok = db.Tables("Tabla").Rows(0).Item("Token").ToString
                Funcionesbd.Sig = db.Tables("Tabla").Rows(0).Item("Sign").ToString
                Funcionesbd.Vencimiento = db.Tables("Tabla").Rows(0).Item("Vencimiento").ToString
            Else
                Funcionesbd.Tok = Funcionesbd.Login.Token
                Funcionesbd.Sig = Funcionesbd.Login.Sign
            End If
            ' Builds an UPDATE with no WHERE clause, so it targets every row of FactElectronica.
            ' Single quotes are doubled before the statement is handed to Funcionesbd.Conectarse.
            Funcionesbd.SQL = "UPDATE FactElectronica SET "
            Funcionesbd.SQL += "Token = '" & Replace(Funcionesbd.Tok, "'", "''") & "', "
            Funcionesbd.SQL += "Sign = '" & Replace(Funcionesbd.Sig, "'", "''") & "', "
            Funcionesbd.SQL += "Vencimiento = '" & Replace(Funcionesbd.Vencimiento, "'", "''") & "'"
            Funcionesbd.Conectarse()
        End If

        Dim cuit As String = DatosFiscales(1)
        ' Hyphens are stripped so the CUIT is digits only, as both the request and the barcode
        ' need it.
        cuit = cuit.Replace("-", "")

        Dim condicion_Iva_Receptor As Integer

        Dim tipo_comprobante As String

        Dim tipo_documento As String

        ' Under Monotributo the receipt type is always "013". Otherwise FF(0) = "001" chooses
        ' "003" and anything else chooses "008". Document type is "80" when FF(0) = "001" and "96"
        ' otherwise, and only the "80" case requires FF(2).
        If Velocidad = "Monotributo" Then
            If FF(0) = "001" Then
                condicion_Iva_Receptor = CondicionIVAReceptorInt("Resp Inscripto")
                tipo_comprobante = "013"
                tipo_documento = "80"
                If FF(2) = "" Then
                    MsgBox("El documento no puede estar vacio en responsable inscripto")
                    Fcontrol = False
                    Exit Sub
                End If
            Else
                condicion_Iva_Receptor = CondicionIVAReceptorInt("Consumidor Final")
                tipo_comprobante = "013"
                tipo_documento = "96"
            End If
        Else
            If FF(0) = "001" Then
                condicion_Iva_Receptor = CondicionIVAReceptorInt("Resp Inscripto")
                tipo_comprobante = "003"
                tipo_documento = "80"
                If FF(2) = "" Then
                    MsgBox("El documento no puede estar vacio en responsable inscripto")
                    Fcontrol = False
                    Exit Sub
                End If
            Else
                condicion_Iva_Receptor = CondicionIVAReceptorInt("Consumidor Final")
                tipo_comprobante = "008"
                tipo_documento = "96"
            End If
        End If

        Dim Doc As String
        ' In VB, comparing a string with Nothing is also True for "", so an empty document number
        ' becomes "1".
        If FF(2) = Nothing Then
            Doc = 1
        Else
            Doc = FF(2)
        End If
        Dim Service As WSFE.Service
        Dim FERequest As WSFE.FECAERequest
        Dim FECabReq As WSFE.FECAECabRequest
        Dim FEDetReq As WSFE.FECAEDetRequest
        Dim asoc As CbteAsoc

        Dim FEResponse As WSFE.FECAEResponse
        Try
            authRequest = New FEAuthRequest
            authRequest.Cuit = cuit
            authRequest.Sign = Funcionesbd.Sig
            authRequest.Token = Funcionesbd.Tok

            ' Instanciacion de WS AFIP
            Service = New WSFE.Service
            Service.Url = My.Settings.DrateZo_WSFE_Service
            Service.ClientCertificates.Add(Funcionesbd.Login.certificado)

            FERequest = New WSFE.FECAERequest
            FECabReq = New WSFE.FECAECabRequest
            FEDetReq = New WSFE.FECAEDetRequest
            asoc = New CbteAsoc

            ' Each request carries exactly one receipt, matching the single-element FeDetReq array
            ' built below.
            FECabReq.CantReg = 1
            FECabReq.PtoVta = Int(PVta)
            FECabReq.CbteTipo = Int(tipo_comprobante)
            FERequest.FeCabReq = FECabReq

            With FEDetReq
                .Concepto = 1
                .DocTipo = tipo_documento
                .DocNro = Long.Parse(Doc)
                .CondicionIVAReceptorId = condicion_Iva_Receptor
                .CondicionIVAReceptorIdSpecified = True
                'Si tilde Nota de Credito
                If NotaCredito = True Then
                    asoc.Cuit = cuit
                    asoc.Nro = NroFact.Text
                    asoc.PtoVta = PVta
                    asoc.Tipo = FF(0)
                    .CbtesAsoc = {asoc}
                End If

                ' The service hands out numbers sequentially per point of sale and receipt type.
                ' If the last authorized number is 41, both CbteDesde and CbteHasta become 42.
                Dim UltNro = Service.FECompUltimoAutorizado(authRequest, Int(PVta), Int(tipo_comprobante)).CbteNro

                .CbteDesde = UltNro + 1
                .CbteHasta = UltNro + 1
                .CbteFch = DateTime.Now.ToString("yyyyMMdd")
                ' Under Monotributo no VAT is broken out, so the net amount equals the total and
                ' ImpIVA is left unset.
                If Velocidad = "Monotributo" Then
                    .ImpNeto = TotFinal.Text
                    .ImpTotal = TotFinal.Text
                    .ImpTotConc = 0 'Importe neto no gravado
                    .ImpOpEx = 0 'Importe exento
                    .ImpTrib = 0 'Importe total de tributos

                Else
                    ' Net is the total divided by 1.21, and VAT is taken as the remainder so the
                    ' two add back to the total. For example, 100 gives a net of 82.64 and VAT of
                    ' 17.36.
                    Dim ImpNeto As String = FormatNumber(TotFinal.Text / 1.21, 2)
                    Dim iva As String = FormatNumber(TotFinal.Text - ImpNeto, 2)
                    .ImpNeto = ImpNeto
                    .ImpIVA = iva
                    .ImpTotal = TotFinal.Text
                    .ImpTotConc = 0 'Importe neto no gravado
                    .ImpOpEx = 0 'Importe exento
                    .ImpTrib = 0 'Importe total de tributos

                    Dim aliIva As New AlicIva()
                    aliIva.Id = 5 'Id del tipo de IVA (5 para 21%)(ver tipos disponibles) 
                    aliIva.BaseImp = ImpNeto
                    aliIva.Importe = iva

                    .Iva = {aliIva}
                End If

                .MonId = "PES"
                .MonCotiz = 1
                ' The Specified flags tell the XML serializer to actually send the optional value
                ' types.
                .MonCotizSpecified = True
            End With

            FERequest.FeDetReq = {FEDetReq}
            'resultado
            FEResponse = Service.FECAESolicitar(authRequest, FERequest)

            ' These slots are filled from the first detail response before the result is checked,
            ' so they are written even for a rejected request.
            Fdatos(1) = FEResponse.FeDetResp(0).CAE 'cae
            Fdatos(2) = FEResponse.FeDetResp(0).CAEFchVto 'cae venc
            Fdatos(3) = FEResponse.FeDetResp(0).CbteDesde 'nro afip
            Fdatos(5) = tipo_comprobante
            Fdatos(6) = tipo_documento
            Fdatos(7) = Doc

            Fcontrol = True

            ' Only an approved result ("A") gets a barcode. Any other result collects the service
            ' messages instead.
            If FEResponse.FeCabResp.Resultado = "A" Then
                Dim strcodBarra As String
                ' Calculando codigo de barras para A.F.I.P. (2 de 5 intercalado)
                Try
                    Dim imgHeight As System.Single = Convert.ToSingle("30")
                    Dim barcodeInter2of5 As System.Drawing.Bitmap
                    Dim I As Integer
                    Dim Impar As Integer
                    Dim Par As Integer
                    Dim DV As Integer
                    ' Ponemos el punto de venta con 5 cifras
                    PVta = PVta.PadLeft(5, "0")
                    ' Codigo de barras sin digito verificador
                    strcodBarra = cuit & tipo_comprobante & PVta &
                                      FEResponse.FeDetResp(0).CAE &
                                      FEResponse.FeDetResp(0).CAEFchVto

                    ' Calculando digito verificador
                    For I = 1 To strcodBarra.Length
                        ' Positions are 1-based: odd positions go to Impar and even positions go
                        ' to Par.
                        If (I Mod 2) <> 0 Then
                            Impar = Impar + Mid(strcodBarra, I, 1)
                        Else
                            Par = Par + Mid(strcodBarra, I, 1)
                        End If
                    Next
                    Impar = Impar * 3
                    Impar = Impar + Par
                    DV = 0
                    ' Counts up to the next multiple of 10. For example, odd sum 10 and even sum 7
                    ' give 10*3+7 = 37, so DV = 3; a sum already ending in 0 gives DV = 0.
                    While (Int(Impar / 10) * 10) <> Impar
                        Impar = Impar + 1
                        DV = DV + 1
                    End While
                    ' Codigo de barras completo
                    strcodBarra = "*" & strcodBarra & DV & "*"

                    Fdatos(4) = strcodBarra
                Catch ex As Exception
                    ' A barcode failure only shows the exception, so Fcontrol stays True and
                    ' Fdatos(4) keeps its previous value.
                    MsgBox(ex.ToString)
                End Try

            Else
                Fcontrol = False

                ' Observations, errors and events are each optional in the response, so every list
                ' is null-checked before being appended.
                Dim msgString As String = ""
                If FEResponse.FeDetResp(0).Observaciones IsNot Nothing Then
                    For Each obj As WSFE.Obs In FEResponse.FeDetResp(0).Observaciones
                        msgString += String.Format(("Obs: {0} ({1})"), obj.Msg, obj.Code) + vbCr & vbLf
                    Next
                End If
                If FEResponse.Errors IsNot Nothing Then
                    For Each obj As WSFE.Err In FEResponse.Errors
                        msgString += String.Format(("Er: {0}: {1}"), obj.Code, obj.Msg) + vbCr & vbLf
                    Next
                End If

                If FEResponse.Events IsNot Nothing Then
                    For Each evt As WSFE.Evt In FEResponse.Events
                        msgString += String.Format(("Ev: {0}: {1}"), evt.Code, evt.Msg) + vbCr & vbLf
                    Next
                End If

                MsgBox("Error para realizar comprobante: " & msgString,, "AFIP")
            End If
        Catch ex As Exception
            ' Covers connection, parsing and indexing failures in the request phase. The token
            ' refresh above sits outside this Try, so its failures are not caught here.
            MsgBox(ex.Message)
            Fcontrol = False
        End Try
    End Sub
End Class
