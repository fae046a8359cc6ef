''' <summary>
''' Stand-in for the report engine (a renderer that can't be had here), compiled into TELVINO for
''' ImprimirRPT. Like the engine, it loads the report file first and fails with FileNotFoundException
''' naming the path when it is missing, before anything is written; it reads nothing from that file:
''' ExportarPdf writes a small valid one-page PDF whose lines name the report, the record selection
''' and the destination. The printer is a device, so Imprimir writes that PDF as a spool file into
''' Directorio &amp; "\Impresora\" &amp; printer name &amp; "\"
''' (under a test run, C:/DMX/Impresora/name/ in the working directory).
''' </summary>
Public Class MotorReportes
    Private ReadOnly Reporte As String
    Private ReadOnly Seleccion As String

    Public Sub New(ByVal Reporte As String, ByVal Seleccion As String)
        Me.Reporte = Reporte
        Me.Seleccion = Seleccion
        If Not System.IO.File.Exists(Reporte) Then Throw New System.IO.FileNotFoundException("No se encontró el reporte " & Reporte, Reporte)
    End Sub

    ''' <summary>
    ''' Writes the report as a PDF file.
    ''' </summary>
    Public Sub ExportarPdf(ByVal Archivo As String)
        EscribirPdf(Archivo, "Destino: " & Archivo)
    End Sub

    ''' <summary>
    ''' Prints the report: one spool file per job, naming the printer and the copies.
    ''' </summary>
    Public Sub Imprimir(ByVal Impresora As String, ByVal Copias As Integer)
        Dim Cola As String = Directorio & "\Impresora\" & Impresora & "\"
        My.Computer.FileSystem.CreateDirectory(Cola)
        EscribirPdf(Cola & Format(Now, "yyyyMMdd_HHmmss_fffffff") & ".pdf", "Destino: impresora " & Impresora & ", copias: " & Copias)
    End Sub

    Private Sub EscribirPdf(ByVal Archivo As String, ByVal Destino As String)
        Dim Texto As New System.Text.StringBuilder("BT /F1 11 Tf 40 800 Td 16 TL")
        For Each Linea In {"Reporte: " & Reporte, "Seleccion: " & Seleccion, Destino}
            Texto.Append(" (" & Linea.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*")
        Next
        Texto.Append(" ET")
        Dim Objetos() As String = {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
            "<< /Length " & Texto.Length & " >>" & vbLf & "stream" & vbLf & Texto.ToString & vbLf & "endstream"}
        Dim Pdf As New System.Text.StringBuilder("%PDF-1.4" & vbLf)
        Dim Posiciones As New List(Of Integer)
        For i = 0 To Objetos.Length - 1
            Posiciones.Add(Pdf.Length)
            Pdf.Append((i + 1) & " 0 obj" & vbLf & Objetos(i) & vbLf & "endobj" & vbLf)
        Next
        Dim Xref As Integer = Pdf.Length
        Pdf.Append("xref" & vbLf & "0 " & (Objetos.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each Posicion In Posiciones
            Pdf.Append(Posicion.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        Pdf.Append("trailer" & vbLf & "<< /Size " & (Objetos.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & Xref & vbLf & "%%EOF" & vbLf)
        ' Latin-1 keeps one byte per character, so the offsets above are byte offsets.
        System.IO.File.WriteAllText(Archivo, Pdf.ToString, System.Text.Encoding.GetEncoding(28591))
    End Sub
End Class
