Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Sends the automatic mails (stock intake, cash closing, Z closing) with their Excel attachment.
''' </summary>
Public Module Correo

    ''' <summary>
    ''' Sends asunto/cuerpo from the account mailn (password mailc) to mailm, with the file adjunto when
    ''' adjuntar is True. Nothing is sent when envioInfo is "NO". The SMTP server comes from the settings;
    ''' the setting CorreoCarpeta, when set, delivers into that folder on this machine instead.
    ''' </summary>
    Public Sub EnviarCorreo2(mailn As String, mailc As String, asunto As String, cuerpo As String, envioInfo As String, adjunto As String, adjuntar As Boolean, mailm As String)
        If envioInfo = "NO" Then Exit Sub
        Using Mensaje As New MailMessage(mailn, mailm, asunto, cuerpo), Adjuntos As AttachmentCollection = Mensaje.Attachments
            If adjuntar And adjunto <> "" Then Mensaje.Attachments.Add(New Attachment(adjunto))
            Using Cliente As New SmtpClient(My.Settings.SmtpServidor, My.Settings.SmtpPuerto)
                If My.Settings.CorreoCarpeta <> "" Then
                    Cliente.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                    Cliente.PickupDirectoryLocation = My.Settings.CorreoCarpeta
                Else
                    Cliente.EnableSsl = True
                End If
                Cliente.Credentials = New NetworkCredential(mailn, mailc)
                Cliente.Send(Mensaje)
            End Using
        End Using
    End Sub
End Module
