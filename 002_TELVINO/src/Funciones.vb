''' <summary>
''' Values and helpers that several screens and modules share.
''' </summary>
Module Funciones
    ''' <summary>
    ''' The text a dialog (Form9, Form11, Form13) hands back to the form that opened it. The caller
    ''' may set it before ShowDialog; the dialog overwrites it with the answer.
    ''' </summary>
    Public BotonPres As String
    ''' <summary>
    ''' Level of the current user; Form10 takes it from My.Settings.CodNivl before it reads the
    ''' document permissions.
    ''' </summary>
    Public CodNivl As String

    ''' <summary>
    ''' Makes a value safe inside a quoted SQL literal by doubling its single quotes: "D'Ambrosio"
    ''' gives "D''Ambrosio". Nothing gives "".
    ''' </summary>
    Public Function CadSQL(ByVal Cadena As String) As String
        Return Replace(Cadena & "", "'", "''")
    End Function

    ''' <summary>
    ''' Returns "Activo" while the form is open, "" otherwise.
    ''' </summary>
    Public Function FormActivo(ByVal Formulario As Form) As String
        For Each Abierto As Form In Application.OpenForms
            If Abierto Is Formulario Then Return "Activo"
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Selects the first grid row whose cells in the two columns hold the two values, makes it
    ''' the current row and scrolls to it. Nothing changes when no row matches.
    ''' </summary>
    Public Sub PosicionarFilaDG_2(ByVal Columna1 As String, ByVal Columna2 As String, ByVal Valor1 As String, ByVal Valor2 As String, ByVal Grid As DataGridView)
        For Each Fila As DataGridViewRow In Grid.Rows
            If Convert.ToString(Fila.Cells(Columna1).Value) = Valor1 AndAlso Convert.ToString(Fila.Cells(Columna2).Value) = Valor2 Then
                Grid.ClearSelection()
                Grid.CurrentCell = Fila.Cells(Columna1)
                Fila.Selected = True
                Grid.FirstDisplayedScrollingRowIndex = Fila.Index
                Exit For
            End If
        Next
    End Sub
End Module
