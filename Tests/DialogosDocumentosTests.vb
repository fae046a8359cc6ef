Imports System.Globalization
Imports System.Threading
Imports TELVINO

''' <summary>
''' Form10's dialogs, each shown modal from its default instance and closed as Form10 does, with
''' the answer read back from the shared module variables.
''' </summary>
Public Class DialogosDocumentosTests

    ''' <summary>
    ''' Shows the dialog as Form10 does (ShowDialog, then Close) while Accion works it, and returns
    ''' the texts shown.
    ''' </summary>
    Private Shared Function Mostrar(Dialogo As Form, Accion As Action(Of Form)) As List(Of String)
        ' Dialogos' timer answers any message box the dialog's Load or its buttons open, and its
        ' list of texts outlives Dispose, which only stops the timer.
        Using D As New Dialogos()
            ' Accion is set before ShowDialog, so the form is handed to the lambda instead of
            ' being closed by name. The lambda runs through BeginInvoke once the form is the only
            ' modal form open.
            D.Accion = Accion
            Dialogo.ShowDialog()
            ' ShowDialog returns once the lambda's button click closes the form, and this Close
            ' then mirrors what Form10 does after it.
            Dialogo.Close()
            Return D.Textos
        End Using
    End Function

    <Fact>
    Public Sub Form11_AceptarDevuelveLosDetallesYCancelarLosDeja()
        ' Descrip1 and Descrip2 feed what the dialog shows. Descrip3 starts empty, so the value
        ' asserted after Aceptar can only come from TextBox3.
        Documentos.Descrip1 = "Servicio mensual"
        Documentos.Descrip2 = "Linea 2"
        Documentos.Descrip3 = ""
        ' The lambda runs later, inside ShowDialog's modal loop, so it hands its reading back
        ' through this captured variable.
        Dim Mostrado = ""
        Mostrar(TELVINO.My.MyProject.Forms.Form11, Sub(f)
            Dim F11 = CType(f, Form11)
            Mostrado = F11.Label1.Text & "|" & F11.TextBox2.Text
            F11.TextBox3.Text = "Periodo enero"
            ' Button1 is Aceptar; the assertions below expect only Descrip3 to take the typed
            ' text.
            F11.Button1.PerformClick()
        End Sub)
        Assert.Equal("Servicio mensual|Linea 2", Mostrado)
        Assert.Equal("Servicio mensual", Documentos.Descrip1)
        Assert.Equal("Linea 2", Documentos.Descrip2)
        Assert.Equal("Periodo enero", Documentos.Descrip3)

        ' The same default instance is shown again, so what TextBox3 holds here tests what the
        ' second showing starts from.
        Mostrar(TELVINO.My.MyProject.Forms.Form11, Sub(f)
            Dim F11 = CType(f, Form11)
            Mostrado = F11.TextBox3.Text
            F11.TextBox3.Text = "Otro"
            F11.Button2.PerformClick()
        End Sub)
        ' Cancelar (Button2) must leave Descrip3 as accepted before, even though TextBox3 was
        ' changed to "Otro".
        Assert.Equal("Periodo enero", Mostrado)
        Assert.Equal("Periodo enero", Documentos.Descrip3)
    End Sub

    <Fact>
    Public Sub Form12_AceptarDevuelveElItemYCancelarNoAgregaNada()
        ' The caller's culture is kept and put back in Finally, so the es-ES culture does not leak
        ' into other tests on this thread.
        Dim Cultura = Thread.CurrentThread.CurrentCulture
        ' Form10 reads numbers with comma decimals.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        Try
            ' Taxes have a code, a description and a decimal rate. The single IVA row at 16 is the
            ' MtoTax expected after Aceptar.
            Dim Impuestos As New DataTable
            Impuestos.Columns.Add("CodTaxs")
            Impuestos.Columns.Add("DesAmpl")
            Impuestos.Columns.Add("MtoTax", GetType(Decimal))
            Impuestos.Rows.Add("IVA", "IVA - General", 16D)
            ' The product is picked from the list, as a search would fill it.
            Dim Productos As New DataTable
            Productos.Columns.Add("CodProd")
            Productos.Columns.Add("Descrip")
            Productos.Columns.Add("Unidad")
            Productos.Columns.Add("UndEmpaq")
            Productos.Rows.Add("P001", "Tornillo", "Und", "Caja")
            Dim Unidad = ""
            Mostrar(TELVINO.My.MyProject.Forms.Form12, Sub(f)
                Dim F12 = CType(f, Form12)
                ' The data sources are set inside the lambda, after the form's Load has run.
                F12.ComboBox2.DataSource = Impuestos
                F12.DataGridView1.DataSource = Productos
                ' Index 1 is expected to be the product's package unit ("Caja"), and Aceptar then
                ' reports EsUnid = 1.
                F12.ComboBox1.SelectedIndex = 1
                Unidad = F12.ComboBox1.Text
                ' Under es-ES, "2,5" reads as 2.5 and "100,25" as 100.25, which are the Cantidad
                ' and Precio asserted below.
                F12.TextBox3.Text = "2,5"
                F12.TextBox4.Text = "100,25"
                F12.TextBox5.Text = "10"
                F12.Button1.PerformClick()
            End Sub)
            Assert.Equal("Caja", Unidad)
            Assert.Equal("P001", Documentos.CodItem)
            Assert.Equal({0, 1, 0, 0}, {Documentos.EsServ, Documentos.EsUnid, Documentos.EsExento, Documentos.UsaServ})
            Assert.Equal({2.5D, 100.25D, 10D, 16D}, {Documentos.Cantidad, Documentos.Precio, Documentos.Descto, Documentos.MtoTax})
            Assert.Equal("IVA", Documentos.CodTaxs)
            Assert.Equal("", Documentos.CodMeca)

            ' An exempt service carries no tax.
            Mostrar(TELVINO.My.MyProject.Forms.Form12, Sub(f)
                Dim F12 = CType(f, Form12)
                F12.ComboBox2.DataSource = Impuestos
                ' RadioButton2 marks a service and CheckBox1 exempts it. No quantity is typed, yet
                ' Cantidad is expected to be 1, with MtoTax 0 and an empty CodTaxs.
                F12.RadioButton2.Checked = True
                F12.TextBox2.Text = "S01"
                F12.TextBox4.Text = "50"
                F12.CheckBox1.Checked = True
                F12.Button1.PerformClick()
            End Sub)
            Assert.Equal("S01", Documentos.CodItem)
            Assert.Equal({1, 0, 1}, {Documentos.EsServ, Documentos.EsUnid, Documentos.EsExento})
            Assert.Equal({1D, 50D, 0D, 0D}, {Documentos.Cantidad, Documentos.Precio, Documentos.Descto, Documentos.MtoTax})
            Assert.Equal("", Documentos.CodTaxs)

            ' A quantity that does not parse, then cancel: nothing to add.
            Dim Textos = Mostrar(TELVINO.My.MyProject.Forms.Form12, Sub(f)
                Dim F12 = CType(f, Form12)
                F12.TextBox2.Text = "P002"
                F12.TextBox3.Text = "dos"
                F12.Button1.PerformClick()
                F12.Button2.PerformClick()
            End Sub)
            ' The message that reports the bad quantity is expected to quote the text "dos".
            Assert.Contains(Textos, Function(x) x.Contains("dos"))
            Assert.Equal("", Documentos.CodItem)
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    <Fact>
    Public Sub Form13_AceptarDevuelveFechasComentariosControlYSalidas()
        ' The current country is kept and put back in Finally; Venezuela is set for the duration
        ' of the test.
        Dim Pais = Conex.PaisAct
        Try
            Conex.PaisAct = "Venezuela"
            Documentos.DesOper = "Ventas"
            Documentos.DesVend = "Ana"
            Documentos.DiasCred = "30"
            Documentos.Coment1 = "Gracias"
            Dim Mostrado = ""
            Mostrar(TELVINO.My.MyProject.Forms.Form13, Sub(f)
                Dim F13 = CType(f, Form13)
                Mostrado = F13.Label3.Text & "|" & F13.TextBox1.Text & "|" & F13.NumericUpDown2.Value
                ' With 30 credit days, an issue date of 15 January 2024 gives a due date of 14
                ' February (15 + 30 = 45, minus 31 days of January).
                F13.DateTimePicker1.Value = New Date(2024, 1, 15)
                F13.TextBox2.Text = "Pague a tiempo"
                ' The prefix "00", the two check boxes, the report name, the printer and 2 copies
                ' come back through Documentos, Correo and Reportes after Aceptar.
                F13.TextBox11.Text = "00"
                F13.CheckBox1.Checked = True
                F13.CheckBox2.Checked = True
                F13.TextBox12.Text = "Factura"
                F13.ComboBox1.Text = "Oficina"
                F13.NumericUpDown1.Value = 2
                F13.Button1.PerformClick()
            End Sub)
            ' Without the database the control numbers start at 1.
            Assert.Equal("Ventas|Gracias|1", Mostrado)
            Assert.Equal("Aceptar", BotonPres)
            Assert.Equal("2024-01-15", Documentos.FechaE)
            Assert.Equal("2024-02-14", Documentos.FechaV)
            Assert.Equal("Pague a tiempo", Documentos.Coment2)
            Assert.Equal({1, 1, 1, 2}, {Documentos.EsCtrol, Correo.EnvEmail, Reportes.ImpReport, Reportes.CantCopia})
            Assert.Equal({"00", "1", "Factura", "Oficina"}, {Documentos.PrefNroCtrol, Documentos.NroCtrol, Reportes.RepNombre, Reportes.NombreImp})

            ' With no credit days, the due-date picker is expected to show today.
            Documentos.DiasCred = ""
            Mostrar(TELVINO.My.MyProject.Forms.Form13, Sub(f)
                Dim F13 = CType(f, Form13)
                Mostrado = Format(F13.DateTimePicker2.Value, "yyyy-MM-dd")
                F13.Button2.PerformClick()
            End Sub)
            Assert.Equal(Format(Today, "yyyy-MM-dd"), Mostrado)
            ' Cancelar must not report Aceptar, and FechaE keeps the date accepted by the first
            ' showing.
            Assert.NotEqual("Aceptar", BotonPres)
            Assert.Equal("2024-01-15", Documentos.FechaE)
        Finally
            Conex.PaisAct = Pais
        End Try
    End Sub
End Class
