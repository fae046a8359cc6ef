''' <summary>
''' The TELVINO connections saved in the connection file: make one the active connection, or delete
''' the selected ones.
''' </summary>
Public Class Form3
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MostrarLista()
    End Sub

    ''' <summary>
    ''' Lists the file's TELVINO rows; without a file the grid stays empty. The password and the
    ''' connection string stay out of view, but CadConex stays in the grid for BorrarConexion.
    ''' </summary>
    Private Sub MostrarLista()
        Conexiones.DataSource = MostrarConexionesAPP()
        For Each Columna As String In {"Pass", "CadConex"}
            If Conexiones.Columns.Contains(Columna) Then Conexiones.Columns(Columna).Visible = False
        Next
        Conexiones.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Conexiones.CurrentRow Is Nothing Then Exit Sub
        CambiarStatusConexActual(Conexiones.CurrentRow.Cells("CadConex").Value.ToString)
        CadConexDLL(Me)
        MostrarLista()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BorrarConexion()
        MostrarLista()
    End Sub
End Class
