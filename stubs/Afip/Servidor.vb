' Stand-in for AFIP's web services, on one HTTP port: WSAA (loginCms, at ws/services/LoginCms) and WSFEv1
' (FECompUltimoAutorizado and FECAESolicitar, at wsfev1/service.asmx), SOAP 1.1 as the proxies in src/WSAA and
' src/WSFE speak it.
' - loginCms verifies the CMS signature of the login ticket request and its times, and issues a ticket (token,
'   sign, 12 hours) for the service "wsfe" to the certificate's holder (its CUIT is the certificate's
'   "SERIALNUMBER=CUIT n"); while a ticket of that holder is valid it refuses another one, as WSAA does.
' - WSFEv1 accepts only a ticket it issued, not expired, for the CUIT of that holder. It keeps the last number
'   per point of sale and type, and authorizes the next one with a CAE due in 10 days when the amounts add up,
'   the VAT rates add up to ImpIVA, MonCotiz and CondicionIVAReceptorId are given, and the vouchers that a note
'   associates exist; otherwise it rejects with observations.
' Use: Afip.exe [port=5081] [pointOfSale:type:lastNumber ...]
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml.Linq

Public Class Comprobante
    Public PtoVta As Integer
    Public CbteTipo As Integer
    Public Numero As Long
    Public CbteFch As String
    Public DocTipo As Integer
    Public DocNro As Long
    Public CondicionIVAReceptorId As Integer
    Public ImpTotal As Double
    Public ImpNeto As Double
    Public ImpIVA As Double
    Public Alicuotas As Integer
    Public Asociados As New List(Of String)
    Public CAE As String
    Public CAEFchVto As String
End Class

Public Class Servidor
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Wsaa As XNamespace = "http://wsaa.view.sua.dvadac.desein.afip.gov"
    Private Shared ReadOnly Fev1 As XNamespace = "http://ar.gov.afip.dif.FEV1/"
    Private Shared ReadOnly NotasConAsociados As Integer() = {2, 3, 7, 8, 12, 13, 52, 53}

    Private Class Ticket
        Public Token, Sign, Servicio, Titular, Cuit As String
        Public Vence As Date
    End Class

    Private ReadOnly Escucha As New HttpListener()
    Private ReadOnly Estado As New Object
    Private ReadOnly Tickets As New List(Of Ticket)
    Private ReadOnly Ultimos As New Dictionary(Of String, Long)
    Private ReadOnly Lista As New List(Of Comprobante)
    Private ReadOnly Azar As New Random()

    Public Sub New(prefijo As String)
        Escucha.Prefixes.Add(prefijo)
    End Sub

    ''' <summary>Tickets issued so far.</summary>
    Public ReadOnly Property Logins As Integer
        Get
            SyncLock Estado
                Return Tickets.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>Copy of the vouchers authorized, in order.</summary>
    Public ReadOnly Property Autorizados As List(Of Comprobante)
        Get
            SyncLock Estado
                Return New List(Of Comprobante)(Lista)
            End SyncLock
        End Get
    End Property

    ''' <summary>The last number authorized for a point of sale and type (as if issued before).</summary>
    Public Sub FijarUltimo(PtoVta As Integer, CbteTipo As Integer, Numero As Long)
        SyncLock Estado
            Ultimos(PtoVta & "|" & CbteTipo) = Numero
        End SyncLock
    End Sub

    Private Function Ultimo(PtoVta As Integer, CbteTipo As Integer) As Long
        Dim Numero As Long = 0
        Ultimos.TryGetValue(PtoVta & "|" & CbteTipo, Numero)
        Return Numero
    End Function

    Public Sub Iniciar()
        Escucha.Start()
        Dim Hilo As New Thread(AddressOf Atender) With {.IsBackground = True}
        Hilo.Start()
    End Sub

    Public Sub Detener()
        Escucha.Close()
    End Sub

    Private Sub Atender()
        While Escucha.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Escucha.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                Dim Sobre = XDocument.Load(ctx.Request.InputStream)
                Dim Pedido = Sobre.Root.Element(Soap + "Body").Elements().First()
                SyncLock Estado
                    Enviar(ctx, 200, Responder(Pedido))
                End SyncLock
            Catch ex As FallaSoap
                Enviar(ctx, 500, <Fault xmlns="http://schemas.xmlsoap.org/soap/envelope/">
                                     <faultcode xmlns="" xmlns:ns1="http://xml.apache.org/axis/">ns1:<%= ex.Codigo %></faultcode>
                                     <faultstring xmlns=""><%= ex.Message %></faultstring>
                                 </Fault>)
            Catch ex As Exception
                Enviar(ctx, 500, <Fault xmlns="http://schemas.xmlsoap.org/soap/envelope/">
                                     <faultcode xmlns="">soap:Client</faultcode>
                                     <faultstring xmlns=""><%= ex.Message %></faultstring>
                                 </Fault>)
            End Try
        End While
    End Sub

    Private Class FallaSoap
        Inherits Exception
        Public ReadOnly Codigo As String
        Public Sub New(Codigo As String, Mensaje As String)
            MyBase.New(Mensaje)
            Me.Codigo = Codigo
        End Sub
    End Class

    Private Function Responder(Pedido As XElement) As XElement
        If Pedido.Name = Wsaa + "loginCms" Then
            Dim Cms = Pedido.Elements().First(Function(e) e.Name.LocalName = "in0").Value
            Return New XElement(Wsaa + "loginCmsResponse", New XElement(Wsaa + "loginCmsReturn", LoginCms(Cms)))
        ElseIf Pedido.Name = Fev1 + "FECompUltimoAutorizado" Then
            Dim PtoVta = CInt(Pedido.Element(Fev1 + "PtoVta").Value)
            Dim CbteTipo = CInt(Pedido.Element(Fev1 + "CbteTipo").Value)
            Dim Resultado = New XElement(Fev1 + "FECompUltimoAutorizadoResult",
                                         New XElement(Fev1 + "PtoVta", PtoVta), New XElement(Fev1 + "CbteTipo", CbteTipo))
            Dim Falla = Autenticar(Pedido.Element(Fev1 + "Auth"))
            If Falla Is Nothing Then
                Resultado.Add(New XElement(Fev1 + "CbteNro", Ultimo(PtoVta, CbteTipo)))
            Else
                Resultado.Add(New XElement(Fev1 + "CbteNro", 0), Errores(600, Falla))
            End If
            Return New XElement(Fev1 + "FECompUltimoAutorizadoResponse", Resultado)
        ElseIf Pedido.Name = Fev1 + "FECAESolicitar" Then
            Return New XElement(Fev1 + "FECAESolicitarResponse", FECAESolicitar(Pedido))
        End If
        Throw New FallaSoap("Server.userException", "Operación desconocida: " & Pedido.Name.ToString())
    End Function

    Private Function LoginCms(Base64 As String) As String
        Dim Cms As New SignedCms()
        Try
            Cms.Decode(Convert.FromBase64String(Base64))
            ' CheckSignature(True) verifies only the signature, so any self-signed certificate is
            ' accepted, whereas the real WSAA accepts only certificates issued by AFIP's
            ' certificate authority.
            Cms.CheckSignature(True)
        Catch ex As Exception
            Throw New FallaSoap("cms.bad", "No se ha podido verificar la firma del CMS: " & ex.Message)
        End Try
        Dim Solicitud = XDocument.Parse(Encoding.UTF8.GetString(Cms.ContentInfo.Content)).Root
        If Solicitud.Name <> "loginTicketRequest" Then Throw New FallaSoap("xml.bad", "No se encontro loginTicketRequest")
        Dim Generado = DateTimeOffset.Parse(Solicitud.Element("header").Element("generationTime").Value)
        Dim Expira = DateTimeOffset.Parse(Solicitud.Element("header").Element("expirationTime").Value)
        If Generado > DateTimeOffset.Now OrElse Expira < DateTimeOffset.Now Then
            Throw New FallaSoap("xml.generationTime.invalid", "generationTime o expirationTime fuera de rango")
        End If
        Dim Servicio = Solicitud.Element("service").Value
        ' Only "wsfe" is accepted here, whereas the real WSAA issues tickets for any service the
        ' certificate is authorized for.
        If Servicio <> "wsfe" Then Throw New FallaSoap("coe.notAuthorized", "Computador no autorizado a acceder al servicio " & Servicio)

        Dim Titular = Cms.SignerInfos(0).Certificate.Subject
        If Tickets.Any(Function(t) t.Titular = Titular AndAlso t.Servicio = Servicio AndAlso t.Vence > Date.Now) Then
            Throw New FallaSoap("coe.alreadyAuthenticated", "El CEE ya posee un TA valido para el acceso al WSN solicitado")
        End If
        Dim Cuit = Regex.Match(Titular, "CUIT (\d{11})").Groups(1).Value
        Dim Nuevo As New Ticket With {.Token = Aleatorio(96), .Sign = Aleatorio(48), .Servicio = Servicio,
                                      .Titular = Titular, .Cuit = Cuit, .Vence = Date.Now.AddHours(12)}
        Tickets.Add(Nuevo)
        Dim Ahora = DateTimeOffset.Now
        Return New XDocument(
            <loginTicketResponse version="1.0">
                <header>
                    <source>CN=wsaa, O=AFIP, C=AR, SERIALNUMBER=CUIT 33693450239</source>
                    <destination><%= Titular %></destination>
                    <uniqueId><%= Azar.Next() %></uniqueId>
                    <generationTime><%= Ahora.ToString("o") %></generationTime>
                    <expirationTime><%= New DateTimeOffset(Nuevo.Vence).ToString("o") %></expirationTime>
                </header>
                <credentials>
                    <token><%= Nuevo.Token %></token>
                    <sign><%= Nuevo.Sign %></sign>
                </credentials>
            </loginTicketResponse>).ToString()
    End Function

    Private Function Aleatorio(Bytes As Integer) As String
        Dim Datos(Bytes - 1) As Byte
        Azar.NextBytes(Datos)
        Return Convert.ToBase64String(Datos)
    End Function

    ' The reason a WSFEv1 request's ticket is refused, or Nothing.
    Private Function Autenticar(Auth As XElement) As String
        Dim Token = Auth.Element(Fev1 + "Token")?.Value
        Dim Sign = Auth.Element(Fev1 + "Sign")?.Value
        Dim Cuit = Auth.Element(Fev1 + "Cuit")?.Value
        Dim T = Tickets.FirstOrDefault(Function(x) x.Token = Token AndAlso x.Sign = Sign)
        If T Is Nothing Then Return "ValidacionDeToken: No validaron las credenciales (token o sign) del ticket de acceso"
        If T.Vence < Date.Now Then Return "ValidacionDeToken: El ticket de acceso expiro"
        If T.Cuit <> Cuit Then Return "ValidacionDeToken: No aparecio CUIT en lista de relaciones: " & Cuit
        Return Nothing
    End Function

    Private Shared Function Errores(Codigo As Integer, Mensaje As String) As XElement
        Return New XElement(Fev1 + "Errors", New XElement(Fev1 + "Err", New XElement(Fev1 + "Code", Codigo), New XElement(Fev1 + "Msg", Mensaje)))
    End Function

    Private Shared Function Numero(Elemento As XElement, Nombre As String) As Double
        Dim Valor = Elemento.Element(Fev1 + Nombre)
        Return If(Valor Is Nothing, 0, Double.Parse(Valor.Value, Globalization.CultureInfo.InvariantCulture))
    End Function

    Private Function FECAESolicitar(Pedido As XElement) As XElement
        Dim Resultado = New XElement(Fev1 + "FECAESolicitarResult")
        Dim Auth = Pedido.Element(Fev1 + "Auth")
        Dim Falla = Autenticar(Auth)
        If Falla IsNot Nothing Then
            Resultado.Add(Errores(600, Falla))
            Return Resultado
        End If
        Dim Cuit = Auth.Element(Fev1 + "Cuit").Value
        Dim Cab = Pedido.Element(Fev1 + "FeCAEReq").Element(Fev1 + "FeCabReq")
        Dim PtoVta = CInt(Numero(Cab, "PtoVta"))
        Dim CbteTipo = CInt(Numero(Cab, "CbteTipo"))
        Dim Detalles = Pedido.Element(Fev1 + "FeCAEReq").Element(Fev1 + "FeDetReq").Elements(Fev1 + "FECAEDetRequest").ToList()
        Dim Respuestas As New XElement(Fev1 + "FeDetResp")
        Dim Aprobados = 0

        For Each Det In Detalles
            Dim Obs As New List(Of XElement)
            Dim Observar = Sub(Codigo As Integer, Mensaje As String) Obs.Add(New XElement(Fev1 + "Obs", New XElement(Fev1 + "Code", Codigo), New XElement(Fev1 + "Msg", Mensaje)))
            Dim Desde = CLng(Numero(Det, "CbteDesde"))
            Dim Fecha As Date
            Dim FechaValida = Date.TryParseExact(Det.Element(Fev1 + "CbteFch")?.Value, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, Fecha)
            If Desde <> Ultimo(PtoVta, CbteTipo) + 1 OrElse CLng(Numero(Det, "CbteHasta")) <> Desde OrElse
               Not FechaValida OrElse Math.Abs((Fecha - Date.Today).TotalDays) > 5 Then
                Observar(10016, "El numero o fecha del comprobante no se corresponde con el proximo a autorizar. Consultar metodo FECompUltimoAutorizado.")
            End If
            ' Tributos is never read, so ImpTrib is taken as given, and DocTipo and DocNro are not
            ' validated either, whereas the real WSFEv1 checks them.
            Dim Suma = Numero(Det, "ImpTotConc") + Numero(Det, "ImpNeto") + Numero(Det, "ImpOpEx") + Numero(Det, "ImpTrib") + Numero(Det, "ImpIVA")
            If Math.Round(Suma, 2) <> Math.Round(Numero(Det, "ImpTotal"), 2) Then
                Observar(10048, "El campo 'Importe Total' ImpTotal, debe ser igual a la suma de ImpTotConc + ImpNeto + ImpOpEx + ImpTrib + ImpIVA.")
            End If
            Dim Alicuotas = If(Det.Element(Fev1 + "Iva")?.Elements(Fev1 + "AlicIva").ToList(), New List(Of XElement))
            If Math.Round(Alicuotas.Sum(Function(a) Numero(a, "Importe")), 2) <> Math.Round(Numero(Det, "ImpIVA"), 2) Then
                Observar(10051, "La suma de los importes de las alicuotas de IVA (Iva) debe ser igual a ImpIVA.")
            End If
            If Alicuotas.Count > 0 AndAlso Math.Round(Alicuotas.Sum(Function(a) Numero(a, "BaseImp")), 2) <> Math.Round(Numero(Det, "ImpNeto"), 2) Then
                Observar(10052, "La suma de las bases imponibles de IVA (BaseImp) debe ser igual a ImpNeto.")
            End If
            If Det.Element(Fev1 + "MonCotiz") Is Nothing OrElse (Det.Element(Fev1 + "MonId")?.Value = "PES" AndAlso Numero(Det, "MonCotiz") <> 1) Then
                Observar(10119, "El campo MonCotiz es obligatorio y para MonId PES debe ser 1.")
            End If
            If Det.Element(Fev1 + "CondicionIVAReceptorId") Is Nothing Then
                Observar(10242, "El campo Condicion Frente al IVA del receptor (CondicionIVAReceptorId) es obligatorio.")
            End If
            Dim Asociados = If(Det.Element(Fev1 + "CbtesAsoc")?.Elements(Fev1 + "CbteAsoc").ToList(), New List(Of XElement))
            If NotasConAsociados.Contains(CbteTipo) AndAlso Asociados.Count = 0 Then
                Observar(10151, "Para notas de debito y credito es obligatorio informar los comprobantes asociados (CbtesAsoc).")
            End If
            For Each A In Asociados
                Dim Tipo = CInt(Numero(A, "Tipo")), Pv = CInt(Numero(A, "PtoVta")), Nro = CLng(Numero(A, "Nro"))
                If Nro < 1 OrElse Nro > Ultimo(Pv, Tipo) OrElse (A.Element(Fev1 + "Cuit") IsNot Nothing AndAlso A.Element(Fev1 + "Cuit").Value <> Cuit) Then
                    Observar(10153, String.Format("El comprobante asociado no existe: tipo {0}, punto de venta {1}, numero {2}.", Tipo, Pv, Nro))
                End If
            Next

            Dim Respuesta = New XElement(Fev1 + "FECAEDetResponse",
                                         New XElement(Fev1 + "Concepto", Det.Element(Fev1 + "Concepto")?.Value),
                                         New XElement(Fev1 + "DocTipo", Det.Element(Fev1 + "DocTipo")?.Value),
                                         New XElement(Fev1 + "DocNro", Det.Element(Fev1 + "DocNro")?.Value),
                                         New XElement(Fev1 + "CbteDesde", Desde),
                                         New XElement(Fev1 + "CbteHasta", Desde),
                                         New XElement(Fev1 + "CbteFch", Det.Element(Fev1 + "CbteFch")?.Value))
            If Obs.Count = 0 Then
                Dim C As New Comprobante With {
                    .PtoVta = PtoVta, .CbteTipo = CbteTipo, .Numero = Desde, .CbteFch = Det.Element(Fev1 + "CbteFch").Value,
                    .DocTipo = CInt(Numero(Det, "DocTipo")), .DocNro = CLng(Numero(Det, "DocNro")),
                    .CondicionIVAReceptorId = CInt(Numero(Det, "CondicionIVAReceptorId")),
                    .ImpTotal = Numero(Det, "ImpTotal"), .ImpNeto = Numero(Det, "ImpNeto"), .ImpIVA = Numero(Det, "ImpIVA"),
                    .Alicuotas = Alicuotas.Count,
                    .Asociados = Asociados.Select(Function(a) Numero(a, "Tipo") & "-" & Numero(a, "PtoVta") & "-" & Numero(a, "Nro")).ToList(),
                    .CAE = Azar.Next(7000000, 7999999).ToString() & Azar.Next(1000000, 9999999).ToString(),
                    .CAEFchVto = Fecha.AddDays(10).ToString("yyyyMMdd")}
                Ultimos(PtoVta & "|" & CbteTipo) = Desde
                Lista.Add(C)
                Aprobados += 1
                Respuesta.Add(New XElement(Fev1 + "Resultado", "A"), New XElement(Fev1 + "CAE", C.CAE), New XElement(Fev1 + "CAEFchVto", C.CAEFchVto))
            Else
                Respuesta.Add(New XElement(Fev1 + "Resultado", "R"), New XElement(Fev1 + "Observaciones", Obs),
                              New XElement(Fev1 + "CAE", ""), New XElement(Fev1 + "CAEFchVto", ""))
            End If
            Respuestas.Add(Respuesta)
        Next

        Resultado.Add(New XElement(Fev1 + "FeCabResp",
                                   New XElement(Fev1 + "Cuit", Cuit),
                                   New XElement(Fev1 + "PtoVta", PtoVta),
                                   New XElement(Fev1 + "CbteTipo", CbteTipo),
                                   New XElement(Fev1 + "FchProceso", Date.Now.ToString("yyyyMMddHHmmss")),
                                   New XElement(Fev1 + "CantReg", Detalles.Count),
                                   New XElement(Fev1 + "Resultado", If(Aprobados = Detalles.Count, "A", If(Aprobados = 0, "R", "P"))),
                                   New XElement(Fev1 + "Reproceso", "N")),
                      Respuestas)
        Return Resultado
    End Function

    Private Shared Sub Enviar(ctx As HttpListenerContext, Estado As Integer, Cuerpo As XElement)
        Dim Sobre = New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName),
                                               New XElement(Soap + "Body", Cuerpo)))
        Dim Datos = Encoding.UTF8.GetBytes(Sobre.ToString(SaveOptions.DisableFormatting))
        ctx.Response.StatusCode = Estado
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = Datos.Length
        ctx.Response.OutputStream.Write(Datos, 0, Datos.Length)
        ctx.Response.Close()
    End Sub
End Class

Public Module Programa
    Public Sub Main(args As String())
        Dim Puerto = If(args.Length > 0, args(0), "5081")
        ' Plain HTTP on the loopback address only, with state kept in memory and lost on restart,
        ' whereas the real services run over HTTPS and keep the last numbers permanently.
        Dim S As New Servidor("http://127.0.0.1:" & Puerto & "/")
        For Each Ultimo In args.Skip(1)
            Dim Partes = Ultimo.Split(":"c)
            S.FijarUltimo(CInt(Partes(0)), CInt(Partes(1)), CLng(Partes(2)))
        Next
        S.Iniciar()
        Console.WriteLine("Afip escuchando en http://127.0.0.1:" & Puerto & "/ws/services/LoginCms y /wsfev1/service.asmx")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
