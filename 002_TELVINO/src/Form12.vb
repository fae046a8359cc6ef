Public Class Form12
    ''' <summary>
    ''' UsaServ of the service picked in the list: 1 when it needs a technician. A code typed by hand
    ''' keeps 0.
    ''' </summary>
    Dim UsaServI As Integer

    ''' <summary>
    ''' Empties the dialog each time it opens and loads the taxes, with the default one (the tax that
    ''' SACONF names) selected. CodItem is cleared first: an empty CodItem is what Form10 treats as
    ''' cancel, and only Aceptar sets it.
    ''' </summary>
    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CodItem = ""
        BotonPres = ""
        Me.RadioButton1.Checked = True
        LimpiarItem()
        Me.TextBox1.Text = ""
        Me.TextBox3.Text = "1"
        Me.TextBox4.Text = "0"
        Me.TextBox5.Text = "0"
        Me.CheckBox1.Checked = False
        Me.ComboBox2.DataSource = Maestros.MostrarImpuestos("", "", "")
        Me.ComboBox2.ValueMember = "CodTaxs"
        Me.ComboBox2.DisplayMember = "DesAmpl"
        If Me.ComboBox2.DataSource IsNot Nothing Then
            For Each Fila As DataRow In CType(Me.ComboBox2.DataSource, DataTable).Select("EsDefault=1")
                Me.ComboBox2.SelectedValue = Fila("CodTaxs")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empties the list, the picked code, its units and the technician choice.
    ''' </summary>
    Private Sub LimpiarItem()
        Me.DataGridView1.DataSource = Nothing
        Me.TextBox2.Text = ""
        UsaServI = 0
        Me.ComboBox3.Enabled = False
        CargarUnidades("Unidad", "Empaque")
    End Sub

    ''' <summary>
    ''' Offers the item's units; the index chosen is EsUnid (0 the unit, 1 the package).
    ''' </summary>
    Private Sub CargarUnidades(ParamArray Unidades() As String)
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.AddRange(Unidades)
        Me.ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Switching between products and services starts the item over.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        LimpiarItem()
    End Sub

    ''' <summary>
    ''' Lists the products or the services whose code or description starts with the search text,
    ''' showing only the code and the description.
    ''' </summary>
    Private Sub Buscar()
        If Me.RadioButton2.Checked Then
            Me.DataGridView1.DataSource = Maestros.MostrarServicios("", "", Me.TextBox1.Text)
        Else
            Me.DataGridView1.DataSource = Maestros.MostrarProductos("", "", Me.TextBox1.Text)
        End If
        For Each column As DataGridViewColumn In Me.DataGridView1.Columns
            Select Case column.Name
                Case "CodProd", "CodServ", "Descrip"
                    column.Visible = True
                Case Else
                    column.Visible = False
            End Select
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Buscar()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then Buscar()
    End Sub

    ''' <summary>
    ''' Takes the code of the row picked in the list. A product offers its unit and its package; a
    ''' service its one unit and, when it uses a technician, the technician list.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If Me.DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim Fila = CType(Me.DataGridView1.CurrentRow.DataBoundItem, DataRowView)
        If Me.RadioButton2.Checked Then
            Me.TextBox2.Text = Fila("CodServ").ToString
            CargarUnidades(Fila("Unidad").ToString)
            UsaServI = CInt(Fila("UsaServ"))
            Me.ComboBox3.Enabled = (UsaServI = 1)
            If UsaServI = 1 AndAlso Me.ComboBox3.DataSource Is Nothing Then
                Me.ComboBox3.DataSource = Maestros.MostrarServidores("", "")
                Me.ComboBox3.ValueMember = "CodMeca"
                Me.ComboBox3.DisplayMember = "Descrip"
            End If
        Else
            Me.TextBox2.Text = Fila("CodProd").ToString
            CargarUnidades(Fila("Unidad").ToString, Fila("UndEmpaq").ToString)
        End If
    End Sub

    ''' <summary>
    ''' An exempt item carries no tax.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Me.ComboBox2.Enabled = Not Me.CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Hands the item to Form10.Button5. Amounts are read with the current culture; MtoTax is the
    ''' rate of the chosen tax, 0 with no tax code for an exempt item; CodMeca counts only for a
    ''' service that uses a technician. CodItem is set last, so a value that does not parse leaves
    ''' it empty and nothing is added.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Cantidad = CDec(Me.TextBox3.Text)
            Precio = CDec(Me.TextBox4.Text)
            Descto = CDec(Me.TextBox5.Text)
            EsServ = If(Me.RadioButton2.Checked, 1, 0)
            EsUnid = Me.ComboBox1.SelectedIndex
            EsExento = If(Me.CheckBox1.Checked, 1, 0)
            Dim Impuesto = CType(Me.ComboBox2.SelectedItem, DataRowView)
            If EsExento = 1 OrElse Impuesto Is Nothing Then
                CodTaxs = ""
                MtoTax = 0
            Else
                CodTaxs = Impuesto("CodTaxs").ToString
                MtoTax = CDec(Impuesto("MtoTax"))
            End If
            UsaServ = UsaServI
            CodMeca = If(UsaServ = 1, Me.ComboBox3.SelectedValue & "", "")
            CodItem = Me.TextBox2.Text.Trim
            BotonPres = "Aceptar"
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al agregar item", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves CodItem empty, so Form10 adds nothing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
