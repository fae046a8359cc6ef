''' <summary>
''' The notice that tells the installer (My.Settings.CorreoInstalador) about a new station.
''' </summary>
Module Email_Installer
    ''' <summary>
    ''' The first IPv4 address of this machine that is not loopback, else the loopback one, else ""
    ''' (also when the machine name cannot be resolved).
    ''' </summary>
    Public Function MiIp() As String
        Dim Ip As String = ""
        Try
            For Each Direccion As Net.IPAddress In Net.Dns.GetHostAddresses(Net.Dns.GetHostName())
                If Direccion.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                    If Not Net.IPAddress.IsLoopback(Direccion) Then Return Direccion.ToString
                    If Ip = "" Then Ip = Direccion.ToString
                End If
            Next
        Catch ex As Exception
        End Try
        Return Ip
    End Function

    ''' <summary>
    ''' Mails the company of Form2, this station, its IP and the version through the SMTP settings.
    ''' A failure is shown and the installation goes on.
    ''' </summary>
    Public Sub Enviar_Correo_Installer()
        Try
            Dim Mensaje As String = "Nueva estación de TELVINO instalada." & vbNewLine & vbNewLine &
                "Empresa: " & Form2.TextBox5.Text & vbNewLine &
                "Estación: " & Estacion & vbNewLine &
                "IP: " & MiIp() & vbNewLine &
                "Versión: " & IdVersion
            Enviar_Correo(My.Settings.CorreoInstalador, "", "", "Nueva estación TELVINO - " & Form2.TextBox5.Text, Mensaje, "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al enviar correo al instalador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Module
