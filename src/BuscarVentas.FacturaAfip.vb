' Requests an authorization code for one sale from the WSFE web service and shows the result on
' the form. FacturaAfip first renews the shared Token and Sign in Funcionesbd when the stored
' expiry has passed, falling back to the values saved in the factelectronica table if login gives
' no token. It then picks the voucher type, document code and receiver tax condition from
' Velocidad and FF, reads the last authorized number and asks for the next one. Results are left
' in Fdatos and Fcontrol, and Fcontrol ends True only for an approved response; an approved
' response also gets a barcode with a computed check digit, drawn into PictureBox1.
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.OleDb
Imports DrateZo.WSFE


Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' PVta must hold an integer as text for the Int(PVta) calls, and it is padded with zeros only
    ''' for the barcode.
    ''' </summary>
    Private Sub FacturaAfip(ByVal PVta As String)
        Dim dVencimiento As String = Funcionesbd.Vencimiento
        Dim tmp As DateTime = DateTime.Now
        tmp = tmp.AddMinutes(0)
        Dim Ahora As String = tmp.ToString("s")
        ' Both sides are strings, so this orders like time only when Vencimiento uses the same
        ' year-first "s" layout as Ahora.
        If dVencimiento < Ahora Then
            ' The new Login replaces the shared one, and its certificate is later attached to the
            ' service's client certificates.
            Funcionesbd.Login = New LoginClass("wsfe", url, "C:\certificado.pfx", "CERTIFICATE_PASSWORD")


            Funcionesbd.Login.hacerLogin()

            ' If login returns no token, the last Token, Sign and Vencimiento saved in the table
            ' are used instead.
            If Funcionesbd.Login.Token = Nothing Then
                Dim dataset As New DataSet
                Dim oleDbDataAdapter1 As New OleDbDataAdapter("Select * from factelectronica", Funcionesbd.Conn)
                dataset.Tables.Add("Tabla")
                oleDbDataAdapter1.Fill(dataset.Tables("Tabla"))
                Funcionesbd.Conn.Close()
                ' Only the first row is read; an empty table makes Rows(0) throw, and no Try
                ' surrounds this block.
                Funcionesbd.Tok = dataset.Tables("Tabla").Rows(0)("Token").ToString
                Funcionesbd.Sig = dataset.Tables("Tabla").Rows(0)("Sign").ToString
                Funcionesbd.Vencimiento = dataset.Tables("Tabla").Rows(0)("Vencimiento").ToString

            Else
                Funcionesbd.Tok = Funcionesbd.Login.Token
                Funcionesbd.Sig = Funcionesbd.Login.Sign
            End If

            ' Either way, the current Tok, Sig and Vencimiento are built into an UPDATE with no
            ' WHERE clause in Funcionesbd.SQL before Conectarse is called.
            Funcionesbd.SQL = "UPDATE FactElectronica SET "
            Funcionesbd.SQL = Funcionesbd.SQL + "Token = '" + Funcionesbd.Tok + "', "
            Funcionesbd.SQL = Funcionesbd.SQL + "Sign = '" + Funcionesbd.Sig + "', "
            Funcionesbd.SQL = Funcionesbd.SQL + "Vencimiento = '" + Funcionesbd.Vencimiento + "'"
            Funcionesbd.Conectarse()
        End If

        ' Dashes are removed so that CLng can parse the value and so that the barcode prefix holds
        ' digits only.
        Dim CUIT As String = DatosFiscales(1)
        CUIT = CUIT.Replace("-", "")
        Dim Tipo_cbte As String
        Dim CondicionTributaria As Integer
        Dim CodDoc As String
        Dim NumDoc As String
        ' Under "Monotributo", only "Resp Inscripto" gets document code 80 and needs a document
        ' number; every other receiver is sent as "Consumidor Final" with code 96.
        If Velocidad = "Monotributo" Then
            If FF(0) = "Resp Inscripto" Then
                CondicionTributaria = CondicionIVAReceptorInt(FF(0))
                Tipo_cbte = "011"
                CodDoc = "80"
                ' An empty document ends the call before any service request, with Fcontrol False.
                If FF(2) = "" Then
                    MsgBox("El documento no puede estar vacio en responsable inscripto")
                    Fcontrol = False
                    Exit Sub
                End If
            Else
                CondicionTributaria = CondicionIVAReceptorInt("Consumidor Final")
                Tipo_cbte = "011"
                CodDoc = "96"
            End If
        Else
            If FF(0) = "Resp Inscripto" Or FF(0) = "Monotributista" Then
                CondicionTributaria = CondicionIVAReceptorInt(FF(0))
                Tipo_cbte = "001"
                CodDoc = "80"
                If FF(2) = "" Then
                    MsgBox("El documento no puede estar vacio en responsable inscripto")
                    Fcontrol = False
                    Exit Sub
                End If
            Else
                CondicionTributaria = CondicionIVAReceptorInt("Consumidor Final")
                Tipo_cbte = "006"
                CodDoc = "96"
            End If

        End If

        ' Int64.Parse at the DocNro step throws on an empty or non-numeric value, which the outer
        ' Catch turns into Fcontrol False.
        NumDoc = FF(2)


        Try
            ' Inicio el proceso de facturación
            authRequest = New WSFE.FEAuthRequest()
            ' Identifico la entidad representada
            authRequest.Cuit = CLng(CUIT)

            authRequest.Sign = Funcionesbd.Sig
            authRequest.Token = Funcionesbd.Tok

            ' Inicio de un proceso de facturación
            Dim service = New WSFE.Service()
            service.Url = My.Settings.DrateZo_WSFE_Service
            service.ClientCertificates.Add(Funcionesbd.Login.certificado)

            Dim request = New WSFE.FECAERequest()
            Dim header = New WSFE.FECAECabRequest()
            Dim cuerpo = New WSFE.FECAEDetRequest()
            ' CantReg is 1 because exactly one detail entry goes into FeDetReq.
            header.CantReg = 1
            header.PtoVta = Int(PVta)
            header.CbteTipo = Int(Tipo_cbte)

            request.FeCabReq = header

            With cuerpo
                .Concepto = 1
                .DocTipo = CInt(CodDoc)
                .DocNro = Int64.Parse(NumDoc)
                .CondicionIVAReceptorId = CondicionTributaria
                ' The Specified flags must be True, or the serializer leaves the optional values
                ' out of the request.
                .CondicionIVAReceptorIdSpecified = True


                ' The next number follows the last one authorized for this point of sale and
                ' voucher type; if the last is 41, both CbteDesde and CbteHasta become 42.
                Dim ultimoAutorizado = service.FECompUltimoAutorizado(authRequest, Int(PVta), Int(Tipo_cbte))
                Dim ultimoNro As Int32 = ultimoAutorizado.CbteNro
                .CbteDesde = ultimoNro + 1
                .CbteHasta = ultimoNro + 1
                .CbteFch = DateTime.Now.ToString("yyyyMMdd")
                If Velocidad = "Monotributo" Then
                    .ImpNeto = TotFinal.Text
                    .ImpTotal = TotFinal.Text
                    .ImpTotConc = 0
                    .ImpOpEx = 0
                    .ImpTrib = 0
                Else
                    Dim Neto As String

                    Dim Iva As String
                    ' Neto holds the net base and Iva holds the tax. For example, a total of
                    ' 121.00 gives 100.00 and 21.00.
                    Neto = FormatNumber(TotFinal.Text / 1.21, 2)
                    ' Iva is taken as the remainder so that Neto plus Iva matches the total after
                    ' rounding: 100 gives 82.64 and 17.36.
                    Iva = FormatNumber(TotFinal.Text - Neto, 2)

                    .ImpNeto = Neto
                    .ImpIVA = Iva
                    .ImpTotal = TotFinal.Text
                    .ImpTotConc = 0
                    .ImpOpEx = 0
                    .ImpTrib = 0

                    ' The single rate entry repeats Neto and Iva, so its base and amount agree
                    ' with ImpNeto and ImpIVA.
                    Dim aliIva = New WSFE.AlicIva()
                    aliIva.Id = 5
                    aliIva.BaseImp = Neto
                    aliIva.Importe = Iva
                    .Iva = {aliIva}
                End If

                .MonId = "PES"
                .MonCotiz = 1 'Cotizacion Dolares. Va 1 si venta se hace en pesos
                .MonCotizSpecified = True
            End With

            request.FeDetReq = {cuerpo}

            ' Fdatos is filled from FeDetResp(0) before Resultado is checked, so a rejection still
            ' leaves those slots written.
            Dim response As FECAEResponse = service.FECAESolicitar(authRequest, request)
            Fdatos(1) = response.FeDetResp(0).CAE
            Fdatos(2) = response.FeDetResp(0).CAEFchVto
            Fdatos(3) = response.FeDetResp(0).CbteDesde
            Fdatos(5) = Tipo_cbte
            Fdatos(6) = CodDoc
            Fdatos(7) = NumDoc
            Fcontrol = True

            If response.FeCabResp.Resultado = "A" Then
                Try
                    Dim Alto As Single = 0

                    Alto = Convert.ToSingle("30")
                    Dim Bmp As Bitmap = Nothing
                    Dim CodBarra As String
                    ' The point of sale is padded to five digits for the barcode, so "3" becomes
                    ' "00003".
                    PVta = PVta.PadLeft(5, "0")
                    CodBarra = CUIT & Tipo_cbte & PVta & response.FeDetResp(0).CAE & response.FeDetResp(0).CAEFchVto

                    Dim Impar As Integer = 0

                    Dim Par As Integer = 0

                    ' Digits at odd positions add up in Impar and digits at even positions in Par.
                    ' Any non-digit character makes the conversion throw.
                    For i As Integer = 1 To CodBarra.Length
                        If i Mod 2 <> 0 Then
                            Impar += Mid(CodBarra, i, 1)
                        Else
                            Par += Mid(CodBarra, i, 1)
                        End If
                    Next
                    ' The check digit is the amount needed to reach the next multiple of ten; odd
                    ' sum 10 and even sum 12 give 42, so the loop stops at 50 with Vt = 8.
                    Impar *= 3
                    Impar += Par
                    Dim Vt As Integer = 0
                    Do While Int(Impar / 10) * 10 <> Impar
                        Impar += 1
                        Vt += 1
                    Loop


                    ' The asterisks wrap the digits and the check digit before the string is
                    ' passed to Codigos.codigo25.
                    CodBarra = "*" & CodBarra & Vt & "*"
                    Bmp = Codigos.codigo25(CodBarra, False, Alto)

                    If IsNothing(Bmp) = False Then
                        PictureBox1.Image = Bmp
                    End If

                    Fdatos(4) = CodBarra
                Catch ex As Exception
                    ' A barcode failure only shows the exception; Fcontrol stays True because the
                    ' authorization itself succeeded.
                    MsgBox(ex.ToString)
                End Try

            Else
                ' Observations, errors and events are each added to the message only when the
                ' response carries that list.
                Fcontrol = False
                Dim MSG As String = ""
                If response.FeDetResp(0).Observaciones IsNot Nothing Then
                    For Each o In response.FeDetResp(0).Observaciones
                        MSG &= String.Format("Obs: {0} ({1})", o.Msg, o.Code) + vbNewLine
                    Next
                End If
                If response.Errors IsNot Nothing Then
                    For Each e In response.Errors
                        MSG &= String.Format("Er: {0}: {1}", e.Code, e.Msg) + vbNewLine

                    Next
                End If
                If response.Events IsNot Nothing Then
                    For Each e In response.Events
                        MSG &= String.Format("Ev: {0}: {1}", e.Code, e.Msg) + vbNewLine

                    Next
                End If
                MsgBox("Error para realizar comprobante: " & MSG, , "AFIP")
            End If
        Catch ex As Exception
            ' Any failure in the request, such as a bad number, a service error or a missing
            ' FeDetResp entry, shows the message and clears Fcontrol.
            MsgBox(ex.Message)
            Fcontrol = False
        End Try

    End Sub

End Class
