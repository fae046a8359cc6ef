''' <summary>
''' The mail of each saved document and the print of the batch (Documentos), through
''' Enviar_Correo, ImprimirRPT, the report stand-in and the SMTP sink that Tests/run starts.
''' </summary>
Public Class CorreoReportesTests
    ''' <summary>
    ''' The SMTP sink stores its mails under this run folder.
    ''' </summary>
    Private Shared ReadOnly Carpeta As String = Environment.GetEnvironmentVariable("PRUEBAS_DIR")
    ''' <summary>
    ''' Code page 28591 maps each byte to one character, so text written inside the PDF files can be
    ''' searched as a string.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

    Public Sub New()
        TELVINO.Correo.EnvEmail = 1
        TELVINO.Reportes.ImpReport = 1
        ' Factura.rpt and Ventas.rpt must exist for those report names. "Nota de entrega" has no
        ' file, which the missing-report test relies on.
        Directory.CreateDirectory("C:/DMX/Reportes")
        File.WriteAllText("C:/DMX/Reportes/Factura.rpt", "")
        File.WriteAllText("C:/DMX/Reportes/Ventas.rpt", "")
    End Sub

    Private Shared Function Correos() As IEnumerable(Of String)
        ' Mails from earlier tests stay in the folder, so callers pick theirs by a recipient that
        ' no other test uses.
        Return Directory.GetFiles(Path.Combine(Carpeta, "correo", "new")).Select(Function(f) File.ReadAllText(f))
    End Function

    <Fact>
    Public Sub EnviarCorreoFormatoVentas_EnviaElPdfAdjunto()
        Dim L As New Label
        TELVINO.Documentos.EnviarCorreoFormatoVentas("Factura", "t5@ejemplo.com", "123", "A0001", "A", L)
        Assert.Equal("Correos procesados...", L.Text)
        Dim Correo = Correos().Single(Function(t) t.Contains("To: t5@ejemplo.com"))
        Assert.Contains("filename=""Factura Nro A0001.pdf""", Correo)
        Assert.Contains("JVBERi0", Correo) ' "%PDF-" in base64: the attachment is a PDF
    End Sub

    <Fact>
    Public Sub EnviarCorreoFormatoVentas_SinServidorMuestraElError()
        Dim L As New Label
        Dim Puerto = TELVINO.My.MySettings.Default("SmtpPuerto")
        TELVINO.My.MySettings.Default("SmtpPuerto") = 1 ' nothing listens there
        ' Clearing the field shows that any text in it afterwards was set by this send.
        TELVINO.Correo.RespCorreo = Nothing
        Try
            TELVINO.Documentos.EnviarCorreoFormatoVentas("Factura", "t5.error@ejemplo.com", "124", "A0002", "A", L)
        Finally
            ' The port is restored in Finally because the settings are shared with the later mail
            ' tests.
            TELVINO.My.MySettings.Default("SmtpPuerto") = Puerto
        End Try
        Assert.False(String.IsNullOrEmpty(TELVINO.Correo.RespCorreo))
        ' The label holds the fixed prefix, then the SMTP error, each followed by a CRLF.
        Assert.StartsWith("Error al enviar reporte..." & vbCrLf & TELVINO.Correo.RespCorreo & vbCrLf, L.Text)
    End Sub

    <Fact>
    Public Sub EnviarCorreoFormatoVentas_SinArchivoDeReporteNoEnviaNada()
        Dim L As New Label
        TELVINO.Documentos.EnviarCorreoFormatoVentas("Nota de entrega", "t5.sinreporte@ejemplo.com", "502", "00000078", "C", L)
        Assert.StartsWith("Error al enviar reporte...", L.Text)
        Assert.Contains("Nota de entrega.rpt", L.Text)
        Assert.DoesNotContain(Correos(), Function(t) t.Contains("To: t5.sinreporte@ejemplo.com"))
    End Sub

    <Fact>
    Public Sub ImprimirReporteVentas_EnviaLasCopiasALaImpresora()
        Dim L As New Label
        TELVINO.Documentos.ImprimirReporteVentas("Factura", "T5", 2, "L0007", L)
        Assert.Equal("Reporte enviado a impresora...", L.Text)
        ' The printer writes each job as a PDF in that printer's folder, and the test reads the
        ' file that sorts last by name.
        Dim Cola = File.ReadAllText(Directory.GetFiles("C:/DMX/Impresora/T5/", "*.pdf").Max, Latin1)
        Assert.Contains("(Seleccion: NumeroDL = 'L0007')", Cola)
        Assert.Contains("(Destino: impresora T5, copias: 2)", Cola)
    End Sub

    <Fact>
    Public Sub ImprimirRPT_SeleccionaPorCamposValoresYOperadores()
        Dim Archivo = Path.Combine(Carpeta, "seleccion.pdf")
        ' Fields, values and operators are parallel comma lists. The i-th item of each forms one
        ' condition, and the conditions are joined with AND.
        TELVINO.Reportes.ImprimirRPT("0", "Ventas", Archivo, 1, "FechaE,CodClie,Monto", "'20240101','C001',100", ">=,<>,<", "PDF")
        Assert.Contains("(Seleccion: FechaE >= '20240101' AND CodClie <> 'C001' AND Monto < 100)", File.ReadAllText(Archivo, Latin1))
        ' The "Pantalla" destination makes ImprimirRPT throw ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() TELVINO.Reportes.ImprimirRPT("0", "Ventas", Archivo, 1, "NumeroDL", "'1'", "=", "Pantalla"))
    End Sub
End Class
