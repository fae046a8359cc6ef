Public Class Form11
    ''' <summary>
    ''' Fills the dialog from the shared Descrip1..Descrip10 each time it opens: Descrip1 is only the
    ''' caption line, Descrip2..Descrip10 are the detail lines the user edits.
    ''' </summary>
    Private Sub Form11_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Label1.Text = Descrip1
        Me.TextBox2.Text = Descrip2
        Me.TextBox3.Text = Descrip3
        Me.TextBox4.Text = Descrip4
        Me.TextBox5.Text = Descrip5
        Me.TextBox6.Text = Descrip6
        Me.TextBox7.Text = Descrip7
        Me.TextBox8.Text = Descrip8
        Me.TextBox9.Text = Descrip9
        Me.TextBox10.Text = Descrip10
    End Sub

    ''' <summary>
    ''' Leaves the edited lines in Descrip2..Descrip10 for Form10 to write back.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Descrip2 = Me.TextBox2.Text
        Descrip3 = Me.TextBox3.Text
        Descrip4 = Me.TextBox4.Text
        Descrip5 = Me.TextBox5.Text
        Descrip6 = Me.TextBox6.Text
        Descrip7 = Me.TextBox7.Text
        Descrip8 = Me.TextBox8.Text
        Descrip9 = Me.TextBox9.Text
        Descrip10 = Me.TextBox10.Text
        BotonPres = "Aceptar"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves Descrip1..Descrip10 as they came, so Form10 writes back the same texts.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BotonPres = ""
        Me.Close()
    End Sub

End Class
