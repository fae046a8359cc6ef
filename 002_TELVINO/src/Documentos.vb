''' <summary>
''' Keeps shared document state in public fields and provides routines that set up and use SQL
''' Server objects for batch invoicing, plus report printing and emailing. The setup routines create
''' a header table only if it is missing, and drop and then re-create a digit-stripping function, a
''' stock-adjusting procedure and a view of batch invoice lines. Each database routine calls
''' Conexion, runs one command on the shared cnn, shows any failure in a message box instead of
''' throwing, and closes the connection in Finally. Each Crear routine for the function, procedure
''' or view must follow its Borrar routine, since CREATE fails when the object already exists.
''' VerUltNroCtrl needs FN_SoloNum_DMX, and MostrarProdServFacL needs the view. The report routines
''' go through ImprimirRPT and write their progress and errors to a Label.
''' </summary>
Module Documentos
    Public NumeroDL, NumeroD, NroUnico, NroCtrol As String, PrefNroCtrol As String, EsItemClie As Integer, EsServ As Integer,
           EsUnid As Integer, UsaServ As Integer, EsExento As Integer, EsCtrol As Integer, FechaE As String, FechaV As String,
           CodFacL As String, CodInst As String, CodClie As String, CodVend As String, CodOper As String, CodUbic As String,
           CodItem As String, CodMeca As String, CodTaxs As String, DesVend As String, DesOper As String, TipoOpe As String,
           TipoFac As String, TipoDoc As String, ApliClie As String, DiasCred As String
    ''' <summary>
    ''' All five names get the Decimal type, because in a VB declaration the As clause applies to
    ''' every name listed before it.
    ''' </summary>
    Public TasaSaint, Descto, Cantidad, Precio, MtoTax As Decimal
    ''' <summary>
    ''' There are ten description slots to match the Descrip1 to Descrip10 columns of
    ''' ALMEDOR_PRODSERVFACL, where only the first three are filled from the item.
    ''' </summary>
    Public Descrip1, Descrip2, Descrip3, Descrip4, Descrip5, Descrip6, Descrip7, Descrip8, Descrip9, Descrip10 As String
    Public Coment1, Coment2, Coment3, Coment4, Coment5, Coment6, Coment7, Coment8, Coment9, Coment10 As String
    ''' <summary>
    ''' These tables are created once with the module, so every caller shares the same instances and
    ''' their rows.
    ''' </summary>
    Public DTITEM As New DataTable, DT_CLIE As New DataTable, DT_ITEM As New DataTable
    ''' <summary>
    ''' OBJECT_ID returns NULL only when no user table of that name exists, so repeated calls leave
    ''' an existing GDMDOCLOTE and its rows untouched. ID is an identity column, so inserts must not
    ''' supply it.
    ''' </summary>
    Public Sub CrearTablaDocLotes()
        Conexion()
        Dim QuerySql = "SET DATEFORMAT YMD;
    IF OBJECT_ID (N'dbo.GDMDOCLOTE', N'U') IS NULL
        BEGIN
            CREATE TABLE GDMDOCLOTE(
				 ID INT IDENTITY (1, 1) PRIMARY KEY NOT NULL,
                 NumeroDL VARCHAR(20),
				 TipoFac  VARCHAR(5),
				 Descrip  VARCHAR(60),
                 CodFacL  VARCHAR(20),
                 CodVend  VARCHAR(20),
                 CodOper  VARCHAR(20),
                 CodUbic  VARCHAR(20),
                 CodUsua  VARCHAR(20),
                 CodEsta  VARCHAR(20),
				 FechaE   DATETIME,
                 FechaV   DATETIME,
                 FechaT   DATETIME);
        END;"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de GDMDOCLOTE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Conexion opened cnn, so closing it here in Finally runs on both success and failure.
            ' This lets the next routine call Conexion again.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The function is looked up by name in sysobjects and dropped only if found. This must run
    ''' before CrearFN_SoloNum, because CREATE FUNCTION fails when the function already exists.
    ''' </summary>
    Public Sub BorrarFN_SoloNum()
        Conexion()
        Dim QuerySql = "IF EXISTS (SELECT * FROM sysobjects WHERE name='FN_SoloNum_DMX') 
    BEGIN
        DROP FUNCTION [dbo].[FN_SoloNum_DMX]
    END;"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar función FN_SoloNum_DMX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' This must precede CrearVistaProdServFacL for the same reason: CREATE VIEW fails on an
    ''' existing name.
    ''' </summary>
    Public Sub BorrarVistaProdServFacL()
        Conexion()
        Dim QuerySql = "IF EXISTS (SELECT * FROM sysobjects WHERE name='ALMEDOR_PRODSERVFACL') 
                 BEGIN
                 DROP VIEW [dbo].[ALMEDOR_PRODSERVFACL]
                 END"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista productos y servicios facturacion lote", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' This must precede CrearSP_Existencias, because CREATE PROCEDURE fails when the procedure
    ''' already exists.
    ''' </summary>
    Public Sub BorrarSP_Existencias()
        Conexion()
        Dim QuerySql = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ALMEDOR_ACT_EXISTENCIAS') 
                 BEGIN
                 DROP PROCEDURE [dbo].[SP_ALMEDOR_ACT_EXISTENCIAS]
                 END"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar proc SP_ALMEDOR_ACT_EXISTENCIAS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' PATINDEX finds the first non-digit, STUFF deletes that one character, and the loop repeats
    ''' until none is left, so 'A-12B3' becomes '123'. A NULL input makes PATINDEX return NULL, the
    ''' loop never runs, and ISNULL returns '0'.
    ''' </summary>
    Public Sub CrearFN_SoloNum()
        Conexion()
        Dim QuerySql = "CREATE FUNCTION [dbo].[FN_SoloNum_DMX]
	(@StrAlphaNumeric VARCHAR(256))
RETURNS VARCHAR(256) WITH ENCRYPTION AS
	BEGIN
		DECLARE @intAlpha INT
			SET @intAlpha = PATINDEX('%[^0-9]%', @StrAlphaNumeric)
				BEGIN
					WHILE @intAlpha > 0
						BEGIN
							SET @StrAlphaNumeric = STUFF(@strAlphaNumeric, @intAlpha, 1, '' )
							SET @intAlpha = PATINDEX('%[^0-9]%', @StrAlphaNumeric )
						END;
                END;
		RETURN ISNULL(@StrAlphaNumeric,0)
	END;"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear función FN_SoloNum_DMX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The period is built by removing hyphens from the date string and keeping six characters, so
    ''' a 'YYYY-MM-DD' value gives 'YYYYMM'. The first time a branch, product and location is
    ''' touched in that period, the current SAEXIS row is copied to SAINITI before any change.
    ''' Cantidad goes to EXUNIDAD when EsUnidad is 1 and to EXISTEN when it is 0. If no row was
    ''' updated, a new row is inserted. When the pack size is above 1, whole packs of units are
    ''' folded into EXISTEN: for example, 25 units with a pack of 12 gives FLOOR 2, leaving 1 unit
    ''' and adding 2 to EXISTEN. SAPROD then receives the sums over all SAEXIS rows for the product.
    ''' </summary>
    Public Sub CrearSP_Existencias()
        Conexion()
        Dim QuerySql = "CREATE PROCEDURE SP_ALMEDOR_ACT_EXISTENCIAS
         (@CodSucu varchar(5), 
          @CodProd varchar(15),
          @CodUbic varchar(10), 
          @Cantidad Decimal(28,4), 
          @EsUnidad SmallInt,
          @FECHAE   VARCHAR(25))
WITH ENCRYPTION AS 
BEGIN
  DECLARE
     @PERIODO   VARCHAR(10),
     @MAXEMPAQ  DECIMAL(28,4),
     @UNDEMPAQ  DECIMAL(28,4),
     @CANTEMPAQ DECIMAL(28,4);
  SET @PERIODO=SUBSTRING(REPLACE(@FECHAE,'-',''),1,6);
  SELECT @CANTEMPAQ=IIF(CANTEMPAQ=0,1,CANTEMPAQ) FROM SAPROD WITH (NOLOCK) WHERE CODPROD=@CODPROD

      IF NOT EXISTS(SELECT CODPROD FROM SAINITI WITH (NOLOCK) WHERE (CODSUCU=@CODSUCU) AND 
		 		                                                    (CODPROD=@CODPROD) AND 
					                                                (CODUBIC=@CODUBIC) AND 
					                                                (PERIODO=@PERIODO)) 
         INSERT INTO SAINITI (CodSucu,CodProd,CodUbic,Periodo,ExInicial,ExUndIni) 
                SELECT @CodSucu,CodProd,@CodUbic,@Periodo,Existen,ExUnidad 
                FROM SAEXIS WITH (NOLOCK) WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
      UPDATE SAEXIS SET 
             EXUNIDAD=EXUNIDAD+ IIF(@ESUNIDAD=1,@CANTIDAD,0),
             EXISTEN =EXISTEN+  IIF(@ESUNIDAD=0,@CANTIDAD,0)
       WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
  IF (@@ROWCOUNT=0)
     INSERT SAEXIS (CODSUCU,CODPROD, CODUBIC, EXISTEN, EXUNIDAD) 
	        VALUES (@CODSUCU,@CODPROD,@CODUBIC, 
					IIF(@ESUNIDAD=0,@CANTIDAD,0), 
			        IIF(@ESUNIDAD=1,@CANTIDAD,0));
  IF (@CANTEMPAQ>1)
     BEGIN
       UPDATE SAEXIS 
          SET EXUNIDAD=EXUNIDAD-FLOOR(EXUNIDAD/@CANTEMPAQ)*@CANTEMPAQ,
              EXISTEN=EXISTEN+FLOOR(EXUNIDAD/@CANTEMPAQ) 
        WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
       UPDATE SALOTE 
          SET CANTIDADU=CANTIDADU-FLOOR(CANTIDADU/@CANTEMPAQ)*@CANTEMPAQ,
              CANTIDAD=CANTIDAD+FLOOR(CANTIDADU/@CANTEMPAQ) 
        WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
     END;
  UPDATE SAPROD SET 
         EXISTEN =EX.EXISTEN,
         EXUNIDAD=EX.EXUNIDAD
    FROM (SELECT SUM(EXISTEN)  AS EXISTEN, 
                 SUM(EXUNIDAD) AS EXUNIDAD 
            FROM SAEXIS WITH (NOLOCK)
           WHERE (CODPROD=@CODPROD)) AS EX 
   WHERE (CodProd=@CodProd);
END;"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear proc SP_ALMEDOR_ACT_EXISTENCIAS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Product lines (EsServ 0) join SAPROD and service lines (EsServ 1) join SASERV, and lines
    ''' with any other EsServ value are left out. SACONF is joined on 1=1 to give every row its
    ''' Factor. With EsMonedaRef 0, the price is Precio minus Descto; otherwise it is Factor times
    ''' PrecioFactor and Descto becomes 0. For example, Precio 100, Descto 10, Cantidad 3 and a tax
    ''' of 16 give Precio 90, TotalItem 270, MtoTax 43.2, PriceO 100 and MtoTaxO 16. Exempt lines
    ''' get a tax of 0.
    ''' </summary>
    Public Sub CrearVistaProdServFacL()
        Conexion()
        Dim QuerySql = "CREATE VIEW [dbo].[ALMEDOR_PRODSERVFACL] WITH ENCRYPTION AS
        WITH X AS(
            SELECT 
                ISNULL(A.CodClie,'')CodClie,A.CodItem,
                C.Descrip Descrip1,C.Descrip2,C.Descrip3,'' Descrip4,'' Descrip5,'' Descrip6,'' Descrip7,'' Descrip8,'' Descrip9,'' Descrip10,
                IIF(A.UsaServ=0,'',ISNULL(A.CodMeca,''))CodMeca,B.CodVend,
                C.Refere,A.Cantidad,
                IIF(A.EsUnid=0,C.Unidad,C.UndEmpaq)Unidad,
                C.Existen ExistAnt,C.ExUnidad ExistAntU,A.PrecioFactor Factor,C.CostPro Costo,
                CAST(IIF(A.EsMonedaRef=0,A.Precio,E.Factor*A.PrecioFactor)AS DECIMAL(18,4)) PriceO,
                CAST(IIF(A.EsMonedaRef=0,A.Precio,E.Factor*A.PrecioFactor)*IIF(A.EsExento=1,0,ISNULL(D.MtoTax,0))/100 AS DECIMAL(18,4)) MtoTaxO,
                CAST(IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor) AS DECIMAL(18,4)) Precio,
                IIF(A.EsMonedaRef=0,A.Descto,0) Descto,
                CAST(((IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor))*A.Cantidad)*IIF(A.EsExento=1,0,ISNULL(D.MtoTax,0))/100 AS DECIMAL(18,4)) MtoTax,
                CAST(IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor)*A.Cantidad AS DECIMAL(18,4))TotalItem,
                ISNULL(A.CodTaxs,'')CodTaxs,A.EsServ,A.EsUnid,A.EsExento,A.UsaServ,C.DEsComp,A.EsMonedaRef,
                A.NroUnico,A.CodFacL
                FROM SAITFL A
                INNER JOIN SAFALO B ON B.CodFacL=A.CodFacL
                LEFT JOIN SAPROD  C ON C.CodProd=A.CodItem
                LEFT JOIN SATAXES D ON D.CodTaxs=A.CodTaxs
                LEFT JOIN SACONF  E ON 1=1
                WHERE A.EsServ=0
        UNION ALL
                SELECT 
                ISNULL(A.CodClie,'')CodClie,A.CodItem,
                C.Descrip Descrip1,C.Descrip2,C.Descrip3,'' Descrip4,'' Descrip5,'' Descrip6,'' Descrip7,'' Descrip8,'' Descrip9,'' Descrip10,
                IIF(A.UsaServ=0,'',ISNULL(A.CodMeca,''))CodMeca,B.CodVend,
                ''Refere,A.Cantidad,C.Unidad,0 ExistAnt,0 ExistAntU,A.PrecioFactor Factor,C.Costo,
                CAST(IIF(A.EsMonedaRef=0,A.Precio,E.Factor*A.PrecioFactor)AS DECIMAL(18,4)) PriceO,
                CAST(IIF(A.EsMonedaRef=0,A.Precio,E.Factor*A.PrecioFactor)*IIF(A.EsExento=1,0,ISNULL(D.MtoTax,0))/100 AS DECIMAL(18,4)) MtoTaxO,
				CAST(IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor) AS DECIMAL(18,4)) Precio,
                IIF(A.EsMonedaRef=0,A.Descto,0) Descto,
				CAST(((IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor))*A.Cantidad)*IIF(A.EsExento=1,0,ISNULL(D.MtoTax,0))/100 AS DECIMAL(18,4)) MtoTax,
				CAST(IIF(A.EsMonedaRef=0,A.Precio-A.Descto,E.Factor*A.PrecioFactor)*A.Cantidad AS DECIMAL(18,4))TotalItem,
                ISNULL(A.CodTaxs,'')CodTaxs,A.EsServ,A.EsUnid,A.EsExento,A.UsaServ,0 DEsComp,A.EsMonedaRef,
                A.NroUnico,A.CodFacL
                FROM SAITFL A
                INNER JOIN SAFALO B ON B.CodFacL=A.CodFacL
                LEFT JOIN SASERV  C ON C.CodServ=A.CodItem
                LEFT JOIN SATAXES D ON D.CodTaxs=A.CodTaxs
                LEFT JOIN SACONF  E ON 1=1
                WHERE A.EsServ=1)
        SELECT *,'' NroLinea FROM X"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista productos y servicios", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The CodFacL filter is added only when a code is given, and it is passed as a parameter.
    ''' EsItemClie "0" keeps lines with an empty CodClie, and any other value, including "", keeps
    ''' lines with a client. Rows come back ordered by CodClie and then NroUnico, or as Nothing
    ''' after an error.
    ''' </summary>
    Public Function MostrarProdServFacL(ByRef CodFacL_F As String, EsItemClie_F As String) As DataTable
        Dim CodFacL_W As String = "", EsItemClie_W As String = ""
        If CodFacL_F <> "" Then CodFacL_W = "AND A.CodFacL=@CodFacL "
        If EsItemClie_F = "0" Then EsItemClie_W = "AND A.CodClie='' " Else EsItemClie_W = "AND A.CodClie<>'' "
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.* FROM ALMEDOR_PRODSERVFACL A
                                  WHERE (1=1) " & CodFacL_W & EsItemClie_W & " ORDER BY CodClie,NroUnico")
            If CodFacL_F <> "" Then cmd.Parameters.AddWithValue("@CodFacL", CodFacL_F)
            cmd.Connection = cnn
            ' For a SELECT, ExecuteNonQuery returns -1, which converts to True, so the adapter
            ' then runs the query again to fill the table.
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SACLILOT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Nothing arguments are sent as "" through If(x, ""). CodUsua comes from the settings and
    ''' CodEsta from Estacion. FechaT is set by the server with GETDATE(). The dates arrive as
    ''' strings and are read in year-month-day order because of SET DATEFORMAT YMD.
    ''' </summary>
    Public Sub InsertarDocFacL(ByRef NumeroDL_F As String, TipoFac_F As String, Descrip_F As String, CodFacL_F As String, CodVend_F As String,
                               CodOper_F As String, CodUbic_F As String, FechaE_F As String, FechaV_F As String)
        Conexion()
        ' The insert runs only while GDMDOCLOTE has no row with an empty NumeroDL. Once such a row
        ' exists, later calls write nothing and raise no error.
        Dim QuerySql = "SET DATEFORMAT YMD;
    IF NOT EXISTS(SELECT TOP 1 NumeroDL FROM GDMDOCLOTE WHERE NumeroDL='')
        BEGIN
            INSERT INTO GDMDOCLOTE (NumeroDL,TipoFac,Descrip,CodFacL,CodVend,CodOper,CodUbic,FechaE,FechaV,FechaT,CodUsua,CodEsta)
                            VALUES (@NumeroDL,@TipoFac,@Descrip,@CodFacL,@CodVend,@CodOper,@CodUbic,@FechaE,@FechaV,GETDATE(),@CodUsua,@CodEsta)
        END;"
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Query.Parameters.AddWithValue("@NumeroDL", If(NumeroDL_F, ""))
        Query.Parameters.AddWithValue("@TipoFac", If(TipoFac_F, ""))
        Query.Parameters.AddWithValue("@Descrip", If(Descrip_F, ""))
        Query.Parameters.AddWithValue("@CodFacL", If(CodFacL_F, ""))
        Query.Parameters.AddWithValue("@CodVend", If(CodVend_F, ""))
        Query.Parameters.AddWithValue("@CodOper", If(CodOper_F, ""))
        Query.Parameters.AddWithValue("@CodUbic", If(CodUbic_F, ""))
        Query.Parameters.AddWithValue("@FechaE", If(FechaE_F, ""))
        Query.Parameters.AddWithValue("@FechaV", If(FechaV_F, ""))
        Query.Parameters.AddWithValue("@CodUsua", My.Settings.CodUsua & "")
        Query.Parameters.AddWithValue("@CodEsta", Estacion & "")
        Try
            Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar información de documentos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Function VerUltNroCtrl() As String
        Conexion()
        ' Takes the digits of each NroCtrol, drops leading zeros and adds one to the largest, so
        ' 'A-000123' gives 123 and 124 is returned. A value made only of zeros makes PATINDEX
        ' return 0, so STUFF gets a length of -1 and returns NULL, which ISNULL turns into 0.
        ' An empty SAFACT gives 1. FN_SoloNum_DMX must exist before this runs.
        Dim QuerySql = "SELECT 
ISNULL(MAX(CONVERT(NUMERIC(38,0),
ISNULL(STUFF(DBO.FN_SoloNum_DMX(ISNULL(NroCtrol,0)), 1, PATINDEX('%[^0]%', DBO.FN_SoloNum_DMX(ISNULL(NroCtrol,0))) - 1, ''),0))),0)+1 NroCtrol
FROM SAFACT WITH (NOLOCK) "
        Dim Query As New SqlClient.SqlCommand(QuerySql, cnn)
        Dim Result As String = ""
        Try
            ' MAX over an empty table still yields one row, so Read normally succeeds and Result
            ' stays "" only if no row comes back. The reader ends when Finally closes cnn.
            Dim R As SqlClient.SqlDataReader = Query.ExecuteReader
            If R.Read Then
                ' The numeric value is converted implicitly to text, so 124 is returned as "124".
                ' Callers must handle both "" and the Nothing that is returned after an error.
                Result = R.Item("NroCtrol")
            End If
            Return Result
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver ultimo Nro. Control SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Nothing is done unless EnvEmail is 1 and an address is given. Failures are written to the
    ''' label together with RespCorreo, not shown in a message box.
    ''' </summary>
    Public Sub EnviarCorreoFormatoVentas(ByRef NombReport_F As String, Email_F As String, NroUnico_F As String, NumeroD_F As String, TipoFac_F As String, Label As Label)
        If EnvEmail = 1 And Email_F <> "" Then 'Envio de Correo
            Try
                MultiCorreo = Email_F
                Label.Refresh()
                Label.Text = "Creando reporte..."
                Label.Refresh()
                ' CreateDirectory does nothing if the folder exists. Deleting every PDF in it
                ' leaves only the attachment built below, so an earlier report is never sent by
                ' mistake.
                My.Computer.FileSystem.CreateDirectory(RutReportEmail)
                For Each deleteFile In System.IO.Directory.GetFiles(RutReportEmail, "*.pdf")
                    System.IO.File.Delete(deleteFile)
                Next
                ' The parts are concatenated directly, so RutReportEmail must end with a path
                ' separator. For example, report "Factura" with NumeroD "55" gives RutReportEmail
                ' & "Factura Nro 55.pdf".
                Dim ArchivoAdjunto As String = RutReportEmail & NombReport_F & " Nro " & NumeroD_F & ".pdf"
                ' The field list, the quoted values and the operators line up by position, so
                ' NroUnico, NumeroD and TipoFac are each compared with "=" to their own value.
                ImprimirRPT("0", NombReport_F, ArchivoAdjunto, "1", "NroUnico,NumeroD,TipoFac", "'" & NroUnico_F & "','" & NumeroD_F & "','" & TipoFac_F & "'", "=,=,=", "PDF")
                Label.Refresh()
                Label.Text = "Reporte creado..."
                Label.Refresh()
                Label.Text = "Enviando reporte..."
                Label.Refresh()
                Dim Destinatario As String = MultiCorreo       ''Destinatario
                Asunto = NombReport_F
                ' The body is built from the company, user and level names in My.Settings, and its
                ' line breaks come from the literal itself.
                Dim Mensaje As String = "Un placer en saludarle a nombre de nuestra organización 
" & My.Settings.EmpAct & "
Adjunto enviamos los siguientes documentos 
1. " & NombReport_F & " Nro. " & NumeroD_F & "
Att. 
" & My.Settings.DesUsua & "
Departamento. 
" & My.Settings.DesNivl
                Enviar_Correo(Destinatario, "", "", Asunto, Mensaje, ArchivoAdjunto)
                Label.Refresh()
                Label.Text = "Correos procesados..."
            Catch ex As Exception
                Label.Refresh()
                Label.Text = "Error al enviar reporte..." & vbCrLf & RespCorreo & vbCrLf & ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens unless ImpReport is 1. The report is filtered on a single NumeroDL, and any
    ''' error goes to the label instead of being thrown.
    ''' </summary>
    Public Sub ImprimirReporteVentas(ByVal NombReport_F As String, NombreImpre_Rep As String, Cant_Rep As Integer, NumeroDL_D As String, Label As Label)
        If ImpReport = 1 Then 'Impresion de Documento
            Try
                ' Refresh repaints the label immediately, so each status text shows while the next
                ' step runs.
                Label.Refresh()
                Label.Text = "Imprimiendo reporte..."
                ImprimirRPT("0", NombReport_F, NombreImpre_Rep, Cant_Rep, "NumeroDL", "'" & NumeroDL_D & "'", "=", "Printer")
                Label.Refresh()
                Label.Text = "Reporte enviado a impresora..."
                ' The shared CantCopia and NombreImp are cleared only after a successful send. If
                ' ImprimirRPT throws, they keep their values.
                CantCopia = Nothing
                NombreImp = ""
            Catch ex As Exception
                Label.Refresh()
                Label.Text = "Error al imprimir reporte..." & vbCrLf & ex.Message
            End Try
        End If
    End Sub
End Module
