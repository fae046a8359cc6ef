' Assembles a batch of sales documents and saves it. Form10_Load fixes a comma-decimal culture,
' caches the client and client-per-batch tables, and fills three combos. The user picks a batch in
' ComboBox3 and Button3 loads its items into DataItem. Button5, BtnDetalle and Button1 add items
' or edit their description lines through modal forms, and the two sides exchange data through
' shared variables such as CodItem, Descrip1..Descrip10 and BotonPres. Button2 validates the
' deposit and document type, reads the batch header, builds DT_CLIE and hands it with the grid to
' one of four save routines chosen by the document letter. Button3 must run before the other
' buttons, because they all need DataItem bound to a table.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading


Public Class Form10
    ''' <summary>
    ''' Full client list, loaded once in Form10_Load. CargarDTCLIE copies its column names as the
    ''' shape of its output tables and imports rows from it by CodClie.
    ''' </summary>
    Dim DT_CLIENTES As New DataTable
    ''' <summary>
    ''' Client-to-batch assignments, also loaded only in Form10_Load, so rows added after the form
    ''' opens are not seen. CargarDTCLIE filters it by CodFacL.
    ''' </summary>
    Dim DT_CLIENTESFL As New DataTable
    ''' <summary>
    ''' Stays Nothing until the first cell is formatted.
    ''' </summary>
    Dim FuenteItems As Font

    Private Sub Form10_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Later string conversions in this form (CDec, CType to Decimal) use the thread culture
        ' set just below, so "12,5" parses as 12.5. The grid formats also print numbers with a
        ' comma.
        Application.CurrentCulture = New CultureInfo("es-ES")
        ' definimos el formato de separador decimal que queremos usar
        Dim formatInfo As CultureInfo = New CultureInfo("es-ES")
        ' Sets the comma separators explicitly on the culture object instead of relying on the
        ' defaults the es-ES culture resolves to on the machine.
        formatInfo.NumberFormat.CurrencyDecimalSeparator = ","
        formatInfo.NumberFormat.NumberDecimalSeparator = ","
        ' lo establecemos como formato predeterminado para el Thread actual
        Thread.CurrentThread.CurrentCulture = formatInfo

        '-------------------------------------------------------------
        Dim DT_Saconf As DataTable
        ' Must run after the culture setup, because the Factor text is parsed with the thread
        ' culture. Only the first row is read. With no rows, TasaSaint keeps whatever value it
        ' already had.
        DT_Saconf = Conex.MostrarSaconf()
        If DT_Saconf.Rows.Count > 0 Then
            Documentos.TasaSaint = CDec(DT_Saconf.Rows(0).Item("Factor").ToString)
        End If
        '-------------------------------------------------------------------
        CargarComboTipoFac()
        CargarComboDepositos()
        ' Also clears CodFacL, so no batch code from an earlier use of the form stays in the
        ' shared variable.
        CargarComboFacLote()
        DT_CLIENTES = Maestros.MostrarClientes("", "")
        DT_CLIENTESFL = Maestro_FactLote.MostrarClieFactLote("", "", "")

    End Sub
    ''' <summary>
    ''' Builds the document-type list in memory. TipoFac (A, C, E, F) is the letter Button2
    ''' dispatches on. Modulo is passed to the permission query when a type is chosen. The
    ''' placeholder row has TipoFac "0" and an empty Modulo, which clears the deposit selection.
    ''' </summary>
    Public Sub CargarComboTipoFac()

        Dim DT_Docum As DataTable
        DT_Docum = New DataTable
        DT_Docum.Columns.Add("TipoFac")
        DT_Docum.Columns.Add("Descrip")
        DT_Docum.Columns.Add("Modulo")
        Dim DR_NewRow As DataRow
        DR_NewRow = DT_Docum.NewRow()
        ' "0" is the value Button2 rejects as "no type" and the value Limpiar resets the combo to.
        DR_NewRow("TipoFac") = "0"
        DR_NewRow("Descrip") = "Seleccione"
        DR_NewRow("Modulo") = ""
        DT_Docum.Rows.Add(DR_NewRow)
        '--------------------------------------------
        DR_NewRow = DT_Docum.NewRow()
        DR_NewRow("TipoFac") = "F"
        DR_NewRow("Descrip") = "PRESUPUESTO"
        DR_NewRow("Modulo") = "109"
        DT_Docum.Rows.Add(DR_NewRow)
        '--------------------------------------------
        DR_NewRow = DT_Docum.NewRow()
        DR_NewRow("TipoFac") = "E"
        DR_NewRow("Descrip") = "PEDIDO"
        DR_NewRow("Modulo") = "108"
        DT_Docum.Rows.Add(DR_NewRow)
        '--------------------------------------------
        DR_NewRow = DT_Docum.NewRow()
        DR_NewRow("TipoFac") = "C"
        DR_NewRow("Descrip") = "NOTA DE ENTREGA"
        DR_NewRow("Modulo") = "106"
        DT_Docum.Rows.Add(DR_NewRow)
        '--------------------------------------------
        DR_NewRow = DT_Docum.NewRow()
        DR_NewRow("TipoFac") = "A"
        DR_NewRow("Descrip") = "FACTURA"
        DR_NewRow("Modulo") = "101"
        DT_Docum.Rows.Add(DR_NewRow)
        '--------------------------------------------
        ComboBox2.DataSource = DT_Docum
        ComboBox2.ValueMember = "TipoFac"
        ComboBox2.DisplayMember = "Descrip"
        ' Selects the placeholder row through its display text once the binding is in place.
        ComboBox2.Text = "Seleccione"

    End Sub
    Public Sub CargarComboDepositos()

        ' Unbinding first makes the combo rebind to the freshly queried table.
        ComboBox1.DataSource = Nothing
        ComboBox1.DataSource = Maestros.MostrarDepositos("", "")
        ComboBox1.ValueMember = "CodUbic"
        ComboBox1.DisplayMember = "Descrip"
        ' Appends the placeholder to the bound table by position, so CodUbic and Descrip must be
        ' the first two columns. Its empty CodUbic is what Button2 rejects and what Limpiar
        ' selects. If the data source were not a DataTable, TryCast gives Nothing and this line
        ' throws.
        TryCast(ComboBox1.DataSource, DataTable).Rows.Add("", "Seleccione")
        ComboBox1.Text = "Seleccione"

    End Sub
    Public Sub CargarComboFacLote()

        CodFacL = ""
        ComboBox3.DataSource = Nothing
        ComboBox3.DataSource = Maestro_FactLote.MostrarFactLote("", "")
        ComboBox3.ValueMember = "CodFacL"
        ComboBox3.DisplayMember = "Descrip"
        ' The placeholder gets CodFacL 0 and goes last. Callers reset the combo to it with
        ' SelectedValue = "0". As with the deposits, CodFacL and Descrip must be the first two
        ' columns.
        TryCast(ComboBox3.DataSource, DataTable).Rows.Add(0, "Seleccione")
        ComboBox3.Text = "Seleccione"

    End Sub
    ''' <summary>
    ''' Configures the already bound DataItem columns for the current EsItemClie, so it must run
    ''' after DataSource is set. It relies on the returned table having every column named here,
    ''' otherwise the indexer gives Nothing and the call throws. Any EsItemClie other than 0 or 1
    ''' skips headers, visibility and widths, but the right alignment at the end still applies.
    ''' </summary>
    Public Sub CargarDataItems()

        If EsItemClie = 0 Then   'Item Recurrentes 

            DataItem.Columns("CodItem").HeaderText = "Item"
            DataItem.Columns("Descrip1").HeaderText = "Descripción"
            DataItem.Columns("Cantidad").HeaderText = "Cant"
            DataItem.Columns("PriceO").HeaderText = "Precio"
            DataItem.Columns("Descto").HeaderText = "Descuento"
            DataItem.Columns("MtoTax").HeaderText = "Impuesto"
            DataItem.Columns("TotalItem").HeaderText = "Total"

            ' "##,##0.00#" shows two or three decimals with grouping. Under the thread culture,
            ' 1234.5 prints as "1.234,50" and 0.125 as "0,125".
            DataItem.Columns("Cantidad").DefaultCellStyle.Format = "##,##0.00#"
            DataItem.Columns("PriceO").DefaultCellStyle.Format = "##,##0.00#"
            DataItem.Columns("Descto").DefaultCellStyle.Format = "##,##0.00"
            DataItem.Columns("MtoTax").DefaultCellStyle.Format = "##,##0.00"
            DataItem.Columns("TotalItem").DefaultCellStyle.Format = "##,##0.00"

            ' Every column not listed is hidden, such as NroLinea, NroUnico and
            ' Descrip2..Descrip10. They stay in the table and are still read and written by other
            ' handlers. Sorting is disabled so header clicks cannot reorder rows.
            For Each column As DataGridViewColumn In DataItem.Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case column.Name
                    Case "CodItem", "Descrip1", "Cantidad", "PriceO", "Descto", "MtoTax", "TotalItem"
                        column.Visible = True
                    Case Else
                        column.Visible = False
                End Select
            Next

            DataItem.Columns("CodItem").Width = 80
            DataItem.Columns("Descrip1").Width = 250
            DataItem.Columns("Cantidad").Width = 50
            DataItem.Columns("PriceO").Width = 80
            DataItem.Columns("Descto").Width = 80
            DataItem.Columns("MtoTax").Width = 60
            DataItem.Columns("TotalItem").Width = 100


        ElseIf EsItemClie = 1 Then  'Item Por Clientes 
            ' Per-client mode: the same layout plus a visible CodClie column, so each item row
            ' shows which client it belongs to.
            DataItem.Columns("CodClie").HeaderText = "Codigo Cliente"
            DataItem.Columns("CodItem").HeaderText = "Item"
            DataItem.Columns("Descrip1").HeaderText = "Descripción"
            DataItem.Columns("Cantidad").HeaderText = "Cant"
            DataItem.Columns("PriceO").HeaderText = "Precio"
            DataItem.Columns("Descto").HeaderText = "Descuento"
            DataItem.Columns("MtoTax").HeaderText = "Impuesto"
            DataItem.Columns("TotalItem").HeaderText = "Total"

            DataItem.Columns("Cantidad").DefaultCellStyle.Format = "##,##0.00#"
            DataItem.Columns("PriceO").DefaultCellStyle.Format = "##,##0.00#"
            DataItem.Columns("Descto").DefaultCellStyle.Format = "##,##0.00"
            DataItem.Columns("MtoTax").DefaultCellStyle.Format = "##,##0.00"
            DataItem.Columns("TotalItem").DefaultCellStyle.Format = "##,##0.00"

            For Each column As DataGridViewColumn In DataItem.Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case column.Name
                    Case "CodClie", "CodItem", "Descrip1", "Cantidad", "PriceO", "Descto", "MtoTax", "TotalItem"
                        column.Visible = True
                    Case Else
                        column.Visible = False
                End Select
            Next
            DataItem.Columns("CodClie").Width = 80
            DataItem.Columns("CodItem").Width = 80
            DataItem.Columns("Descrip1").Width = 250
            DataItem.Columns("Cantidad").Width = 50
            DataItem.Columns("PriceO").Width = 80
            DataItem.Columns("Descto").Width = 80
            DataItem.Columns("MtoTax").Width = 60
            DataItem.Columns("TotalItem").Width = 100

        End If
        '------------------------------------------------------------------------------------------
        DataItem.Columns("Cantidad").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("PriceO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("Descto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("MtoTax").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("TotalItem").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataItem.Columns("Cantidad").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("PriceO").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("Descto").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("MtoTax").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        DataItem.Columns("TotalItem").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub
    ''' <summary>
    ''' Overrides the grid's designer font with 7 points on every cell each time it is drawn. The
    ''' 7-point font is made once.
    ''' </summary>
    Private Sub DataItem_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataItem.CellFormatting
        If FuenteItems Is Nothing Then FuenteItems = New Font(e.CellStyle.Font.Name, 7, FontStyle.Regular)
        e.CellStyle.Font = FuenteItems
    End Sub
    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        Label3.Focus()
    End Sub
    ''' <summary>
    ''' Selecciona Tipo de Documento
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox2.SelectionChangeCommitted

        ' While binding is incomplete, SelectedValue can be the DataRowView itself, whose ToString
        ' is its type name. Such commits are ignored apart from the focus change.
        If ComboBox2.SelectedValue.ToString <> "System.Data.DataRowView" Then
            Dim Modulo As String = CType(ComboBox2.SelectedItem, DataRowView)("Modulo").ToString
            CodNivl = My.Settings.CodNivl

            If Modulo = "" Then
                ComboBox1.SelectedValue = ""
            Else
                Dim DT_Ubica As DataTable
                ' Asks for the permissions of the user level, the chosen module and "13". Each row
                ' of Tipo "Deposito" sets the deposit combo, so when several match, the last one
                ' in the table wins. With no matching rows, the current deposit is left unchanged.
                DT_Ubica = PermisoSaint.MostrarPermisosUsuaDocSaint(CodNivl, Modulo, "13")
                If DT_Ubica IsNot Nothing Then
                    If DT_Ubica.Rows.Count > 0 Then
                        For Each row1 As DataRow In DT_Ubica.Rows
                            If row1("Tipo").ToString = "Deposito" Then
                                ComboBox1.SelectedValue = row1("Parametro1").ToString
                            End If
                        Next
                    End If
                End If

            End If
        End If
        Button3.Focus()
    End Sub
    Private Sub ComboBox3_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox3.SelectionChangeCommitted
        ' Changing the batch unbinds the grid, so items loaded for the previous batch are never
        ' saved under the new one.
        Limpiar()
        Button3.Focus()
    End Sub
    Private Sub Form10_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Reopens Form5 whenever this form closes, whatever the reason.
        Form5.Show()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The guard compares the display text, so only the placeholder row is refused.
        If ComboBox3.Text <> "Seleccione" Then

            Dim LFactItem As DataRowView
            LFactItem = CType(ComboBox3.SelectedItem, DataRowView)
            CodFacL = LFactItem("CodFacL").ToString
            ' CInt over ToString throws on an empty or DBNull EsItemSClie, and that exception is
            ' not caught here.
            EsItemClie = CInt(LFactItem("EsItemSClie").ToString)
            ApliClie = LFactItem("TipoFac").ToString


            ' A batch whose TipoFac is "1" is always treated as recurring items, even if it is
            ' flagged per-client. Example: EsItemSClie 1 with TipoFac "1" gives EsItemClie 0, so
            ' the grid hides CodClie and CargarDTCLIE later uses the whole client list.
            If ApliClie = "1" Then EsItemClie = 0

            ' Order matters: bind the items, then configure their columns, then number the rows.
            DataItem.DataSource = MostrarProdServFacL(CodFacL, CStr(EsItemClie))
            CargarDataItems()
            AsignarNroLinea()
        End If

    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            If DataItem.DataSource Is Nothing Then
                MsgBox("Debe generar un lote de documentos antes de agregar un items!!!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' DTITEM is reset before each add, so an exception later in this block leaves it empty
            ' rather than holding the previous item.
            DTITEM = New DataTable
            If ComboBox3.Text <> "Seleccione" Then
                Dim ClieActi = DataItem.CurrentRow

                If ClieActi IsNot Nothing Then
                    ' Takes the client of the selected row even in recurring mode, where CodClie
                    ' is hidden. With an empty grid, per-client mode stops here and recurring mode
                    ' uses an empty client code.
                    CodClie = ClieActi.Cells("CodClie").FormattedValue
                Else
                    If EsItemClie = 1 Then
                        MsgBox("No hay clientes para poder asignar items!!!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        CodClie = ""
                    End If
                End If

                ' The values read from here on (CodItem, EsServ, EsUnid, Precio, Cantidad, Descto,
                ' MtoTax, CodTaxs, EsExento, UsaServ, CodMeca) are taken as they stand after the
                ' dialog closes. An empty CodItem means nothing is added.
                Form12.ShowDialog()
                Form12.Close()

                If CodItem <> "" Then
                    CodUbic = ComboBox1.SelectedValue.ToString
                    Dim Refere = ""
                    Dim UndItem = ""
                    Dim DEsComp = 0

                    Dim ExisItem As Decimal
                    Dim ExisUnd As Decimal
                    Dim CostItem As Decimal

                    ExisItem = 0
                    ExisUnd = 0
                    CostItem = 0

                    ' EsServ 0 reads a product, which carries stock, reference and packaging
                    ' fields. Anything else reads a service. Both branches read Rows(0), so an
                    ' unknown code throws IndexOutOfRange, which the Catch below reports.
                    If EsServ = 0 Then
                        DTITEM = Maestros.MostrarProductos(CodItem, "", "")
                        Refere = DTITEM.Rows(0).Item("Refere").ToString
                        ' EsUnid 0 takes the base unit, otherwise the package unit.
                        UndItem = If(EsUnid = 0, DTITEM.Rows(0).Item("Unidad").ToString, DTITEM.Rows(0).Item("UndEmpaq").ToString)
                        ExisItem = CType(DTITEM.Rows(0).Item("Existen").ToString, Decimal)
                        ExisUnd = CType(DTITEM.Rows(0).Item("ExUnidad").ToString, Decimal)
                        CostItem = CType(DTITEM.Rows(0).Item("CostPro").ToString, Decimal)
                        DEsComp = CType(DTITEM.Rows(0).Item("DEsComp").ToString, Integer)
                    Else
                        DTITEM = Maestros.MostrarServicios(CodItem, "", "")
                        UndItem = DTITEM.Rows(0).Item("Unidad").ToString
                        CostItem = CType(DTITEM.Rows(0).Item("Costo").ToString, Decimal)
                    End If
                    Dim Descrip1 = DTITEM.Rows(0).Item("Descrip").ToString
                    Dim Descrip2 = DTITEM.Rows(0).Item("Descrip2").ToString
                    Dim Descrip3 = DTITEM.Rows(0).Item("Descrip3").ToString
                    Dim PrecioI1 = CType(DTITEM.Rows(0).Item("PrecioI1").ToString, Decimal)
                    ' The per-unit tax ignores the discount, while the line tax and the total use
                    ' the discounted price. Example: Precio 100, Descto 10, Cantidad 2, MtoTax 16
                    ' gives MtoTaxs 16, TotaItem 180 and MtoTotx 28,8.
                    Dim MtoTaxs As Decimal = (Precio * MtoTax) / 100
                    Dim MtoTotx As Decimal = ((Precio - Descto) * Cantidad * MtoTax) / 100
                    Dim TotaItem As Decimal = ((Precio - Descto) * Cantidad)
                    ' Builds a number from the day of the month and the time. Example: day 5 at
                    ' 14:03:07 formats as "5140307", which becomes 5140307.
                    Dim NroItemA As Integer = CType(Format(Now, "dHHmmss"), Integer)
                    ' Values are matched to the table columns by position, so their order must
                    ' follow the column order of the table returned by MostrarProdServFacL. The
                    ' batch code goes last.
                    TryCast(DataItem.DataSource, DataTable).Rows.Add(CodClie, CodItem, Descrip1, Descrip2, Descrip3, "", "", "", "", "", "", "", CodMeca, "", Refere, Cantidad, UndItem, ExisItem, ExisUnd, PrecioI1, CostItem, Precio, MtoTaxs, Precio, Descto, MtoTotx, TotaItem, CodTaxs, EsServ, EsUnid, EsExento, UsaServ, DEsComp, 0, NroItemA, CodFacL)
                    ' The sort groups the new row with its client's rows and moves it, so the row
                    ' is found again by CodItem plus its NroUnico value and selected.
                    DataItem.Sort(DataItem.Columns("CodClie"), ListSortDirection.Descending)

                    PosicionarFilaDG_2("CodItem", "NroUnico", CodItem, CStr(NroItemA), DataItem)
                End If
            End If
        Catch ex As Exception
            ' On any failure the message is shown and the row is not added, unless the failure
            ' came after Rows.Add.
            MessageBox.Show(ex.Message, "Error al insertar items", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Numbers the grid rows 1..n in their current display order and writes the numbers back
    ''' through the cells into the bound table. Example: three rows get 1, 2 and 3.
    ''' </summary>
    Public Sub AsignarNroLinea()

        If DataItem.Rows.Count > 0 Then
            Dim NroLinea As Integer = 0
            For Each row1 As DataGridViewRow In DataItem.Rows
                NroLinea = NroLinea + 1
                row1.Cells("NroLinea").Value = NroLinea
            Next
        End If
    End Sub
    Private Sub BtnDetalle_Click(sender As Object, e As EventArgs) Handles BtnDetalle.Click

        ' Copies the ten description lines of the selected row into the shared Descrip variables
        ' and opens Form11 with BotonPres set to "Detalle". Whatever those variables hold after
        ' the dialog closes is written back into the same row.
        Dim ClieActi = DataItem.CurrentRow
        If ClieActi IsNot Nothing Then
            '---------------------------------------------------------------------------
            BotonPres = "Detalle"
            Descrip1 = ClieActi.Cells("Descrip1").FormattedValue
            Descrip2 = ClieActi.Cells("Descrip2").FormattedValue
            Descrip3 = ClieActi.Cells("Descrip3").FormattedValue
            Descrip4 = ClieActi.Cells("Descrip4").FormattedValue
            Descrip5 = ClieActi.Cells("Descrip5").FormattedValue
            Descrip6 = ClieActi.Cells("Descrip6").FormattedValue
            Descrip7 = ClieActi.Cells("Descrip7").FormattedValue
            Descrip8 = ClieActi.Cells("Descrip8").FormattedValue
            Descrip9 = ClieActi.Cells("Descrip9").FormattedValue
            Descrip10 = ClieActi.Cells("Descrip10").FormattedValue
            Form11.ShowDialog()
            Form11.Close()
            If ClieActi IsNot Nothing Then
                ClieActi.Cells("Descrip1").Value = Descrip1
                ClieActi.Cells("Descrip2").Value = Descrip2
                ClieActi.Cells("Descrip3").Value = Descrip3
                ClieActi.Cells("Descrip4").Value = Descrip4
                ClieActi.Cells("Descrip5").Value = Descrip5
                ClieActi.Cells("Descrip6").Value = Descrip6
                ClieActi.Cells("Descrip7").Value = Descrip7
                ClieActi.Cells("Descrip8").Value = Descrip8
                ClieActi.Cells("Descrip9").Value = Descrip9
                ClieActi.Cells("Descrip10").Value = Descrip10
            End If

        End If
    End Sub


    ''' <summary>
    ''' The checks run in order and stop at the first failure, with focus moved to the control to
    ''' correct. A non-empty grid implies a real batch is selected, because only Button3 binds the
    ''' grid, it refuses the placeholder, and every batch change or reset unbinds it.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '---------------------------------------------------------
        If DataItem.Rows.Count = 0 Then
            MsgBox("Debe Generar un lote de documentos valido!!!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' An empty value is the placeholder row added in CargarComboDepositos.
        If ComboBox1.SelectedValue.ToString = "" Then
            MsgBox("Debe indicar un deposito valido!!!", MsgBoxStyle.Exclamation)
            ComboBox1.Focus()
            Exit Sub
        End If
        If ComboBox2.SelectedValue.ToString = "" OrElse ComboBox2.SelectedValue.ToString = "0" Then
            MsgBox("Debe indicar un tipo de documento valido!!!", MsgBoxStyle.Exclamation)
            ComboBox2.Focus()
            Exit Sub
        End If
        If DataItem.Rows.Count = 0 Then
            MsgBox("no existe un item valido!!!", MsgBoxStyle.Exclamation)
            Button3.Focus()
            Exit Sub
        End If


        '--------------------------------------------------------------------------------------------
        Dim LFactItem As DataRowView
        LFactItem = CType(ComboBox3.SelectedItem, DataRowView)
        ' The batch header is copied into shared variables before Form13 opens.
        CodFacL = LFactItem("CodFacL").ToString
        EsItemClie = CInt(LFactItem("EsItemSClie").ToString)
        DiasCred = LFactItem("DiasCred").ToString
        CodOper = LFactItem("CodOper").ToString
        DesOper = LFactItem("DesOper").ToString
        ApliClie = LFactItem("TipoFac").ToString
        CodVend = LFactItem("CodVend").ToString
        DesVend = LFactItem("DesVend").ToString
        '---------------------------------------------------------
        CodUbic = ComboBox1.SelectedValue.ToString
        TipoFac = ComboBox2.SelectedValue.ToString
        '----------------------------------------------------
        Form13.ShowDialog()
        Form13.Close()
        '-----------------------------------------------------

        If BotonPres = "Aceptar" Then
            '------------------------------------------------------------------------------
            CargarDTCLIE()
            '--------------------------------------------------------------------------------
            '   TOTALIZAR DOCUMENTO 
            '------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------
            Dim Resultado = -1
            If TipoFac = "A" Then
                ' Each routine receives the client table, the grid, the type letter, and the
                ' panel, progress bar, labels and buttons it reports through.
                Resultado = GuardarSAFACT_FAC(DT_CLIE, DataItem, "A", Panel3, Me.ProgressBar1, Me.Texto1, Me.Texto2, Me.Texto3, Me.BtnAcep1, Me.BtnAcep2)
            ElseIf TipoFac = "C" Then
                Resultado = GuardarSAFACT_NTE(DT_CLIE, DataItem, "C", Panel3, Me.ProgressBar1, Me.Texto1, Me.Texto2, Me.Texto3, Me.BtnAcep1, Me.BtnAcep2) 'Nota de Entrega
            ElseIf TipoFac = "E" Then
                Resultado = GuardarSAFACT_PED(DT_CLIE, DataItem, "E", Panel3, Me.ProgressBar1, Me.Texto1, Me.Texto2, Me.Texto3, Me.BtnAcep1, Me.BtnAcep2)
            ElseIf TipoFac = "F" Then
                Resultado = GuardarSAFACT_PRE(DT_CLIE, DataItem, "F", Panel3, Me.ProgressBar1, Me.Texto1, Me.Texto2, Me.Texto3, Me.BtnAcep1, Me.BtnAcep2)
            End If

            ' Only a result of 0 resets the form. Any other result keeps the grid so the batch can
            ' be sent again.
            If Resultado = 0 Then
                Panel3.Visible = False
                Limpiar()
                ComboBox3.SelectedValue = "0"
            End If

            '-------------------------------------------------------------------------------------------
        End If
    End Sub
    ''' <summary>
    ''' Builds two candidate client tables with the column names of DT_CLIENTES and then chooses one
    ''' for DT_CLIE. DT_CLIE_AUX holds the distinct clients of the grid rows in order of first
    ''' appearance. DT_C holds the clients assigned to the batch.
    ''' </summary>
    Public Sub CargarDTCLIE()

        Dim DT_CLIE_AUX As New DataTable
        Dim DT_C As New DataTable


        ' Columns are added by name only, and ImportRow later copies values into them by matching
        ' column names.
        For Each column As DataColumn In DT_CLIENTES.Columns
            DT_CLIE_AUX.Columns.Add(column.ColumnName)
            DT_C.Columns.Add(column.ColumnName)
        Next

        '-----------------------------------------------------------------------------------------
        '   Cargamos solo los clientes con Item Propios - Caso en el que el clientes ya es igual mal podria afectar
        '-----------------------------------------------------------------------------------------

        Dim codclie1 = "", codclie2 = ""

        ' For each grid row, scans DT_CLIE_AUX for its client. After the scan, codclie2 holds the
        ' match or the last code checked, so inequality means "not yet added". Example: grid
        ' clients C1, C2, C1 give DT_CLIE_AUX rows C1, C2.
        For Each row2 As DataGridViewRow In DataItem.Rows
            codclie1 = CType(row2.Cells("CodClie").FormattedValue, String)
            For Each row3 As DataRow In DT_CLIE_AUX.Rows
                codclie2 = row3("CodClie").ToString
                If codclie1 = codclie2 Then Exit For
            Next
            If codclie1 <> codclie2 Then
                For Each drR As DataRow In DT_CLIENTES.Select("CodClie='" & codclie1 & "'")
                    DT_CLIE_AUX.ImportRow(drR)
                Next
            End If

        Next
        '-----------------------------------------------------------------------------------------
        '   Cargamos solo los clientes de clientes masivos - Caso en el que el clientes ya es igual mal podria afectar
        '-----------------------------------------------------------------------------------------
        Dim dvOper As DataView = New DataView(DT_CLIENTESFL)
        ' Keeps only the assignments of the current batch. Each assignment row imports its client,
        ' so a client listed twice for the batch appears twice in DT_C.
        dvOper.RowFilter = "CodFacL='" + CodFacL + "'"
        Dim Dtbl As DataTable
        Dtbl = dvOper.ToTable
        For Each row3 As DataRow In Dtbl.Rows
            codclie1 = row3("CodClie").ToString
            For Each drR As DataRow In DT_CLIENTES.Select("CodClie='" & codclie1 & "'")
                DT_C.ImportRow(drR)
            Next
        Next
        '-------------------------------------------------------------------------
        '  Asignando los campos para su envio
        '-------------------------------------------------------------------------
        DT_CLIE = New DataTable
        ' Example: TipoFac "1" sends the whole client list. Otherwise EsItemClie 1 sends only the
        ' clients that own grid rows, and EsItemClie 0 sends the clients assigned to the batch.
        If ApliClie = "1" Then
            DT_CLIE = Maestros.MostrarClientes("", "")
        Else
            If EsItemClie = 1 Then
                DT_CLIE = DT_CLIE_AUX
            Else
                DT_CLIE = DT_C
            End If

        End If


    End Sub
    ''' <summary>
    ''' Closes the result panel and keeps the grid for another attempt.
    ''' </summary>
    Private Sub BtnAcep2_Click(sender As Object, e As EventArgs) Handles BtnAcep2.Click
        Panel3.Visible = False
    End Sub
    ''' <summary>
    ''' Closes the result panel and starts over with no batch selected.
    ''' </summary>
    Private Sub BtnAcep1_Click(sender As Object, e As EventArgs) Handles BtnAcep1.Click
        Panel3.Visible = False
        Limpiar()
        ComboBox3.SelectedValue = "0"
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Limpiar()
        ' Setting SelectedValue in code does not raise SelectionChangeCommitted, so Limpiar is
        ' called explicitly before selecting the placeholder batch.
        ComboBox3.SelectedValue = "0"
    End Sub
    ''' <summary>
    ''' Removes the selected row only when the first row has an item code. AcceptChanges on the
    ''' bound table then drops the deleted row from the table instead of leaving it marked Deleted.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If DataItem.RowCount > 0 Then
            If DataItem.Rows(0).Cells("CodItem").FormattedValue.ToString <> "" Then
                DataItem.Rows.Remove(DataItem.CurrentRow)
                DataItem.DataSource.AcceptChanges()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unbinding the grid makes the Button5 and Button2 guards refuse to continue until a batch is
    ''' loaded again. Combos return to their placeholder values and the shared description and
    ''' comment text is emptied. ComboBox3 and CodFacL are left to the callers.
    ''' </summary>
    Public Sub Limpiar()
        DataItem.DataSource = Nothing
        ComboBox1.SelectedValue = ""
        ComboBox2.SelectedValue = "0"
        Descrip1 = ""
        Descrip2 = ""
        Descrip3 = ""
        Descrip4 = ""
        Descrip5 = ""
        Descrip6 = ""
        Descrip7 = ""
        Descrip8 = ""
        Descrip9 = ""
        Descrip10 = ""
        Coment1 = ""
        Coment2 = ""
        Coment3 = ""
        Coment4 = ""
        Coment5 = ""
        Coment6 = ""
        Coment7 = ""
        Coment8 = ""
        Coment9 = ""
        Coment10 = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If DataItem.Rows.Count > 0 Then
            '-------------------------------------------------------------------------------------
            '-------------------------------------------------------------------------------------
            Dim NewDet1 As String
            Dim NewDet2 As String
            Dim NewDet3 As String
            Dim NewDet4 As String
            Dim NewDet5 As String
            Dim NewDet6 As String
            Dim NewDet7 As String
            Dim NewDet8 As String
            Dim NewDet9 As String

            BotonPres = "Detalle"
            Descrip1 = "Carga general detalles de items"
            Descrip2 = ""
            Descrip3 = ""
            Descrip4 = ""
            Descrip5 = ""
            Descrip6 = ""
            Descrip7 = ""
            Descrip8 = ""
            Descrip9 = ""
            Descrip10 = ""
            Form11.ShowDialog()
            Form11.Close()

            ' Read after Form11 closes. An empty current row makes this line throw.
            Dim CodItemA = CStr(DataItem.CurrentRow.Cells("CodItem").FormattedValue)

            ' BotonPres carries the question text into Form9 and is then read back as its answer.
            BotonPres = "Desea Cambiar todos los items o todos con el codigo seleccionado '" & CodItemA & "' ?..."
            Form9.ShowDialog()
            Form9.Close()
            If BotonPres = "Todo" Then
                For Each row1 As DataGridViewRow In DataItem.Rows

                    Dim DT As New DataTable
                    DT.Columns.Add("Descrip")
                    '--------------------------------------------------------------------
                    NewDet1 = CStr(row1.Cells("Descrip2").FormattedValue)
                    NewDet2 = CStr(row1.Cells("Descrip3").FormattedValue)
                    NewDet3 = CStr(row1.Cells("Descrip4").FormattedValue)
                    NewDet4 = CStr(row1.Cells("Descrip5").FormattedValue)
                    NewDet5 = CStr(row1.Cells("Descrip6").FormattedValue)
                    NewDet6 = CStr(row1.Cells("Descrip7").FormattedValue)
                    NewDet7 = CStr(row1.Cells("Descrip8").FormattedValue)
                    NewDet8 = CStr(row1.Cells("Descrip9").FormattedValue)
                    NewDet9 = CStr(row1.Cells("Descrip10").FormattedValue)
                    '--------------------------------------------------------------------
                    If NewDet1 <> "" Then DT.Rows.Add(NewDet1)
                    If NewDet2 <> "" Then  DT.Rows.Add(NewDet2)
                    If NewDet3 <> "" Then  DT.Rows.Add(NewDet3)
                    If NewDet4 <> "" Then  DT.Rows.Add(NewDet4)
                    If NewDet5 <> "" Then  DT.Rows.Add(NewDet5)
                    If NewDet6 <> "" Then  DT.Rows.Add(NewDet6)
                    If NewDet7 <> "" Then  DT.Rows.Add(NewDet7)
                    If NewDet8 <> "" Then  DT.Rows.Add(NewDet8)
                    If NewDet9 <> "" Then  DT.Rows.Add(NewDet9)
                    If Descrip2 <> "" Then   DT.Rows.Add(Descrip2)
                    If Descrip3 <> "" Then   DT.Rows.Add(Descrip3)
                    If Descrip4 <> "" Then   DT.Rows.Add(Descrip4)
                    If Descrip5 <> "" Then   DT.Rows.Add(Descrip5)
                    If Descrip6 <> "" Then  DT.Rows.Add(Descrip6)
                    If Descrip7 <> "" Then  DT.Rows.Add(Descrip7)
                    If Descrip8 <> "" Then  DT.Rows.Add(Descrip8)
                    If Descrip9 <> "" Then   DT.Rows.Add(Descrip9)
                    If Descrip10 <> "" Then  DT.Rows.Add(Descrip10)

                    ' The first nine list entries overwrite Descrip2..Descrip10. Slots past the
                    ' list keep their old values, and extra entries are dropped. Example: existing
                    ' "A", "B" plus new "C" gives Descrip2 "A", Descrip3 "B", Descrip4 "C". With
                    ' eight existing lines and three new ones, only the first new line fits.
                    If DT.Rows.Count > 0 Then
                        row1.Cells("Descrip2").Value = DT(0).Item("Descrip").ToString
                    End If

                    If DT.Rows.Count > 1 Then row1.Cells("Descrip3").Value = DT(1).Item("Descrip").ToString
                    If DT.Rows.Count > 2 Then row1.Cells("Descrip4").Value = DT(2).Item("Descrip").ToString
                    If DT.Rows.Count > 3 Then row1.Cells("Descrip5").Value = DT(3).Item("Descrip").ToString
                    If DT.Rows.Count > 4 Then row1.Cells("Descrip6").Value = DT(4).Item("Descrip").ToString
                    If DT.Rows.Count > 5 Then row1.Cells("Descrip7").Value = DT(5).Item("Descrip").ToString
                    If DT.Rows.Count > 6 Then row1.Cells("Descrip8").Value = DT(6).Item("Descrip").ToString
                    If DT.Rows.Count > 7 Then row1.Cells("Descrip9").Value = DT(7).Item("Descrip").ToString
                    If DT.Rows.Count > 8 Then row1.Cells("Descrip10").Value = DT(8).Item("Descrip").ToString

                Next

            ElseIf BotonPres = "Seleccion" Then

                For Each row1 As DataGridViewRow In DataItem.Rows
                    ' Same merge as above, applied only to rows whose item code equals the code of
                    ' the row selected when the button was pressed.
                    If CodItemA = row1.Cells("CodItem").FormattedValue Then

                        Dim DT As New DataTable
                        DT.Columns.Add("Descrip")
                        '--------------------------------------------------------------------
                        NewDet1 = CStr(row1.Cells("Descrip2").FormattedValue)
                        NewDet2 = CStr(row1.Cells("Descrip3").FormattedValue)
                        NewDet3 = CStr(row1.Cells("Descrip4").FormattedValue)
                        NewDet4 = CStr(row1.Cells("Descrip5").FormattedValue)
                        NewDet5 = CStr(row1.Cells("Descrip6").FormattedValue)
                        NewDet6 = CStr(row1.Cells("Descrip7").FormattedValue)
                        NewDet7 = CStr(row1.Cells("Descrip8").FormattedValue)
                        NewDet8 = CStr(row1.Cells("Descrip9").FormattedValue)
                        NewDet9 = CStr(row1.Cells("Descrip10").FormattedValue)
                        '--------------------------------------------------------------------
                        If NewDet1 <> "" Then DT.Rows.Add(NewDet1)
                        If NewDet2 <> "" Then  DT.Rows.Add(NewDet2)
                        If NewDet3 <> "" Then  DT.Rows.Add(NewDet3)
                        If NewDet4 <> "" Then  DT.Rows.Add(NewDet4)
                        If NewDet5 <> "" Then  DT.Rows.Add(NewDet5)
                        If NewDet6 <> "" Then  DT.Rows.Add(NewDet6)
                        If NewDet7 <> "" Then  DT.Rows.Add(NewDet7)
                        If NewDet8 <> "" Then  DT.Rows.Add(NewDet8)
                        If NewDet9 <> "" Then  DT.Rows.Add(NewDet9)
                        If Descrip2 <> "" Then   DT.Rows.Add(Descrip2)
                        If Descrip3 <> "" Then   DT.Rows.Add(Descrip3)
                        If Descrip4 <> "" Then   DT.Rows.Add(Descrip4)
                        If Descrip5 <> "" Then   DT.Rows.Add(Descrip5)
                        If Descrip6 <> "" Then  DT.Rows.Add(Descrip6)
                        If Descrip7 <> "" Then  DT.Rows.Add(Descrip7)
                        If Descrip8 <> "" Then  DT.Rows.Add(Descrip8)
                        If Descrip9 <> "" Then   DT.Rows.Add(Descrip9)
                        If Descrip10 <> "" Then  DT.Rows.Add(Descrip10)

                        If DT.Rows.Count > 0 Then
                            row1.Cells("Descrip2").Value = DT(0).Item("Descrip").ToString
                        End If

                        If DT.Rows.Count > 1 Then row1.Cells("Descrip3").Value = DT(1).Item("Descrip").ToString
                        If DT.Rows.Count > 2 Then row1.Cells("Descrip4").Value = DT(2).Item("Descrip").ToString
                        If DT.Rows.Count > 3 Then row1.Cells("Descrip5").Value = DT(3).Item("Descrip").ToString
                        If DT.Rows.Count > 4 Then row1.Cells("Descrip6").Value = DT(4).Item("Descrip").ToString
                        If DT.Rows.Count > 5 Then row1.Cells("Descrip7").Value = DT(5).Item("Descrip").ToString
                        If DT.Rows.Count > 6 Then row1.Cells("Descrip8").Value = DT(6).Item("Descrip").ToString
                        If DT.Rows.Count > 7 Then row1.Cells("Descrip9").Value = DT(7).Item("Descrip").ToString
                        If DT.Rows.Count > 8 Then row1.Cells("Descrip10").Value = DT(8).Item("Descrip").ToString

                    End If
                Next
            End If
        End If
    End Sub
End Class
