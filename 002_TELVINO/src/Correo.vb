''' <summary>
''' Mail of the saved documents (EnviarCorreoFormatoVentas).
''' </summary>
Module Correo
    ''' <summary>
    ''' 1 sends each saved document by mail; Form13 sets it.
    ''' </summary>
    Public EnvEmail As Integer
    ''' <summary>
    ''' The recipient of the next mail.
    ''' </summary>
    Public MultiCorreo As String
    ''' <summary>
    ''' The subject of the next mail.
    ''' </summary>
    Public Asunto As String
    ''' <summary>
    ''' The SMTP server's answer to the last mail, or the error text when it failed.
    ''' </summary>
    Public RespCorreo As String
    ''' <summary>
    ''' Folder of the PDF attachments, ending in a path separator because the caller appends the
    ''' file name.
    ''' </summary>
    Public RutReportEmail As String = Directorio & "\Reportes\Email\"
    ''' <summary>
    ''' Sends a mail through the SMTP server of the settings (SmtpServidor, SmtpPuerto, SmtpCuenta and
    ''' SmtpClave when an account is set, SmtpRemitente as sender). "" for Copia, CopiaOculta or Adjunto
    ''' means none. Leaves RespCorreo with the result; on failure with the error text, and the error goes
    ''' on to the caller.
    ''' </summary>
    Public Sub Enviar_Correo(ByVal Destinatario As String, ByVal Copia As String, ByVal CopiaOculta As String, ByVal Asunto_F As String, ByVal Mensaje As String, ByVal Adjunto As String)
        Try
            Using Envio As New Net.Mail.MailMessage(My.Settings.SmtpRemitente, Destinatario, Asunto_F, Mensaje)
                If Copia <> "" Then Envio.CC.Add(Copia)
                If CopiaOculta <> "" Then Envio.Bcc.Add(CopiaOculta)
                If Adjunto <> "" Then Envio.Attachments.Add(New Net.Mail.Attachment(Adjunto))
                Using Cliente As New Net.Mail.SmtpClient(My.Settings.SmtpServidor, My.Settings.SmtpPuerto)
                    If My.Settings.SmtpCuenta <> "" Then Cliente.Credentials = New Net.NetworkCredential(My.Settings.SmtpCuenta, My.Settings.SmtpClave)
                    Cliente.Send(Envio)
                End Using
            End Using
            RespCorreo = "Correo enviado a " & Destinatario
        Catch ex As Exception
            RespCorreo = ex.GetBaseException().Message
            Throw
        End Try
    End Sub
End Module
