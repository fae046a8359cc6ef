Public Class Form9
    Private Sub Form9_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' BotonPres carries the question in, and each button overwrites it with the answer; an
        ' empty string means cancel.
        Me.Label1.Text = BotonPres
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BotonPres = "Todo"
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        BotonPres = "Seleccion"
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        BotonPres = ""
        Me.Close()
    End Sub

End Class
