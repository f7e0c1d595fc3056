Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Login to AFIP's WSAA for a service (such as "wsfe"): a login ticket request signed as CMS with the
''' certificate, sent to loginCms; the ticket that comes back gives Token and Sign, and its expiry goes into
''' Funcionesbd.Vencimiento. When the login fails (no certificate, no answer, or WSAA refuses, for example
''' because the ticket it issued before is still valid), Token stays Nothing.
''' </summary>
Public Class LoginClass
    Public Token As String
    Public Sign As String
    Public certificado As X509Certificate2
    Private ReadOnly Servicio As String
    Private ReadOnly UrlWsaa As String
    Private ReadOnly RutaCertificado As String
    Private ReadOnly Clave As String

    Public Sub New(servicio As String, urlWsaa As String, rutaCertificado As String, clave As String)
        Me.Servicio = servicio
        Me.UrlWsaa = urlWsaa
        Me.RutaCertificado = rutaCertificado
        Me.Clave = clave
    End Sub

    Public Sub hacerLogin()
        Try
            certificado = New X509Certificate2(RutaCertificado, Clave)
            Dim Ahora = DateTimeOffset.Now
            Dim Pedido = <loginTicketRequest version="1.0">
                             <header>
                                 <uniqueId><%= Ahora.ToUnixTimeSeconds() %></uniqueId>
                                 <generationTime><%= Ahora.AddMinutes(-10).ToString("o") %></generationTime>
                                 <expirationTime><%= Ahora.AddMinutes(10).ToString("o") %></expirationTime>
                             </header>
                             <service><%= Servicio %></service>
                         </loginTicketRequest>
            Dim Firmado As New SignedCms(New ContentInfo(System.Text.Encoding.UTF8.GetBytes(Pedido.ToString())))
            Firmado.ComputeSignature(New CmsSigner(certificado) With {.IncludeOption = X509IncludeOption.EndCertOnly})

            Dim Wsaa As New WSAA.LoginCMSService
            Wsaa.Url = UrlWsaa
            Dim Ticket = XDocument.Parse(Wsaa.loginCms(Convert.ToBase64String(Firmado.Encode()))).Root
            Token = Ticket.Element("credentials").Element("token").Value
            Sign = Ticket.Element("credentials").Element("sign").Value
            Vencimiento = DateTimeOffset.Parse(Ticket.Element("header").Element("expirationTime").Value).LocalDateTime.ToString("s")
        Catch ex As Exception
            Token = Nothing
            Sign = Nothing
        End Try
    End Sub
End Class
