''' <summary>
''' The main window: the program starts here, and Form10 brings it back when it closes.
''' </summary>
Public Class Form5
    ''' <summary>
    ''' Sets the running version ("1.2.5"), removes the folders of older versions, creates the
    ''' program's folders and the connection file's header, and makes the saved active connection
    ''' the current one.
    ''' </summary>
    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With GetType(Form5).Assembly.GetName().Version
            Conex.IdVersion = .Major & "." & .Minor & "." & .Build
        End With
        Eliminar_Directorios_Versiones_Ant()
        CrearDirectorios()
        CadConexDLL(Me)
    End Sub

    ''' <summary>
    ''' Opens the batch documents; this window hides until Form10 closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form10.Show()
        Me.Hide()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form2.ShowDialog()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Form3.ShowDialog()
    End Sub
End Class
