''' <summary>
''' Printing and PDF export of the saved documents (ImprimirReporteVentas, EnviarCorreoFormatoVentas).
''' </summary>
Module Reportes
    ''' <summary>
    ''' 1 prints the batch once it is saved; Form13 sets it.
    ''' </summary>
    Public ImpReport As Integer
    ''' <summary>
    ''' Name of the report that formats the documents, without extension; Form13 sets it.
    ''' </summary>
    Public RepNombre As String
    ''' <summary>
    ''' Printer chosen in Form13.
    ''' </summary>
    Public NombreImp As String
    ''' <summary>
    ''' Copies to print, chosen in Form13.
    ''' </summary>
    Public CantCopia As Integer
    ''' <summary>
    ''' Folder of the report files.
    ''' </summary>
    Public RutReportes As String = Directorio & "\Reportes\"
    ''' <summary>
    ''' Formats the report RutReportes &amp; Reporte &amp; ".rpt" with the records that meet every condition of
    ''' Campos, Operadores and Valores (comma lists paired by position, the values already quoted; the
    ''' selection reads "Campo Operador Valor" for each position, joined with AND) and sends it to
    ''' Destino: Salida "PDF" writes the file Destino, "Printer" prints Copias copies on the printer
    ''' Destino. Tipo is "0" in every caller and nothing here gives it a meaning.
    ''' </summary>
    Public Sub ImprimirRPT(ByVal Tipo As String, ByVal Reporte As String, ByVal Destino As String, ByVal Copias As Integer, ByVal Campos As String, ByVal Valores As String, ByVal Operadores As String, ByVal Salida As String)
        Dim Campo() As String = Split(Campos, ","), Valor() As String = Split(Valores, ","), Operador() As String = Split(Operadores, ",")
        Dim Condiciones As New List(Of String)
        For i = 0 To Campo.Length - 1
            Condiciones.Add(Campo(i) & " " & Operador(i) & " " & Valor(i))
        Next
        Dim Motor As New MotorReportes(RutReportes & Reporte & ".rpt", String.Join(" AND ", Condiciones))
        Select Case Salida
            Case "PDF"
                Motor.ExportarPdf(Destino)
            Case "Printer"
                Motor.Imprimir(Destino, Copias)
            Case Else
                Throw New ArgumentException("Salida de reporte no reconocida: " & Salida)
        End Select
    End Sub
End Module
