''' <summary>
''' Connection setup: the entries make the connection string, Programar installs TELVINO on it and
''' saves it in the connection file, and the saved active connection becomes the current one.
''' </summary>
Public Class Form2
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shows the name of the channel whose ID was typed, or nothing when the cloud does not return
    ''' it as an active channel.
    ''' </summary>
    Private Sub TextBox6_Leave(sender As Object, e As EventArgs) Handles TextBox6.Leave
        Dim Canal As DataTable = MostrarClieNube(TextBox6.Text)
        If Canal IsNot Nothing AndAlso Canal.Rows.Count > 0 Then
            Label20.Text = Canal.Rows(0)("Descrip").ToString
        Else
            Label20.Text = ""
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Same text as InsertarRegConex and CadConexDLL build, so the saved row is found again.
        ConxSQL = "Data Source=" & TextBox1.Text & "; initial catalog = " & TextBox2.Text & "; user id =" & TextBox3.Text & "; password =" & TextBox4.Text
        ' CrearTablaConfig reads the country from the settings before the new row is saved.
        My.Settings.PaisAct = ComboBox1.Text
        Programar(ProgressBar1, Label1, Panel1)
        CadConexDLL(Me)
    End Sub
End Class
