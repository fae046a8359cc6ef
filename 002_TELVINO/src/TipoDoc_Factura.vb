Imports System.Data.SqlClient
''' <summary>
''' Turns every customer row in DT_CLI into its own sales invoice and receivable by building one
''' T-SQL batch per customer and running it on the shared connection cnn. For each customer, the
''' item script is built first from the item grid and held in SQL_InsertTemp, then wrapped into a
''' header script. The header script opens a serializable transaction, gets the next document
''' number, inserts the invoice and receivable headers, runs the item script and rolls everything up
''' from SAITEMFAC. Every invoice from one call shares the batch number Documentos.NumeroDL and
''' settings in Documentos, which must be filled before the call. Progress labels are refreshed
''' throughout, and per-customer failures are gathered into one message shown at the end.
''' </summary>
Module TipoDoc_Factura
    Function GuardarSAFACT_FAC(ByRef DT_CLI As DataTable, ByVal DTGV_I As DataGridView, ByVal TipoFac_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Integer
        ' A single batch number is reserved per call and stamped on every invoice, item and
        ' receivable written below. It runs before the Try, so an exception here skips the Catch
        ' and Finally blocks.
        Documentos.NumeroDL = AUMENTARSACORRELSIS("PrxDocLote")
        Dim ERR_NUM As Integer = 0
        Dim ERR_DESC As String = ""
        Dim Porc_Item As Integer
        Dim Porc_DataTable As Integer
        Dim Lineas_DT_Contdas As Integer
        Try
            ' Every SqlCommand below uses the shared cnn, and the Finally block closes it only
            ' when it is open, on success and on error alike.
            Call Conexion()
            Porc_DataTable = DT_CLI.Rows.Count
            Lineas_DT_Contdas = 0
            ' The bar counts customers, not items, so its value runs from 1 up to
            ' DT_CLI.Rows.Count.
            ProgresBar.Maximum = Porc_DataTable
            ProgresBar.Minimum = 0
            Dim SQL_HeadTabTemp As String = ""
            Dim SQL_ItemTabTemp As String = ""
            Dim SQL_InsertTemp As String = ""
            Dim SQL_INVENTARIO As String = ""
            ' Both buttons stay hidden while the batches run. The success path shows Boton1 again,
            ' and the Catch path shows only Boton2.
            Boton1.Visible = False
            Boton2.Visible = False
            Panel.Visible = True
            Panel.Refresh()
            ProgresBar.Refresh()
            ' Each customer gets its own script and its own transaction. A failed or duplicate
            ' invoice for one customer is rolled back alone, while invoices already committed for
            ' earlier customers stay in place.
            For Y As Integer = 0 To DT_CLI.Rows.Count - 1
                Dim FIL_DT_CLI As DataRow = DT_CLI.Rows(Y)
                Label1.Text = FIL_DT_CLI.Item("Descrip").ToString
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                Label3.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Y + 1
                Dim PAIS_APP As String
                ' The country from settings only fills @PAIS_APP in the script, while the
                ' control-number decision below reads Conex.PaisAct.
                PAIS_APP = My.Settings.PaisAct
                Dim CodFacL As String = Documentos.CodFacL
                Dim CodClie As String = CadSQL(FIL_DT_CLI.Item("CodClie").ToString)
                Dim Descrip As String = CadSQL(FIL_DT_CLI.Item("Descrip").ToString)
                Dim ID3 As String = CadSQL(FIL_DT_CLI.Item("ID3").ToString)
                Dim Direc1 As String = CadSQL(FIL_DT_CLI.Item("Direc1").ToString)
                Dim Direc2 As String = CadSQL(FIL_DT_CLI.Item("Direc2").ToString)
                Dim Telef As String = CadSQL(FIL_DT_CLI.Item("Telef").ToString)
                Dim Email As String = CadSQL(FIL_DT_CLI.Item("Email").ToString)
                Dim TipoCli As String = FIL_DT_CLI.Item("TipoCli").ToString
                Dim TipoFac As String = TipoFac_F
                Dim FechaE As String = Documentos.FechaE
                ' The issue date also fills FechaI, so both date columns get the same value.
                Dim FechaI As String = Documentos.FechaE
                Dim FechaV As String = Documentos.FechaV
                ' Decimal values go into the SQL text as literals, so a comma decimal separator
                ' from the current culture is swapped for a dot. For example, "36,5" becomes
                ' "36.5".
                Dim Factor As String = Replace(Documentos.TasaSaint, ",", ".")
                Dim CodUsua As String = My.Settings.CodUsua
                Dim CodEsta As String = Conex.Estacion
                Dim CodOper As String = Documentos.CodOper
                Dim CodVend As String = Documentos.CodVend
                Dim CodUbic As String = Documentos.CodUbic
                Dim Coment1 As String = CadSQL(Documentos.Coment1)
                Dim Coment2 As String = CadSQL(Documentos.Coment2)
                Dim Coment3 As String = CadSQL(Documentos.Coment3)
                Dim Coment4 As String = CadSQL(Documentos.Coment4)
                Dim Coment5 As String = CadSQL(Documentos.Coment5)
                Dim Coment6 As String = CadSQL(Documentos.Coment6)
                Dim Coment7 As String = CadSQL(Documentos.Coment7)
                Dim Coment8 As String = CadSQL(Documentos.Coment8)
                Dim Coment9 As String = CadSQL(Documentos.Coment9)
                Dim Coment10 As String = CadSQL(Documentos.Coment10)
                ' The returned name becomes @FieldName in the script, and SP_DMX_PROXCORREL uses
                ' it with the branch code to produce @NumeroD.
                Dim FieldName As String = Correlativos.FieldName(TipoCli, "A")
                Dim NroCtrol As String = ""
                ' The control number is only built for Venezuela with EsCtrol = 1, and is
                ' otherwise written as an empty string. For example, prefix "A", NroCtrol "15" and
                ' CantCeros 6 give "A-000015".
                If Conex.PaisAct = "Venezuela" And Documentos.EsCtrol = 1 Then NroCtrol = Documentos.PrefNroCtrol + "-" + Documentos.NroCtrol.PadLeft(My.Settings.CantCeros, "0"c)
                Dim DTDTI As New DataTable
                ' Three ways to choose the items. If ApliClie is "1", the whole grid is billed to
                ' every customer. Otherwise, if EsItemClie is 1, only grid rows whose CodClie
                ' equals this customer's code are used. Otherwise, the whole grid is used again.
                If Documentos.ApliClie = "1" Then
                    DTDTI = DTGV_I.DataSource
                Else
                    If Documentos.EsItemClie = 1 Then
                        Dim dvDTGV_I As New DataView(DTGV_I.DataSource)
                        ' The filter compares against CodClie after CadSQL has already processed
                        ' it, so grid rows must hold the code in that same form.
                        dvDTGV_I.RowFilter = "CodClie='" & CodClie & "'"
                        DTDTI = dvDTGV_I.ToTable
                    Else
                        DTDTI = DTGV_I.DataSource
                    End If
                End If
                Porc_Item = DTDTI.Rows.Count
                ' Line numbers restart at 1 for each customer's invoice. The current value is
                ' taken as NroLinea before it is incremented below.
                Dim AumentoContLin As Integer = 1
                For I As Integer = 0 To DTDTI.Rows.Count - 1
                    Dim FILITEM As DataRow = DTDTI.Rows(I)
                    Dim CodItem As String = CadSQL(FILITEM.Item("CodItem").ToString)
                    Dim CodTaxs As String = CadSQL(FILITEM.Item("CodTaxs").ToString)
                    Dim NroLinea As String = AumentoContLin
                    Dim NroLineaC As String = ""
                    Dim CodUbicIt As String = Documentos.CodUbic
                    Dim CodMeca As String = CadSQL(FILITEM.Item("CodMeca").ToString)
                    Dim Descrip1 As String = CadSQL(FILITEM.Item("Descrip1").ToString)
                    Dim Descrip2 As String = CadSQL(FILITEM.Item("Descrip2").ToString)
                    Dim Descrip3 As String = CadSQL(FILITEM.Item("Descrip3").ToString)
                    Dim Descrip4 As String = CadSQL(FILITEM.Item("Descrip4").ToString)
                    Dim Descrip5 As String = CadSQL(FILITEM.Item("Descrip5").ToString)
                    Dim Descrip6 As String = CadSQL(FILITEM.Item("Descrip6").ToString)
                    Dim Descrip7 As String = CadSQL(FILITEM.Item("Descrip7").ToString)
                    Dim Descrip8 As String = CadSQL(FILITEM.Item("Descrip8").ToString)
                    Dim Descrip9 As String = CadSQL(FILITEM.Item("Descrip9").ToString)
                    Dim Descrip10 As String = CadSQL(FILITEM.Item("Descrip10").ToString)
                    Dim Refere As String = CadSQL(FILITEM.Item("Refere").ToString)
                    Dim CantidadO As String = 1
                    ' CDec followed by implicit conversion to String uses the current culture, so
                    ' the comma-to-dot swap keeps the literal valid T-SQL. Quantity, totals, cost,
                    ' price, tax and discount all follow this pattern.
                    Dim Cantidad As String = Replace(CDec(FILITEM.Item("Cantidad")), ",", ".")
                    Dim TotalItem As String = Replace(CDec(FILITEM.Item("TotalItem")), ",", ".")
                    Dim Costo As String = Replace(CDec(FILITEM.Item("Costo")), ",", ".")
                    Dim TipoPvp As String = 1
                    Dim Precio As String = Replace(CDec(FILITEM.Item("Precio")), ",", ".")
                    Dim MtoTax As String = Replace(CDec(FILITEM.Item("MtoTax")), ",", ".")
                    Dim MtoTaxO As String = Replace(CDec(FILITEM.Item("MtoTaxO")), ",", ".")
                    Dim PriceO As String = Replace(CDec(FILITEM.Item("PriceO")), ",", ".")
                    Dim Descto As String = Replace(CDec(FILITEM.Item("Descto")), ",", ".")
                    Dim EsServ As String = FILITEM.Item("EsServ").ToString
                    Dim EsUnid As String = FILITEM.Item("EsUnid").ToString
                    Dim EsPesa As String = "0"
                    Dim EsExento As String = FILITEM.Item("EsExento").ToString
                    Dim DEsLote As String = "0"
                    Dim DEsSeri As String = "0"
                    Dim DEsComp As String = FILITEM.Item("DEsComp").ToString
                    AumentoContLin = AumentoContLin + 1
                    ' Only products (EsServ "0") on TipoFac "A" update stock. That branch reads
                    ' the stock before the sale into @EXISTANT/@EXISTANTUND and passes the negated
                    ' quantity to SP_ALMEDOR_ACT_EXISTENCIAS. Every other case, including products
                    ' under any other TipoFac, updates the service statistics tables SASERV and
                    ' SAESRV instead.
                    If TipoFac = "A" And EsServ = "0" Then
                        ' Period statistics need a row for the current @PERIODO first, so it is
                        ' created when missing and then increased by this line's amount, quantity
                        ' and cost. Each statement adds @@ERROR to @NUMERRORS, so any failure
                        ' later triggers the rollback.
                        SQL_INVENTARIO = "      
        SET @EXISTANT=0;
        SET @EXISTANTUND=0;
            SELECT @EXISTANT=EXISTEN, @EXISTANTUND=EXUNIDAD FROM SAEXIS WITH (NOLOCK) WHERE CodSucu=@CODSUCU AND CODPROD='" & CodItem & "' AND  CODUBIC='" & CodUbicIt & "';
            UPDATE SAPROD WITH (ROWLOCK) SET FechaUV=GETDATE() WHERE (CodProd='" & CodItem & "');
            SET @NUMERRORS=@NUMERRORS+@@ERROR;
            IF NOT EXISTS(SELECT TOP 1 CodProd FROM SAEPRD WITH (NOLOCK) WHERE (CodProd='" & CodItem & "') AND (Periodo=@PERIODO))
                BEGIN
                    INSERT INTO SAEPRD (CodProd,Periodo)  VALUES ('" & CodItem & "',@PERIODO);
                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                END;
            UPDATE SAEPRD WITH (ROWLOCK) SET 
                   [MtoVentas]=[MtoVentas]+" & TotalItem & ", 
                   [CntVentas]=[CntVentas]+" & Cantidad & ", 
                   [Costo]=[Costo]+" & Costo & "
            WHERE (CodProd='" & CodItem & "') AND (Periodo=@PERIODO);
            SET @NUMERRORS=@NUMERRORS+@@ERROR;
        EXEC SP_ALMEDOR_ACT_EXISTENCIAS @CODSUCU,'" & CodItem & "','" & CodUbicIt & "',-" & Cantidad & "," & EsUnid & ",@FECHACORTA;
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
"
                    Else
                        SQL_INVENTARIO = "
            UPDATE SASERV WITH (ROWLOCK) SET FechaUV=GETDATE() WHERE (CodServ='" & CodItem & "');
            SET @NUMERRORS=@NUMERRORS+@@ERROR;
            IF NOT EXISTS(SELECT TOP 1 CodServ FROM SAESRV WITH (NOLOCK) WHERE (CodServ='" & CodItem & "') AND (Periodo=@PERIODO))
                BEGIN
                    INSERT INTO SAESRV (CodServ,Periodo)  VALUES ('" & CodItem & "',@PERIODO);
                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                END;
            UPDATE SAESRV WITH (ROWLOCK) SET 
                   [MtoVentas]=[MtoVentas]+" & TotalItem & ", 
                   [CntVentas]=[CntVentas]+" & Cantidad & ", 
                   [Costo]=[Costo]+" & Costo & "
            WHERE (CodServ='" & CodItem & "') AND (Periodo=@PERIODO);
            SET @NUMERRORS=@NUMERRORS+@@ERROR;
"
                    End If
                    ' A SATAXITF row is added only for non-exempt items. It stores the tax rate
                    ' read from SATAXES in @MTOTAX and the line's own MtoTax as the amount, keyed
                    ' by the same NroLinea.
                    If EsExento = "0" Then
                        SQL_INVENTARIO = SQL_INVENTARIO & "
            SELECT TOP 1 @MTOTAX=MtoTax FROM SATAXES WITH (NOLOCK) WHERE CodTaxs='" & CodTaxs & "' 
                INSERT INTO SATAXITF (CodSucu,TipoFac,NumeroD,CodTaxs,CodItem,TGravable,MtoTax,Monto,NroLinea)
                              VALUES (@CODSUCU,@TipoFac,@NumeroD,'" & CodTaxs & "','" & CodItem & "'," & TotalItem & ",@MTOTAX," & MtoTax & "," & NroLinea & ");
                              SET @NUMERRORS=@NUMERRORS+@@ERROR;
"
                    End If
                    ' The stock or statistics script, plus any tax row, comes before the SAITEMFAC
                    ' insert, so ExistAntU/ExistAnt can take the values just read. ISNULL turns
                    ' "not found" into 0.
                    SQL_ItemTabTemp = SQL_INVENTARIO & " 
                        INSERT INTO SAITEMFAC (CodSucu,TipoFac,NumeroD,OTipo,ONumero,NroLinea,NroLineaC,CodItem,CodUbic,CodVend,CodMeca,
                                               Descrip1,Descrip2,Descrip3,Descrip4,Descrip5,Descrip6,Descrip7,Descrip8,Descrip9,Descrip10,
                                               Refere,Signo,CantMayor,Cantidad,CantidadO,ExistAntU,ExistAnt,
                                               Factor,TotalItem,Costo,TipoPVP,Precio,MtoTax,MtoTaxO,PriceO,Descto,
                                               FechaE,FechaV,EsServ,EsUnid,EsPesa,EsExento,DEsLote,DEsSeri,DEsComp,NumeroDL,CodFacL) 
                                       VALUES (@CODSUCU,@TipoFac,@NumeroD,'','','" & NroLinea & "','" & NroLineaC & "','" & CodItem & "','" & CodUbicIt & "','" & CodVend & "','" & CodMeca & "',
                                               '" & Descrip1 & "','" & Descrip2 & "','" & Descrip3 & "','" & Descrip4 & "','" & Descrip5 & "','" & Descrip6 & "','" & Descrip7 & "','" & Descrip8 & "','" & Descrip9 & "','" & Descrip10 & "',
                                               '" & Refere & "',1," & CantidadO & "," & Cantidad & ",0,ISNULL(@EXISTANTUND,0),ISNULL(@EXISTANT,0),
                                               " & Factor & "," & TotalItem & "," & Costo & "," & TipoPvp & "," & Precio & "," & MtoTax & "," & MtoTaxO & "," & PriceO & ", " & Descto & ",
                                               '" & FechaE & "','" & FechaV & "'," & EsServ & "," & EsUnid & "," & EsPesa & "," & EsExento & "," & DEsLote & "," & DEsSeri & "," & DEsComp & ",'" & Documentos.NumeroDL & "','" & CodFacL & "');
                                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------"
                    ' Item scripts pile up across all lines of this customer and are inserted into
                    ' the header script after the SAFACT and SAACXC inserts.
                    SQL_InsertTemp = SQL_InsertTemp & SQL_ItemTabTemp & vbCrLf
                    Panel.Refresh()
                    Label1.Refresh()
                    Label2.Refresh()
                    ' Integer assignment rounds the percentage. For example, with 3 items the
                    ' label shows 33, then 67 (66.67 rounded), then 100.
                    Lineas_DT_Contdas = 100 / Porc_Item * (I + 1)
                    Label2.Text = FILITEM.Item("Descrip1").ToString & " CARGADO"
                    Label3.Text = Lineas_DT_Contdas & "%  Completado"
                    Label2.Refresh()
                    If I = Porc_Item Then Exit For
                Next
                ' The header is built after the item loop because it embeds SQL_InsertTemp, and
                ' the item statements depend on @CODSUCU, @PERIODO and @NumeroD, which are only
                ' set earlier in this batch. A customer with TipoCli 2, 3 or 5 gets @EsClieExento
                ' = 1, so MtoTax is left out of every total. A factor of 0 is replaced by 1 so the
                ' MontoMEx division works. If a SAFACT row with the new number already exists,
                ' nothing is inserted, @NUMERRORS becomes 1004 and the transaction is rolled back.
                SQL_HeadTabTemp = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
    BEGIN TRANSACTION VENTA
        SET DATEFORMAT YMD;
        DECLARE 
            @NUMERRORS   INT,@NumeroD  VARCHAR(20),@CODSUCU  VARCHAR(10),@TIPOFAC  VARCHAR(5),@FieldName VARCHAR(20),@TIPOCLI VARCHAR(5),
            @NROUNICOFAC VARCHAR(20), @NROUNICOCXC VARCHAR(20),@PAIS_APP VARCHAR(20),
            @EsClieExento INT=0,
            @FACTOR       DECIMAL(28,4)=0,
            @MTOTAX       DECIMAL(28,4)=0,
            @EXISTANT     DECIMAL(28,4)=0,
            @EXISTANTUND  DECIMAL(28,4)=0,
            @PERIODO VARCHAR(10),@FECHACORTA  VARCHAR(20),@CANT DECIMAL(28,4),@MTOTOTAL DECIMAL(28,4);
------------------------------------------------------------------------------------------------------------------------------------    
            SELECT TOP 1 @PERIODO=MesCurso,@CODSUCU=CodSucu FROM SACONF WITH (NOLOCK)
            SELECT TOP 1 @TIPOCLI=TipoCli, @EsClieExento=IIF(TipoCli=2 OR
                                                             TipoCli=3 OR 
                                                             TipoCli=5,1,0)
            FROM SACLIE WITH (NOLOCK) WHERE CodClie='" & CodClie & "'
------------------------------------------------------------------------------------------------------------------------------------    
            SET @FECHACORTA=(SELECT FORMAT(GETDATE(),'yyyy-MM-dd'))
            SET @NUMERRORS=0;
            SET @FACTOR=(IIF(" & Factor & "=0,1," & Factor & "))
            SET @TIPOFAC='" & TipoFac & "';
            SET @PAIS_APP='" & PAIS_APP & "';
            SET @FieldName='" & FieldName & "'
------------------------------------------------------------------------------------------------------------------------------------
            EXEC SP_DMX_PROXCORREL @CODSUCU,@FieldName,@NumeroD OUTPUT;
--------------------------------------------------------------------------------------------------------------------------------------------------------
            IF NOT EXISTS(SELECT TOP 1 * FROM SAFACT WITH (NOLOCK) WHERE (CodSucu=@CODSUCU) AND (TipoFac='" & TipoFac & "') AND (NumeroD=@NumeroD))
                BEGIN
                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                        INSERT INTO SAFACT (CodSucu,TipoFac,NumeroD,NumeroDL,EsCorrel,ONumero,OTipo,CodFacL,NroCtrol,
                    					    FechaT,FechaI,FechaE,FechaV,Factor,
                    					    CodUsua,CodEsta,Signo,CodOper,CodClie,
                    					    CodVend,CodUbic,Descrip,Direc1,Direc2,Telef,ID3,
                                            Notas1,Notas2,Notas3,Notas4,Notas5,Notas6,Notas7,Notas8,Notas9,Notas10)
                    			    VALUES (@CODSUCU,'" & TipoFac & "',@NumeroD,'" & Documentos.NumeroDL & "',1,'','','" & CodFacL & "','" & NroCtrol & "',
                    					    GETDATE(),'" & FechaI & "','" & FechaE & "','" & FechaV & "',@FACTOR,
                    					    '" & CodUsua & "','" & CodEsta & "',1,'" & CodOper & "','" & CodClie & "',
                    					    '" & CodVend & "','" & CodUbic & "','" & Descrip & "','" & Direc1 & "','" & Direc2 & "','" & Telef & "','" & ID3 & "',
                                            '" & Coment1 & "','" & Coment2 & "','" & Coment3 & "','" & Coment4 & "','" & Coment5 & "','" & Coment6 & "','" & Coment7 & "','" & Coment8 & "','" & Coment9 & "','" & Coment10 & "');
                    					    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                            SET @NROUNICOFAC=SCOPE_IDENTITY()
                        INSERT INTO SAACXC (CodClie,NumeroD,CodSucu,CodUsua,CodEsta,TipoCxc,Document,CodFacL,NumeroDL,NroCtrol,Factor,CodOper,
                                            FechaT,FechaI,FechaE,FechaV,CodVend)
                                    VALUES ('" & CodClie & "',@NumeroD,@CODSUCU,'" & CodUsua & "','" & CodEsta & "','10',' ' + @NumeroD,'" & CodFacL & "','" & Documentos.NumeroDL & "','" & NroCtrol & "',@FACTOR,'" & CodOper & "',
                                            GETDATE(),'" & FechaI & "','" & FechaE & "','" & FechaV & "','" & CodVend & "');
                                            SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                            SET @NROUNICOCXC=SCOPE_IDENTITY();
                                            SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------" & SQL_InsertTemp & "
                UPDATE SAVEND WITH (ROWLOCK) SET FechaUV=@FECHACORTA WHERE (CodVend='" & CodVend & "');
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                IF NOT EXISTS(SELECT TOP 1 CodVend FROM SAEVEN WITH (NOLOCK) WHERE (CodVend='" & CodVend & "') AND (Periodo=@PERIODO))
                    BEGIN
                        INSERT INTO SAEVEN (CodVend,Periodo) VALUES ('" & CodVend & "',@PERIODO);
                        SET @NUMERRORS=@NUMERRORS+@@ERROR;
                    END;
    UPDATE SAEVEN WITH (ROWLOCK) SET 
      MtoVentas= MtoVentas + (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      Costo=     Costo +     (SELECT ISNULL(SUM(Costo*Cantidad),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU)
    WHERE CodVend='" & CodVend & "' AND Periodo=@PERIODO;
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------
    UPDATE SAACXC WITH (ROWLOCK) SET 
      MontoMEx=  (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0)/@FACTOR FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      SaldoMEx=  (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0)/@FACTOR FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      MontoNeto= (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      MtoTax=    (SELECT ISNULL(SUM(IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      OrgTax=    (SELECT ISNULL(SUM(IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      Monto=     (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      Saldo=     (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      SaldoOrg=  (SELECT ISNULL(SUM(TotalItem + IIF(@EsClieExento=1,0,MtoTax)),0) FROM SAITEMFAC WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU),
      BaseImpo=  (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMFAC WHERE EsExento=0 AND NumeroD=@NumeroD AND TipoFac=@TipoFac AND CodSucu=@CODSUCU)
    WHERE CodSucu=@CODSUCU AND NumeroD=@NumeroD AND TipoCxC='10' AND NroUnico=@NROUNICOCXC;
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
--------------------------------------------------------------------------------------------------------------------------------------------------------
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
                ' The customer percentage reuses the same variable and rounding. For example, 4
                ' customers give 25, 50, 75 and 100.
                Lineas_DT_Contdas = 100 / Porc_DataTable * (Y + 1)
                Label2.Text = Lineas_DT_Contdas & "%  de clientes Completado..."
                Label2.Refresh()
                Label3.Text = "Guardando Información en base de datos..."
                Label3.Refresh()
                ' The whole customer script runs as one command with a 1800-second timeout, and
                ' its last SELECT returns a single row with ERROR, NUMEROD and NROUNICOFAC.
                Dim Comandos2 As New SqlCommand(SQL_HeadTabTemp, cnn)
                Dim REG As SqlDataReader
                Dim time As Integer
                time = 1800
                Comandos2.CommandType = CommandType.Text
                Comandos2.CommandTimeout = time
                REG = Comandos2.ExecuteReader
                ' ERR_NUM is converted from the returned text. The document number and unique id
                ' are kept in Documentos for the email call below.
                If REG.Read = True Then
                    ERR_NUM = REG.Item("ERROR").ToString
                    Documentos.NumeroD = REG.Item("NUMEROD").ToString
                    Documentos.NroUnico = REG.Item("NROUNICOFAC").ToString
                End If
                REG.Close()
                ' Code 1004 means the number was already taken. Any other positive sum of @@ERROR
                ' values means a failed statement. In both cases the transaction has already been
                ' rolled back, and the text is added to ERR_DESC so processing can continue with
                ' the next customer.
                If ERR_NUM = 1004 Then
                    ERR_DESC = ERR_DESC + vbCrLf + "Ya existe una factura con este Nro. " + Documentos.NumeroD
                ElseIf ERR_NUM > 0 And ERR_NUM <> 1004 Then
                    ERR_DESC = ERR_DESC + vbCrLf + "Error insertando registros del cliente. " & Descrip
                ElseIf ERR_NUM = 0 Then
                    Label3.Refresh()
                    ' Only committed invoices are emailed. The control number is incremented
                    ' afterwards, so the next customer gets the following value. For example,
                    ' "000015" becomes 16, and PadLeft restores "000016" on the next pass.
                    Call EnviarCorreoFormatoVentas(RepNombre, Email, Documentos.NroUnico, Documentos.NumeroD, TipoFac_F, Label3)
                    If Conex.PaisAct = "Venezuela" And Documentos.EsCtrol = 1 Then Documentos.NroCtrol = CDec(Documentos.NroCtrol) + 1
                End If
                ' The builders are cleared so the next customer's script does not repeat this
                ' customer's item statements.
                SQL_HeadTabTemp = ""
                SQL_ItemTabTemp = ""
                SQL_InsertTemp = ""
                SQL_INVENTARIO = ""
            Next
            Label3.Refresh()
            ' The report is printed once for the whole batch number after all customers, including
            ' when some of them failed.
            Call ImprimirReporteVentas(RepNombre, NombreImp, CantCopia, Documentos.NumeroDL, Label3)
            Label3.Refresh()
            Panel.Visible = False
            Boton1.Visible = True
            Boton1.Focus()
            ' Per-customer failures do not change the result. The method still returns 0 and only
            ' shows the combined messages here.
            If ERR_DESC <> "" Then
                MsgBox("Se encontraron errores al insertar algunos documentos " & vbNewLine & ERR_DESC, MsgBoxStyle.Exclamation)
            End If
            ' The batch itself is recorded with the same NumeroDL and shared Documentos values,
            ' plus the current text of ComboBox3 on Form10.
            Call InsertarDocFacL(Documentos.NumeroDL, TipoFac_F, My.Forms.Form10.ComboBox3.Text, Documentos.CodFacL, Documentos.CodVend, Documentos.CodOper, Documentos.CodUbic, Documentos.FechaE, Documentos.FechaV)
            Return 0
        Catch ex As Exception
            ' Any exception stops the loop where it happened and returns 1000. Customers processed
            ' before it keep their committed invoices, since each one ran in its own transaction.
            MessageBox.Show(ex.Message, "Error al enviar registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ERR_NUM = 1000
            Boton1.Visible = False
            Boton2.Visible = True
            Boton1.Focus()
            Label3.Visible = True
            Label3.Text = "A ocurrido un error por favor presione aceptar y continue"
            Return ERR_NUM
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
