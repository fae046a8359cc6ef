Public Class Form13
    ''' <summary>
    ''' Fills the dialog each time it opens: the batch's operation, seller and credit days as
    ''' Form10.Button2 left them, today as issue date, the comments and the mail and print choices
    ''' as they stand and, for Venezuela only, the control number, on by default and starting from
    ''' the next free one. BotonPres stays "" (cancel) until Aceptar.
    ''' </summary>
    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BotonPres = ""
        Me.Label3.Text = DesOper
        Me.Label5.Text = DesVend
        Me.Label7.Text = DiasCred
        Me.DateTimePicker1.Value = Today
        DateTimePicker1_ValueChanged(Nothing, Nothing)
        Me.TextBox1.Text = Coment1
        Me.TextBox2.Text = Coment2
        Me.TextBox3.Text = Coment3
        Me.TextBox4.Text = Coment4
        Me.TextBox5.Text = Coment5
        Me.TextBox6.Text = Coment6
        Me.TextBox7.Text = Coment7
        Me.TextBox8.Text = Coment8
        Me.TextBox9.Text = Coment9
        Me.TextBox10.Text = Coment10
        Dim EsVenezuela As Boolean = (Conex.PaisAct = "Venezuela")
        Me.Panel3.Visible = EsVenezuela
        If EsVenezuela Then
            Me.CheckBox3.Checked = True
            Me.TextBox11.Text = PrefNroCtrol
            ' Without the number that follows the largest one in SAFACT, numbering starts at 1.
            Dim UltNroCtrl As String = VerUltNroCtrl()
            Me.NumericUpDown2.Value = If(UltNroCtrl = "", 1, CDec(UltNroCtrl))
        End If
        Me.CheckBox1.Checked = (EnvEmail = 1)
        Me.CheckBox2.Checked = (ImpReport = 1)
        Me.TextBox12.Text = RepNombre
        Me.ComboBox1.Items.Clear()
        For Each Impresora As String In Printing.PrinterSettings.InstalledPrinters
            Me.ComboBox1.Items.Add(Impresora)
        Next
        Me.ComboBox1.Text = NombreImp
        Me.NumericUpDown1.Value = If(CantCopia > 0, CantCopia, 1)
    End Sub

    ''' <summary>
    ''' The due date is the issue date plus the batch's credit days ("" counts as 0).
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Me.DateTimePicker2.Value = Me.DateTimePicker1.Value.Date.AddDays(Val(DiasCred))
    End Sub

    ''' <summary>
    ''' Leaves what the saves read: the dates as 'yyyy-MM-dd' text (their SQL sets DATEFORMAT YMD),
    ''' the comments, the control number, the mail and print choices, and BotonPres "Aceptar".
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FechaE = Format(Me.DateTimePicker1.Value, "yyyy-MM-dd")
        FechaV = Format(Me.DateTimePicker2.Value, "yyyy-MM-dd")
        Coment1 = Me.TextBox1.Text
        Coment2 = Me.TextBox2.Text
        Coment3 = Me.TextBox3.Text
        Coment4 = Me.TextBox4.Text
        Coment5 = Me.TextBox5.Text
        Coment6 = Me.TextBox6.Text
        Coment7 = Me.TextBox7.Text
        Coment8 = Me.TextBox8.Text
        Coment9 = Me.TextBox9.Text
        Coment10 = Me.TextBox10.Text
        EsCtrol = If(Me.CheckBox3.Checked, 1, 0)
        PrefNroCtrol = Me.TextBox11.Text
        NroCtrol = CStr(Me.NumericUpDown2.Value)
        EnvEmail = If(Me.CheckBox1.Checked, 1, 0)
        ImpReport = If(Me.CheckBox2.Checked, 1, 0)
        RepNombre = Me.TextBox12.Text
        NombreImp = Me.ComboBox1.Text
        CantCopia = CInt(Me.NumericUpDown1.Value)
        BotonPres = "Aceptar"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Anything but "Aceptar" makes Form10 save nothing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BotonPres = ""
        Me.Close()
    End Sub

End Class
