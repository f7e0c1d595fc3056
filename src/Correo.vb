Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Sends the automatic mails (stock intake, cash closing, Z closing) with their Excel attachment.
''' </summary>
Public Module Correo

    ''' <summary>
    ''' Sends asunto/cuerpo from the account mailn (password mailc) to mailm, with the file adjunto when
    ''' adjuntar is True. Nothing is sent when envioInfo is "NO". The SMTP server comes from the settings;
    ''' a pickup folder set in the .config (system.net/mailSettings) delivers on this machine instead.
    ''' </summary>
    Public Sub EnviarCorreo2(mailn As String, mailc As String, asunto As String, cuerpo As String, envioInfo As String, adjunto As String, adjuntar As Boolean, mailm As String)
        If envioInfo = "NO" Then Exit Sub
        Using Mensaje As New MailMessage(mailn, mailm, asunto, cuerpo)
            If adjuntar And adjunto <> "" Then Mensaje.Attachments.Add(New Attachment(adjunto))
            Using Cliente As New SmtpClient(My.Settings.SmtpServidor, My.Settings.SmtpPuerto)
                Cliente.EnableSsl = Cliente.DeliveryMethod = SmtpDeliveryMethod.Network
                Cliente.Credentials = New NetworkCredential(mailn, mailc)
                Cliente.Send(Mensaje)
            End Using
        End Using
    End Sub
End Module
