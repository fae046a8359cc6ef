Imports System.Data.SqlClient
''' <summary>
''' The batch saves of the other sale documents that Form10's Button2 calls: delivery notes (C),
''' orders (E) and quotes (F). They work as GuardarSAFACT_FAC does: one document per client of
''' DT_CLI with its items, numbered through SP_DMX_PROXCORREL with the counter that
''' Correlativos.FieldName gives for the type. Only the invoice opens a receivable (SAACXC) and
''' adds to the sales statistics (SAEPRD, SAESRV, SAEVEN).
''' </summary>
Module TipoDoc_Ventas
    ''' <summary>
    ''' Delivery note: takes the products' stock out as the invoice does and records the item taxes
    ''' (SATAXITF). Returns 0 when done, 1000 on error.
    ''' </summary>
    Function GuardarSAFACT_NTE(ByRef DT_CLI As DataTable, ByVal DTGV_I As DataGridView, ByVal TipoFac_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Integer
        ' The wrapper adds nothing of its own: what the items move depends only on the TipoFac_F
        ' that the caller passes, so stock comes out only when that value is "C". DT_CLI goes on
        ' by reference unchanged.
        Return GuardarSAFACT_Ventas(DT_CLI, DTGV_I, TipoFac_F, Panel, ProgresBar, Label1, Label2, Label3, Boton1, Boton2)
    End Function
    ''' <summary>
    ''' Order: commits the products' stock (SAPROD.Compro, SAEXIS.CantCom / UnidCom) that
    ''' SAFACT.Borrar_Ped_Pre takes back. Returns 0 when done, 1000 on error.
    ''' </summary>
    Function GuardarSAFACT_PED(ByRef DT_CLI As DataTable, ByVal DTGV_I As DataGridView, ByVal TipoFac_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Integer
        ' The order's stock commitment comes from the "E" branch of GuardarSAFACT_Ventas and only
        ' when the caller passes "E".
        Return GuardarSAFACT_Ventas(DT_CLI, DTGV_I, TipoFac_F, Panel, ProgresBar, Label1, Label2, Label3, Boton1, Boton2)
    End Function
    ''' <summary>
    ''' Quote: writes only SAFACT and SAITEMFAC. Returns 0 when done, 1000 on error.
    ''' </summary>
    Function GuardarSAFACT_PRE(ByRef DT_CLI As DataTable, ByVal DTGV_I As DataGridView, ByVal TipoFac_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Integer
        ' With "F" none of the stock or tax branches apply, so each item writes only its SAITEMFAC
        ' row.
        Return GuardarSAFACT_Ventas(DT_CLI, DTGV_I, TipoFac_F, Panel, ProgresBar, Label1, Label2, Label3, Boton1, Boton2)
    End Function
    ''' <summary>
    ''' The body of the three saves; TipoFac_F ("C", "E" or "F") picks the counter, what the items
    ''' move and the name in the error text. Every document goes in its own serializable
    ''' transaction, and a failed one leaves its line in the message shown at the end.
    ''' </summary>
    Private Function GuardarSAFACT_Ventas(ByRef DT_CLI As DataTable, ByVal DTGV_I As DataGridView, ByVal TipoFac_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Integer
        ' The lot number is taken once, before the Try, so every document of this call shares it
        ' in SAFACT and SAITEMFAC. An error here reaches the caller instead of the Catch below,
        ' and the Finally does not run.
        Documentos.NumeroDL = AUMENTARSACORRELSIS("PrxDocLote")
        ' Not reset for each client; it changes only when the batch's reader returns a row, and it
        ' decides which message or mail follows each document.
        Dim ERR_NUM As Integer = 0
        ' Collects one line per document that did not save; it is shown once, after the last
        ' client.
        Dim ERR_DESC As String = ""
        ' Item count of the current document, used as the divisor of the item percentage.
        Dim Porc_Item As Integer
        Dim Porc_DataTable As Integer
        ' Integer percentage shown in the labels; a Double quotient assigned here is rounded to
        ' the nearest whole number.
        Dim Lineas_DT_Contdas As Integer
        Dim NombreDoc As String = ""
        ' NombreDoc is used only in the duplicate-number message; a type other than C, E or F
        ' leaves it "".
        Select Case TipoFac_F
            Case "C" : NombreDoc = "una nota de entrega"
            Case "E" : NombreDoc = "un pedido"
            Case "F" : NombreDoc = "un presupuesto"
        End Select
        Try
            ' Prepares the shared cnn; each document's command takes it just before it runs, and
            ' the Finally closes it on both the success and the error path.
            Call Conexion()
            Porc_DataTable = DT_CLI.Rows.Count
            Lineas_DT_Contdas = 0
            ' The bar runs from 0 to the client count; its value is set to Y + 1 before a document
            ' is saved, so it shows the document in progress.
            ProgresBar.Maximum = Porc_DataTable
            ProgresBar.Minimum = 0
            Dim SQL_HeadTabTemp As String = ""
            Dim SQL_InsertTemp As String = ""
            Dim SQL_INVENTARIO As String = ""
            ' Both buttons stay hidden while the batch runs. On success only Boton1 comes back;
            ' after an error only Boton2 does.
            Boton1.Visible = False
            Boton2.Visible = False
            Panel.Visible = True
            ' The whole loop runs on the UI thread without returning to the message loop, so each
            ' Refresh forces the repaint that would otherwise wait until the end.
            Panel.Refresh()
            ProgresBar.Refresh()
            ' Each client row becomes one SQL batch with its own transaction. A document that
            ' fails rolls back alone, and the documents before it stay committed.
            For Y As Integer = 0 To DT_CLI.Rows.Count - 1
                Dim FIL_DT_CLI As DataRow = DT_CLI.Rows(Y)
                Label1.Text = FIL_DT_CLI.Item("Descrip").ToString
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                Label3.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Y + 1
                Dim CodClie As String = FIL_DT_CLI.Item("CodClie").ToString
                Dim Descrip As String = FIL_DT_CLI.Item("Descrip").ToString
                Dim Email As String = FIL_DT_CLI.Item("Email").ToString
                ' TipoCli picks the counter through FieldName, and Email is the address the saved
                ' document is mailed to.
                Dim TipoCli As String = FIL_DT_CLI.Item("TipoCli").ToString
                ' The values go in as parameters: the document's by name, each item's with its
                ' index as suffix (@CodItem_0, @CodItem_1...), as GuardarItemsFactLote does.
                Dim Comandos2 As New SqlCommand()
                With Comandos2.Parameters
                    ' Appending "" turns a Nothing from FieldName into an empty parameter value
                    ' instead of a null one.
                    .AddWithValue("@FieldName", Correlativos.FieldName(TipoCli, TipoFac_F) & "")
                    .AddWithValue("@TipoFac", TipoFac_F)
                    .AddWithValue("@CodClie", CodClie)
                    .AddWithValue("@Descrip", Descrip)
                    .AddWithValue("@Direc1", FIL_DT_CLI.Item("Direc1").ToString)
                    .AddWithValue("@Direc2", FIL_DT_CLI.Item("Direc2").ToString)
                    .AddWithValue("@Telef", FIL_DT_CLI.Item("Telef").ToString)
                    .AddWithValue("@ID3", FIL_DT_CLI.Item("ID3").ToString)
                    ' The SQL uses this rate as @FACTOR with 0 replaced by 1, so MontoMEx never
                    ' divides by zero: a rate of 0 gives factor 1 and MontoMEx equals MtoTotal.
                    .AddWithValue("@TasaSaint", Documentos.TasaSaint)
                    .AddWithValue("@NumeroDL", Documentos.NumeroDL & "")
                    .AddWithValue("@CodFacL", Documentos.CodFacL & "")
                    .AddWithValue("@FechaE", Documentos.FechaE & "")
                    .AddWithValue("@FechaV", Documentos.FechaV & "")
                    .AddWithValue("@CodUsua", My.Settings.CodUsua & "")
                    .AddWithValue("@CodEsta", Conex.Estacion & "")
                    .AddWithValue("@CodOper", Documentos.CodOper & "")
                    .AddWithValue("@CodVend", Documentos.CodVend & "")
                    .AddWithValue("@CodUbic", Documentos.CodUbic & "")
                End With
                Dim Notas() As String = {Documentos.Coment1, Documentos.Coment2, Documentos.Coment3, Documentos.Coment4, Documentos.Coment5,
                                         Documentos.Coment6, Documentos.Coment7, Documentos.Coment8, Documentos.Coment9, Documentos.Coment10}
                ' K runs from 1 to 10 while the array is zero-based, so @Notas1 takes Coment1 and
                ' @Notas10 takes Coment10.
                For K As Integer = 1 To 10
                    Comandos2.Parameters.AddWithValue("@Notas" & K, Notas(K - 1) & "")
                Next
                Dim DTDTI As New DataTable
                ' This chooses the items of the document. With ApliClie "1", or when EsItemClie is
                ' not 1, every client gets all grid rows. Otherwise a client gets only its own
                ' rows, and CadSQL doubles quotes so a code with an apostrophe still filters. A
                ' client with no matching rows still gets a header with zero totals.
                If Documentos.ApliClie = "1" Then
                    DTDTI = DTGV_I.DataSource
                Else
                    If Documentos.EsItemClie = 1 Then
                        Dim dvDTGV_I As New DataView(DTGV_I.DataSource)
                        dvDTGV_I.RowFilter = "CodClie='" & CadSQL(CodClie) & "'"
                        DTDTI = dvDTGV_I.ToTable
                    Else
                        DTDTI = DTGV_I.DataSource
                    End If
                End If
                ' With no items the loop below does not run, so the percentage never divides by
                ' this zero.
                Porc_Item = DTDTI.Rows.Count
                For I As Integer = 0 To DTDTI.Rows.Count - 1
                    Dim FILITEM As DataRow = DTDTI.Rows(I)
                    ' The suffix keeps each item's parameters apart in the one command: item 0
                    ' uses @CodItem_0 and @Descrip3_0, and item 1 uses @CodItem_1. NroLinea is the
                    ' 1-based line number, written straight into the SQL text.
                    Dim p As String = "_" & I
                    Dim NroLinea As String = I + 1
                    ' EsServ and EsExento are kept as text because the branches below compare them
                    ' with "0".
                    Dim EsServ As String = FILITEM.Item("EsServ").ToString
                    Dim EsExento As String = FILITEM.Item("EsExento").ToString
                    With Comandos2.Parameters
                        .AddWithValue("@CodItem" & p, FILITEM.Item("CodItem").ToString)
                        .AddWithValue("@CodMeca" & p, FILITEM.Item("CodMeca").ToString)
                        For K As Integer = 1 To 10
                            .AddWithValue("@Descrip" & K & p, FILITEM.Item("Descrip" & K).ToString)
                        Next
                        .AddWithValue("@Refere" & p, FILITEM.Item("Refere").ToString)
                        ' CDec throws on an empty or non-numeric cell. The Catch then stops the
                        ' whole batch, while documents already committed stay saved.
                        .AddWithValue("@Cantidad" & p, CDec(FILITEM.Item("Cantidad")))
                        .AddWithValue("@TotalItem" & p, CDec(FILITEM.Item("TotalItem")))
                        .AddWithValue("@Costo" & p, CDec(FILITEM.Item("Costo")))
                        .AddWithValue("@Precio" & p, CDec(FILITEM.Item("Precio")))
                        .AddWithValue("@MtoTax" & p, CDec(FILITEM.Item("MtoTax")))
                        .AddWithValue("@MtoTaxO" & p, CDec(FILITEM.Item("MtoTaxO")))
                        .AddWithValue("@PriceO" & p, CDec(FILITEM.Item("PriceO")))
                        .AddWithValue("@Descto" & p, CDec(FILITEM.Item("Descto")))
                        .AddWithValue("@EsServ" & p, FILITEM.Item("EsServ"))
                        .AddWithValue("@EsUnid" & p, FILITEM.Item("EsUnid"))
                        .AddWithValue("@EsExento" & p, FILITEM.Item("EsExento"))
                        .AddWithValue("@DEsComp" & p, FILITEM.Item("DEsComp"))
                    End With
                    ' ExistAnt / ExistAntU keep the stock before the document, read only where it
                    ' moves the stock (a delivery note's products).
                    SQL_INVENTARIO = "
        SET @EXISTANT=0;
        SET @EXISTANTUND=0;"
                    ' A delivery note's product reads the stock first and then calls the stock
                    ' procedure with the quantity negated: Cantidad 5 gives @CANT -5.
                    If TipoFac_F = "C" And EsServ = "0" Then
                        SQL_INVENTARIO = SQL_INVENTARIO & "
            SELECT @EXISTANT=EXISTEN, @EXISTANTUND=EXUNIDAD FROM SAEXIS WITH (NOLOCK) WHERE CodSucu=@CODSUCU AND CODPROD=@CodItem" & p & " AND CODUBIC=@CodUbic;
            SET @CANT=-@Cantidad" & p & ";
        EXEC SP_ALMEDOR_ACT_EXISTENCIAS @CODSUCU,@CodItem" & p & ",@CodUbic,@CANT,@EsUnid" & p & ",@FECHACORTA;
        SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                    ElseIf TipoFac_F = "E" And EsServ = "0" Then
                        ' The reverse of SAFACT.Borrar_Ped_Pre, which releases Cantidad*CantMayor;
                        ' CantMayor is written as 1 below, so the quantity is Cantidad.
                        SQL_INVENTARIO = SQL_INVENTARIO & "
            UPDATE SAPROD WITH (ROWLOCK) SET Compro=Compro+@Cantidad" & p & " WHERE (CodProd=@CodItem" & p & ") AND (@EsUnid" & p & "=0);
            SET @NUMERRORS=@NUMERRORS+@@ERROR;
            UPDATE SAEXIS WITH (ROWLOCK) SET CantCom=CantCom+(CASE WHEN @EsUnid" & p & "=0 THEN 1 ELSE 0 END)*@Cantidad" & p & ",
                   UnidCom=UnidCom+(CASE WHEN @EsUnid" & p & "=1 THEN 1 ELSE 0 END)*@Cantidad" & p & "
            WHERE (CodSucu=@CODSUCU) AND (CodProd=@CodItem" & p & ") AND (CodUbic=@CodUbic);
            SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                    End If
                    ' Only a delivery note's non-exempt item writes SATAXITF, so @CodTaxs is added
                    ' only here. TGravable takes the item total, MtoTax the rate from SATAXES (0
                    ' for an unknown code), and Monto the item's tax amount.
                    If TipoFac_F = "C" And EsExento = "0" Then
                        Comandos2.Parameters.AddWithValue("@CodTaxs" & p, FILITEM.Item("CodTaxs").ToString)
                        SQL_INVENTARIO = SQL_INVENTARIO & "
            SET @MTOTAX=ISNULL((SELECT TOP 1 MtoTax FROM SATAXES WITH (NOLOCK) WHERE CodTaxs=@CodTaxs" & p & "),0);
                INSERT INTO SATAXITF (CodSucu,TipoFac,NumeroD,CodTaxs,CodItem,TGravable,MtoTax,Monto,NroLinea)
                              VALUES (@CODSUCU,@TipoFac,@NumeroD,@CodTaxs" & p & ",@CodItem" & p & ",@TotalItem" & p & ",@MTOTAX,@MtoTax" & p & "," & NroLinea & ");
                              SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                    End If
                    ' The item row goes after its stock and tax statements. Signo, CantMayor and
                    ' TipoPVP are fixed at 1, and EsPesa, DEsLote and DEsSeri at 0. Each @@ERROR
                    ' is added to @NUMERRORS.
                    SQL_InsertTemp = SQL_InsertTemp & SQL_INVENTARIO & " 
                        INSERT INTO SAITEMFAC (CodSucu,TipoFac,NumeroD,OTipo,ONumero,NroLinea,NroLineaC,CodItem,CodUbic,CodVend,CodMeca,
                                               Descrip1,Descrip2,Descrip3,Descrip4,Descrip5,Descrip6,Descrip7,Descrip8,Descrip9,Descrip10,
                                               Refere,Signo,CantMayor,Cantidad,CantidadO,ExistAntU,ExistAnt,
                                               Factor,TotalItem,Costo,TipoPVP,Precio,MtoTax,MtoTaxO,PriceO,Descto,
                                               FechaE,FechaV,EsServ,EsUnid,EsPesa,EsExento,DEsLote,DEsSeri,DEsComp,NumeroDL,CodFacL) 
                                       VALUES (@CODSUCU,@TipoFac,@NumeroD,'',''," & NroLinea & ",'',@CodItem" & p & ",@CodUbic,@CodVend,@CodMeca" & p & ",
                                               @Descrip1" & p & ",@Descrip2" & p & ",@Descrip3" & p & ",@Descrip4" & p & ",@Descrip5" & p & ",@Descrip6" & p & ",@Descrip7" & p & ",@Descrip8" & p & ",@Descrip9" & p & ",@Descrip10" & p & ",
                                               @Refere" & p & ",1,1,@Cantidad" & p & ",0,@EXISTANTUND,@EXISTANT,
                                               @TasaSaint,@TotalItem" & p & ",@Costo" & p & ",1,@Precio" & p & ",@MtoTax" & p & ",@MtoTaxO" & p & ",@PriceO" & p & ",@Descto" & p & ",
                                               @FechaE,@FechaV,@EsServ" & p & ",@EsUnid" & p & ",0,@EsExento" & p & ",0,0,@DEsComp" & p & ",@NumeroDL,@CodFacL);
                                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------" & vbCrLf
                    Panel.Refresh()
                    Label1.Refresh()
                    Label2.Refresh()
                    ' With 3 items: 100/3 = 33.33 gives 33, then 66.67 gives 67, then exactly 100.
                    Lineas_DT_Contdas = 100 / Porc_Item * (I + 1)
                    Label2.Text = FILITEM.Item("Descrip1").ToString & " CARGADO"
                    Label3.Text = Lineas_DT_Contdas & "%  Completado"
                    Label2.Refresh()
                Next
                ' The header is built after the items because it embeds their SQL. Inside the
                ' BEGIN block that runs only when the number is free, the header row is inserted
                ' first and its identity kept. The items follow, and then the totals are
                ' recomputed from SAITEMFAC. TipoCli 2, 3 or 5 drops the item taxes. Items of 100
                ' and 50 with taxes 16 and 0 and factor 2 give MtoTotal 166 and MontoMEx 83, or
                ' 150 and 75 for such a client. A taken number yields 1004, and any non-zero
                ' @NUMERRORS rolls back.
                SQL_HeadTabTemp = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
    BEGIN TRANSACTION VENTA
        SET DATEFORMAT YMD;
        DECLARE 
            @NUMERRORS   INT,@NumeroD  VARCHAR(20),@CODSUCU  VARCHAR(10),@NROUNICOFAC VARCHAR(20),
            @EsClieExento INT=0,
            @FACTOR       DECIMAL(28,4)=0,
            @MTOTAX       DECIMAL(28,4)=0,
            @EXISTANT     DECIMAL(28,4)=0,
            @EXISTANTUND  DECIMAL(28,4)=0,
            @FECHACORTA  VARCHAR(20),@CANT DECIMAL(28,4);
------------------------------------------------------------------------------------------------------------------------------------    
            SELECT TOP 1 @CODSUCU=CodSucu FROM SACONF WITH (NOLOCK)
            SELECT TOP 1 @EsClieExento=IIF(TipoCli=2 OR
                                           TipoCli=3 OR 
                                           TipoCli=5,1,0)
            FROM SACLIE WITH (NOLOCK) WHERE CodClie=@CodClie
------------------------------------------------------------------------------------------------------------------------------------    
            SET @FECHACORTA=(SELECT FORMAT(GETDATE(),'yyyy-MM-dd'))
            SET @NUMERRORS=0;
            SET @FACTOR=(IIF(@TasaSaint=0,1,@TasaSaint))
------------------------------------------------------------------------------------------------------------------------------------
            EXEC SP_DMX_PROXCORREL @CODSUCU,@FieldName,@NumeroD OUTPUT;
--------------------------------------------------------------------------------------------------------------------------------------------------------
            IF NOT EXISTS(SELECT TOP 1 * FROM SAFACT WITH (NOLOCK) WHERE (CodSucu=@CODSUCU) AND (TipoFac=@TipoFac) AND (NumeroD=@NumeroD))
                BEGIN
                        INSERT INTO SAFACT (CodSucu,TipoFac,NumeroD,NumeroDL,EsCorrel,ONumero,OTipo,CodFacL,NroCtrol,
                    					    FechaT,FechaI,FechaE,FechaV,Factor,
                    					    CodUsua,CodEsta,Signo,CodOper,CodClie,
                    					    CodVend,CodUbic,Descrip,Direc1,Direc2,Telef,ID3,
                                            Notas1,Notas2,Notas3,Notas4,Notas5,Notas6,Notas7,Notas8,Notas9,Notas10)
                    			    VALUES (@CODSUCU,@TipoFac,@NumeroD,@NumeroDL,1,'','',@CodFacL,'',
                    					    GETDATE(),@FechaE,@FechaE,@FechaV,@FACTOR,
                    					    @CodUsua,@CodEsta,1,@CodOper,@CodClie,
                    					    @CodVend,@CodUbic,@Descrip,@Direc1,@Direc2,@Telef,@ID3,
                                            @Notas1,@Notas2,@Notas3,@Notas4,@Notas5,@Notas6,@Notas7,@Notas8,@Notas9,@Notas10);
                    					    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                            SET @NROUNICOFAC=SCOPE_IDENTITY()
--------------------------------------------------------------------------------------------------------------------------------------------------------" & SQL_InsertTemp & "
    UPDATE SAFACT WITH (ROWLOCK) SET 
      MontoMEx=  (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0)/@FACTOR FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      Monto=     (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      MtoTax=    (SELECT ISNULL(SUM(IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      DesctoP=   (SELECT ISNULL(SUM(Descto*Cantidad),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      TGravable= (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsExento=0 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      TGravable0=(SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsExento=0 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      TExento=   (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsExento=1 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      MtoTotal=  (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      Credito=   (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      TotalPrd=  (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsServ=0 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      TotalSrv=  (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsServ=1 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU)
    WHERE CodSucu=@CODSUCU AND NumeroD=@NumeroD AND TipoFac=@TipoFac;
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------
                END
                ELSE
                    SET  @NUMERRORS=1004;
    IF @NUMERRORS>0
        ROLLBACK TRANSACTION VENTA;
    ELSE
        COMMIT TRANSACTION VENTA;
    SELECT @NUMERRORS AS ERROR, ISNULL(@NumeroD,'') AS NUMEROD, ISNULL(@NROUNICOFAC, 0) AS NROUNICOFAC;"
                ' Client progress: with 4 clients the label shows 25, 50, 75 and then 100.
                Lineas_DT_Contdas = 100 / Porc_DataTable * (Y + 1)
                Label2.Text = Lineas_DT_Contdas & "%  de clientes Completado..."
                Label2.Refresh()
                Label3.Text = "Guardando Información en base de datos..."
                Label3.Refresh()
                ' FieldName above opened a new connection, so the command takes cnn only now.
                Comandos2.Connection = cnn
                Comandos2.CommandText = SQL_HeadTabTemp
                Dim REG As SqlDataReader
                Dim time As Integer
                ' CommandTimeout is in seconds, so one document's batch may run up to 30 minutes.
                time = 1800
                Comandos2.CommandType = CommandType.Text
                Comandos2.CommandTimeout = time
                REG = Comandos2.ExecuteReader
                If REG.Read = True Then
                    ' The columns come from the batch's closing SELECT. The text ERROR is
                    ' converted to the Integer, and NumeroD and NroUnico are what the mail of this
                    ' document uses.
                    ERR_NUM = REG.Item("ERROR").ToString
                    Documentos.NumeroD = REG.Item("NUMEROD").ToString
                    Documentos.NroUnico = REG.Item("NROUNICOFAC").ToString
                End If
                REG.Close()
                ' 1004 names the number that was already taken, any other non-zero value names the
                ' client, and only 0 leads to the mail of the saved document.
                If ERR_NUM = 1004 Then
                    ERR_DESC = ERR_DESC + vbCrLf + "Ya existe " + NombreDoc + " con este Nro. " + Documentos.NumeroD
                ElseIf ERR_NUM > 0 And ERR_NUM <> 1004 Then
                    ERR_DESC = ERR_DESC + vbCrLf + "Error insertando registros del cliente. " & Descrip
                ElseIf ERR_NUM = 0 Then
                    Label3.Refresh()
                    Call EnviarCorreoFormatoVentas(RepNombre, Email, Documentos.NroUnico, Documentos.NumeroD, TipoFac_F, Label3)
                End If
                ' Cleared so the next client's batch does not repeat this client's items.
                SQL_HeadTabTemp = ""
                SQL_InsertTemp = ""
                SQL_INVENTARIO = ""
            Next
            Label3.Refresh()
            ' Called once for the whole lot with the shared NumeroDL, after every client has been
            ' tried.
            Call ImprimirReporteVentas(RepNombre, NombreImp, CantCopia, Documentos.NumeroDL, Label3)
            Label3.Refresh()
            Panel.Visible = False
            Boton1.Visible = True
            Boton1.Focus()
            ' Failed documents only add to this message: the function still returns 0.
            If ERR_DESC <> "" Then
                MsgBox("Se encontraron errores al insertar algunos documentos " & vbNewLine & ERR_DESC, MsgBoxStyle.Exclamation)
            End If
            ' The lot is recorded even when some documents failed. The customer text comes from
            ' Form10's ComboBox3 through its default instance.
            Call InsertarDocFacL(Documentos.NumeroDL, TipoFac_F, My.Forms.Form10.ComboBox3.Text, Documentos.CodFacL, Documentos.CodVend, Documentos.CodOper, Documentos.CodUbic, Documentos.FechaE, Documentos.FechaV)
            Return 0
        Catch ex As Exception
            ' Any exception stops the remaining clients and skips the lot's printing and record;
            ' documents already committed are kept.
            MessageBox.Show(ex.Message, "Error al enviar registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ERR_NUM = 1000
            Boton1.Visible = False
            Boton2.Visible = True
            Boton1.Focus()
            Label3.Visible = True
            Label3.Text = "A ocurrido un error por favor presione aceptar y continue"
            Return ERR_NUM
        Finally
            ' This runs after either Return has set the result, so cnn is closed whichever path
            ' the batch took.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
