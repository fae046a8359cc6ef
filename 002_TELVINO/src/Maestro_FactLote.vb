''' <summary>
''' Reads and writes batch data in three SQL Server tables keyed by CodFacL: a header in SAFALO, the
''' customers linked to each batch in SACLILOT, and item lines in SAITFL. The Mostrar functions
''' return a DataTable filled by a SqlDataAdapter, or Nothing after showing a message box if the
''' query fails. The write and delete subs call Conexion(), run one parameterized batch on the
''' shared cnn, and close cnn in Finally whether or not the command failed. Item rows whose CodClie
''' is null or empty act as the batch's default items. ImportarItemsPpalClien copies those defaults
''' to a customer, and the delete routines remove items and customer links by CodFacL.
''' </summary>
Module Maestro_FactLote
    Public DTCLIE As New DataTable
    Public Function MostrarFactLote(ByRef CodFacL_F As String, Filtro_F As String) As DataTable
        Dim SQL As String = "", CodFacLAux As String = ""
        ' The filter is a prefix match because "%" is appended only at the end: Filtro_F "AB"
        ' matches codes or descriptions beginning with "AB". WHERE (1=1) lets each optional clause
        ' begin with AND, whichever of them are present.
        If Filtro_F <> "" Then SQL = "AND (A.CodFacL LIKE @Filtro OR A.Descrip LIKE @Filtro) "
        If CodFacL_F <> "" Then CodFacLAux = "AND A.CodFacL=@CodFacL "

        Try
            Conexion()
            ' Vendor and operator descriptions come through LEFT JOINs, so a header whose CodVend
            ' or CodOper has no match still appears, with DesVend or DesOper null.
            cmd = New SqlClient.SqlCommand("SELECT A.*,B.Descrip DesOper,C.Descrip DesVend FROM SAFALO A
                                  LEFT JOIN SAOPER B ON B.CodOper=A.CodOper
                                  LEFT JOIN SAVEND C ON C.CodVend=A.CodVend
                                  WHERE (1=1) " & SQL & CodFacLAux)
            cmd.Connection = cnn
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            If CodFacL_F <> "" Then cmd.Parameters.AddWithValue("@CodFacL", CodFacL_F)
            ' ExecuteNonQuery returns -1 for a SELECT, and any nonzero value converts to True, so
            ' the fill branch runs. Nothing is returned only when the call returns 0.
            If cmd.ExecuteNonQuery Then
                Using dtb As New DataTable
                    Using dta As New SqlClient.SqlDataAdapter(cmd)
                        dta.Fill(dtb)
                        Return dtb
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' On any exception the user sees the message, and the caller gets Nothing instead of a
            ' table, so callers must check for Nothing before binding.
            MessageBox.Show(ex.Message, "Error al mostrar SAFALO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The three filters combine with AND. An empty CodFacL_F lists the linked customers of every
    ''' batch, and Filtro_F searches both the customer code and the customer name from SACLIE.
    ''' </summary>
    Public Function MostrarClieFactLote(ByRef CodFacL_F As String, CodClie_F As String, Filtro_F As String) As DataTable
        Dim SQL As String = "", CodFacLAux As String = "", CodClieAux As String = ""
        If CodFacL_F <> "" Then CodFacLAux = "AND A.CodFacL=@CodFacL "
        If CodClie_F <> "" Then CodClieAux = "AND A.CodClie=@CodClie "
        If Filtro_F <> "" Then SQL = "AND (A.CodClie LIKE @Filtro OR B.Descrip LIKE @Filtro) "

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.*,B.Descrip FROM SACLILOT A
                                  LEFT JOIN SACLIE B ON B.CodClie=A.CodClie
                                  WHERE (1=1) " & CodFacLAux & CodClieAux & SQL)
            cmd.Connection = cnn
            If CodFacL_F <> "" Then cmd.Parameters.AddWithValue("@CodFacL", CodFacL_F)
            If CodClie_F <> "" Then cmd.Parameters.AddWithValue("@CodClie", CodClie_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            If cmd.ExecuteNonQuery Then
                Using dtb As New DataTable
                    Using dta As New SqlClient.SqlDataAdapter(cmd)
                        dta.Fill(dtb)
                        Return dtb
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SACLILOT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other filters, the customer condition is always added. Passing "" or Nothing for
    ''' CodClie_F returns only the batch's default rows, because ISNULL turns a null CodClie into ""
    ''' before the comparison.
    ''' </summary>
    Public Function MostrarItemFactLote(ByRef CodFacL_F As String, CodClie_F As String) As DataTable
        Dim CodFacLaux As String = "", CodClieAux As String = ""
        If CodFacL_F <> "" Then CodFacLaux = "AND A.CodFacL=@CodFacL "
        CodClieAux = "AND ISNULL(A.CodClie,'')=@CodClie "

        Try
            Conexion()
            ' The description comes from SAPROD when EsServ is 0 and from SASERV otherwise.
            ' CodItem is joined against both tables, and only one of the two descriptions is
            ' shown.
            cmd = New SqlClient.SqlCommand("SELECT 
    A.CodItem,IIF(ESSERV=0,B.Descrip,C.Descrip) Descrip, 
    A.Cantidad,A.Precio,A.PrecioFactor,Descto,
    A.CodFacL,A.NroUnico,A.EsServ,A.EsUnid,A.EsExento,A.EsMonedaRef,A.CodTaxs,A.CodClie,A.UsaServ,A.CodMeca,D.Descrip DesMeca
    FROM SAITFL A WITH (NOLOCK)
    LEFT JOIN SAPROD B WITH (NOLOCK) ON B.CodProd=A.CodItem
    LEFT JOIN SASERV C WITH (NOLOCK) ON C.CodServ=A.CodItem
    LEFT JOIN SAMECA D WITH (NOLOCK) ON D.CodMeca=A.CodMeca
    WHERE (1=1) " & CodFacLaux & CodClieAux)
            cmd.Connection = cnn
            If CodFacL_F <> "" Then cmd.Parameters.AddWithValue("@CodFacL", CodFacL_F)
            ' If(CodClie_F, "") maps Nothing to "", which makes the always-present @CodClie
            ' parameter select the default rows.
            cmd.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
            If cmd.ExecuteNonQuery Then
                Using dtb As New DataTable
                    Using dta As New SqlClient.SqlDataAdapter(cmd)
                        dta.Fill(dtb)
                        Return dtb
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SACLILOT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Saves a batch header as an upsert keyed by CodFacL: it updates the row if one exists and
    ''' inserts it otherwise.
    ''' </summary>
    Public Sub GuardarFactLote(ByRef CodFacL_F As String, Desc As String, DiasC As String, CodV As String, CodO As String, TipoF As String)
        Dim SQL As String
        Conexion()
        ' Assigning to the VARCHAR variables truncates longer values, so a 50-character
        ' description is stored as its first 40 characters. On insert, TipoOpe is fixed at 0 and
        ' FechaE takes the server's current time. An update changes neither column, so FechaE
        ' keeps the creation time.
        SQL = "SET DATEFORMAT YMD;
                 DECLARE @CodFacL    VARCHAR(10)=@P_CodFacL
				 DECLARE @Descrip    VARCHAR(40)=@P_Descrip
                 DECLARE @DiasCred   VARCHAR(10)=@P_DiasCred
                 DECLARE @CodVend    VARCHAR(15)=@P_CodVend
                 DECLARE @CodOper    VARCHAR(15)=@P_CodOper
                 DECLARE @TipoFac    VARCHAR(10)=@P_TipoFac
                 MERGE SAFALO A
                 USING (SELECT @P_CodFacL AS CodFacL) AS B ON B.CodFacL = A.CodFacL
                 WHEN MATCHED THEN
                 UPDATE SET Descrip=@Descrip,DiasCred=@DiasCred,CodVend=@CodVend,CodOper=@CodOper,TipoFac=@TipoFac
                 WHEN NOT MATCHED THEN
                 INSERT (CodFacL,Descrip,DiasCred,CodVend,CodOper,TipoOpe,TipoFac,FechaE) VALUES 
                        (@CodFacL,@Descrip,@DiasCred,@CodVend,@CodOper,0,@TipoFac,GETDATE());"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        ' Each argument passes through If(x, ""), so a Nothing argument is sent as an empty string
        ' instead of leaving the parameter without a value.
        CMD.Parameters.AddWithValue("@P_CodFacL", If(CodFacL_F, ""))
        CMD.Parameters.AddWithValue("@P_Descrip", If(Desc, ""))
        CMD.Parameters.AddWithValue("@P_DiasCred", If(DiasC, ""))
        CMD.Parameters.AddWithValue("@P_CodVend", If(CodV, ""))
        CMD.Parameters.AddWithValue("@P_CodOper", If(CodO, ""))
        CMD.Parameters.AddWithValue("@P_TipoFac", If(TipoF, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar en SAFALO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Writes every row of DT to SAITFL in one SQL batch inside a single transaction. EsNuevo_F
    ''' applies to all rows: 1 inserts them all, and any other value updates them all by NroUnico.
    ''' </summary>
    Public Sub GuardarItemsFactLote(ByRef DT As DataTable, EsNuevo_F As Integer)
        Dim SQLAux As String, SQL As String, CMD As SqlClient.SqlCommand
        Dim CodFacL, NroUnico, EsServ, EsUnid, CodItem, Cantidad, Precio, EsExento, EsMonedaRef, PrecioFactor, Descto, CodTaxs, CodClie, UsaServ, CodMeca As String
        Conexion()
        SQLAux = "" : SQL = ""
        ' A single command accumulates the parameters for every row, and it is executed only once,
        ' after the loop.
        CMD = New SqlClient.SqlCommand()
        For i = 0 To DT.Rows.Count - 1
            Dim DR As DataRow = DT.Rows(i)
            ' The row index suffixes every parameter name so the names stay unique within the
            ' shared command. Row 0 uses @CodItem0 and row 1 uses @CodItem1.
            Dim p As String = i.ToString
            CodFacL = DR("CodFacL").ToString
            NroUnico = DR("NroUnico").ToString
            EsServ = DR("EsServ").ToString
            EsUnid = DR("EsUnid").ToString
            CodItem = DR("CodItem").ToString
            ' Decimal commas become points so SQL Server can convert the text to a number. For
            ' example, "12,5" is sent as "12.5". The same replacement is applied to Precio,
            ' PrecioFactor and Descto.
            Cantidad = Replace(DR("Cantidad").ToString, ",", ".")
            Precio = Replace(DR("Precio").ToString, ",", ".")
            EsExento = DR("EsExento").ToString
            EsMonedaRef = DR("EsMonedaRef").ToString
            PrecioFactor = Replace(DR("PrecioFactor").ToString, ",", ".")
            Descto = Replace(DR("Descto").ToString, ",", ".")
            CodTaxs = DR("CodTaxs").ToString
            CodClie = DR("CodClie").ToString
            UsaServ = DR("UsaServ").ToString
            CodMeca = DR("CodMeca").ToString
            CMD.Parameters.AddWithValue("@CodFacL" & p, CodFacL)
            CMD.Parameters.AddWithValue("@NroUnico" & p, NroUnico)
            CMD.Parameters.AddWithValue("@EsServ" & p, EsServ)
            CMD.Parameters.AddWithValue("@EsUnid" & p, EsUnid)
            CMD.Parameters.AddWithValue("@CodItem" & p, CodItem)
            CMD.Parameters.AddWithValue("@Cantidad" & p, Cantidad)
            CMD.Parameters.AddWithValue("@Precio" & p, Precio)
            CMD.Parameters.AddWithValue("@EsExento" & p, EsExento)
            CMD.Parameters.AddWithValue("@EsMonedaRef" & p, EsMonedaRef)
            CMD.Parameters.AddWithValue("@PrecioFactor" & p, PrecioFactor)
            CMD.Parameters.AddWithValue("@Descto" & p, Descto)
            CMD.Parameters.AddWithValue("@CodTaxs" & p, CodTaxs)
            CMD.Parameters.AddWithValue("@CodClie" & p, CodClie)
            CMD.Parameters.AddWithValue("@UsaServ" & p, UsaServ)
            CMD.Parameters.AddWithValue("@CodMeca" & p, CodMeca)
            ' Each row adds one block to the script. The insert branch leaves out NroUnico, and
            ' SCOPE_IDENTITY() then reads the generated value. Both branches add @@ERROR to
            ' @NUMERRORS immediately after their statement, so any failing row is counted.
            SQLAux += "---------------------------------------------------------------------------------
        SET @ESNUEVO='" & EsNuevo_F & "'
        IF @ESNUEVO='1'
            BEGIN
                INSERT INTO SAITFL(CodFacL,EsServ,EsUnid,CodItem,Cantidad,Precio,EsExento,EsMonedaRef,
                                   PrecioFactor,Descto,CodTaxs,CodClie,UsaServ,CodMeca)
                            VALUES(@CodFacL" & p & ",@EsServ" & p & ",@EsUnid" & p & ",@CodItem" & p & ",@Cantidad" & p & ",@Precio" & p & ",@EsExento" & p & ",@EsMonedaRef" & p & ",
                                   @PrecioFactor" & p & ",@Descto" & p & ",@CodTaxs" & p & ",@CodClie" & p & ",@UsaServ" & p & ",@CodMeca" & p & ")
                            SET @NUMERRORS=@NUMERRORS+@@ERROR;
                            SET @NROUNICO_N=SCOPE_IDENTITY()
            END
        ELSE
            BEGIN
                UPDATE SAITFL SET 
                                EsServ=@EsServ" & p & ",EsUnid=@EsUnid" & p & ",CodItem=@CodItem" & p & ",Cantidad=@Cantidad" & p & ",Precio=@Precio" & p & ",EsExento=@EsExento" & p & ",EsMonedaRef=@EsMonedaRef" & p & ",
                                   PrecioFactor=@PrecioFactor" & p & ",Descto=@Descto" & p & ",CodTaxs=@CodTaxs" & p & ",CodClie=@CodClie" & p & ",UsaServ=@UsaServ" & p & ",CodMeca=@CodMeca" & p & "
                WHERE NroUnico=@NroUnico" & p & "
                            SET @NUMERRORS=@NUMERRORS+@@ERROR;
            END;"
            ' The line break keeps consecutive row blocks on separate lines of the script.
            SQLAux += vbCrLf
        Next
        ' Trim removes the trailing line break left after the last block. With an empty DT the
        ' script body is empty, and the transaction opens and commits without changing anything.
        SQLAux = Trim(SQLAux)
        ' SERIALIZABLE isolation and the named transaction ITEMFL cover all the row blocks
        ' together. If @NUMERRORS is above 0, every insert or update in this call is rolled back.
        SQL = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
    BEGIN TRANSACTION ITEMFL
        SET DATEFORMAT YMD;
        DECLARE @NUMERRORS INT
        DECLARE @NROUNICO_N INT
        DECLARE @NROUNICO VARCHAR(10)
        DECLARE @ESNUEVO INT
        SET @NUMERRORS=0;
        
" & SQLAux & "
---------------------------------------------------------------------------------
IF @NUMERRORS>0
   ROLLBACK TRANSACTION ITEMFL;
ELSE
   COMMIT TRANSACTION ITEMFL;
SELECT @NUMERRORS AS ERROR, ISNULL(@NROUNICO, 0) AS NROUNICO,ISNULL(@NROUNICO_N, 0) AS NROUNICO_N;"
        ' @NROUNICO_N holds SCOPE_IDENTITY after the last insert, so when several rows are inserted
        ' it reflects only the final one.
        CMD.CommandText = SQL
        CMD.Connection = cnn
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            ' A failure at the client, such as a conversion error raised as an exception, is shown
            ' in a message box and not rethrown, so the caller cannot tell the save failed.
            MessageBox.Show(ex.Message, "Error al guardar en SAITFL", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sets the EsItemsClie flag on one batch header. The integer is placed directly into the SQL
    ''' text as a number, while CodFacL goes in as a parameter.
    ''' </summary>
    Public Sub ModificarTipoItem(ByRef CodFacL_F As String, EsItemsClie_F As Integer)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    UPDATE SAFALO SET EsItemsClie=" & EsItemsClie_F & " WHERE (CodFacL=@CodFacL)"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar tipo de Items clie en SAFALO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Running this twice for the same customer adds nothing the second time, because every default
    ''' CodItem is then already present for that customer. The copies receive new NroUnico values
    ''' from the insert.
    ''' </summary>
    Public Sub ImportarItemsPpalClien(ByRef CodFacL_F As String, CodClie_F As String)
        Dim SQL As String
        Conexion()
        ' This copies the batch's default rows (no customer) to the given customer, skipping the
        ' items that the customer already holds in this batch.
        SQL = "SET DATEFORMAT YMD;
    INSERT INTO SAITFL(CodFacL,EsServ,EsUnid,CodItem,Cantidad,Precio,EsExento,EsMonedaRef,PrecioFactor,Descto,CodTaxs,CodClie,UsaServ,CodMeca)
        SELECT CodFacL,EsServ,EsUnid,CodItem,Cantidad,Precio,EsExento,EsMonedaRef,PrecioFactor,Descto,CodTaxs,@CodClie,UsaServ,CodMeca FROM SAITFL
    WHERE CodFacL=@CodFacL AND ISNULL(CodClie,'')='' AND (CodItem NOT IN(SELECT CodItem FROM SAITFL WHERE CodClie=@CodClie AND CodFacL=@CodFacL))"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al importar Items a cliente", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Links a customer to a batch only if the pair is not already in SACLILOT, so repeated calls
    ''' with the same pair leave exactly one row.
    ''' </summary>
    Public Sub GuardarClientesFactLotes(ByRef CodFacL_F As String, CodClie_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    IF NOT EXISTS(SELECT TOP 1 * FROM SACLILOT WITH (NOLOCK) WHERE (CodClie=@CodClie) AND (CodFacL=@CodFacL))
        BEGIN
            INSERT INTO SACLILOT(CodFacL,CodClie) VALUES(@CodFacL,@CodClie);
        END;"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar clientes en SACLILOT", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Removes the customer's link and that customer's items in this batch. With CodClie_F "" or
    ''' Nothing it deletes default rows whose CodClie is an empty string, but not rows whose CodClie
    ''' is null.
    ''' </summary>
    Public Sub BorrarClieFactLote(ByRef CodFacL_F As String, CodClie_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SACLILOT WHERE (CodFacL=@CodFacL) AND (CodClie=@CodClie);
    DELETE FROM SAITFL   WHERE (CodFacL=@CodFacL) AND (CodClie=@CodClie);"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        CMD.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar clientes en lote", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Unlinks every customer from the batch and deletes their items. CodClie&lt;&gt;'' keeps the
    ''' default rows, and rows with a null CodClie are kept too, because comparing null gives
    ''' unknown.
    ''' </summary>
    Public Sub BorrarClieFactLote2(ByRef CodFacL_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SACLILOT WHERE (CodFacL=@CodFacL);
    DELETE FROM SAITFL   WHERE (CodFacL=@CodFacL) AND (CodClie<>'');"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar clientes en lote2", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Both keys must match, so a NroUnico that belongs to another batch deletes nothing.
    ''' </summary>
    Public Sub BorrarItemFactLote(ByRef CodFacL_F As String, NroUnico_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SAITFL WHERE (CodFacL=@CodFacL) AND (NroUnico=@NroUnico)"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        CMD.Parameters.AddWithValue("@NroUnico", If(NroUnico_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar items", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the customer's items but keeps the customer's SACLILOT link. This differs from
    ''' BorrarClieFactLote, which removes the link as well.
    ''' </summary>
    Public Sub BorrarItemFactLoteClie(ByRef CodFacL_F As String, CodClie_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SAITFL WHERE (CodFacL=@CodFacL) AND (CodClie=@CodClie)"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        CMD.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar items cliente", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Removes the header, all item rows and all customer links for the code, leaving nothing in
    ''' the three tables under that CodFacL.
    ''' </summary>
    Public Sub BorrarFactLote(ByRef CodFacL_F As String)
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SAFALO WHERE (CodFacL=@CodFacL)
    DELETE FROM SAITFL WHERE (CodFacL=@CodFacL)
    DELETE FROM SACLILOT WHERE (CodFacL=@CodFacL)"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        CMD.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar factura en lote", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes customer links and items whose CodFacL has no header in SAFALO. Because NOT IN is
    ''' used, a single null CodFacL in SAFALO would make both deletes match no rows.
    ''' </summary>
    Public Sub BorrarClieItemsMantenimiento()
        Dim SQL As String
        Conexion()
        SQL = "SET DATEFORMAT YMD;
    DELETE FROM SACLILOT WHERE CodFacL NOT IN(SELECT CodFacL FROM SAFALO);
    DELETE FROM SAITFL   WHERE CodFacL NOT IN(SELECT CodFacL FROM SAFALO);"
        Dim CMD As New SqlClient.SqlCommand(SQL, cnn)
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar clientes en lote", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
End Module
