Imports TELVINO

''' <summary>
''' The licence services can't be had here and always refuse: nothing listens at the GardeMex
''' endpoint of app.config, and the cloud database's host does not resolve.
''' </summary>
Public Class LicenciasTests
    <Fact>
    Public Sub GardeMexRechazaLaLicencia()
        Dim Cliente As New GardeMex.ServiceClient()
        Assert.ThrowsAny(Of ServiceModel.CommunicationException)(Function() Cliente.GetLicenseBySerial("SERIE", "CLAVE"))
    End Sub

    <Fact>
    Public Sub LaNubeNoDevuelveElCanal()
        Using D As New Dialogos()
            Dim F = TELVINO.My.MyProject.Forms.Form2
            F.Show()
            F.Label20.Text = "Canal anterior"
            F.TextBox6.Focus()
            F.TextBox6.Text = "J000000001"
            F.TextBox1.Focus()
            F.Close()
            Assert.Contains("Sin conexión a internet para validar datos", D.Textos)
            Assert.Equal("", F.Label20.Text)
        End Using
    End Sub
End Class
