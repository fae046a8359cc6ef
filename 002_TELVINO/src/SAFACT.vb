' Reads and deletes sales documents in SAFACT and the lot table GDMDOCLOTE, using the shared
' Conex.cnn connection and the Conex.cmd command that each Mostrar call replaces. The two Mostrar
' functions build a WHERE clause from whichever text arguments are non-empty. Each returns the
' joined rows as a DataTable, or Nothing after showing an error box. TiposFacturacion and
' NombresTipoFac turn a quote-separated type list into numbered @TipoFac parameters. The two
' Borrar subs send one T-SQL batch that runs inside a serializable transaction and reports an
' error total, either for a single NumeroD or for every document sharing a NumeroDL.
Imports System.Data
Imports System.Data.SqlClient


Module SAFACT
    ''' <summary>
    ''' Each filter argument that is empty, or Nothing (which VB compares equal to ""), leaves its
    ''' clause out. With every argument empty, all SAFACT rows come back, newest FechaE first. The
    ''' fragments are fixed text with placeholders, and every user value reaches SQL through a
    ''' parameter.
    ''' </summary>
    Public Function MostrarSAFACT(ByRef CodClie_Doc As String, TipoFac_Doc As String, NumeroD_Doc As String, Filtro_Doc As String, CodUsua_Doc As String, FechaDesde As String, FechaHasta As String) As DataTable

        Dim Condicional_Cliente As String = ""
        Dim Condicional_Filtro As String = ""
        Dim Condicional_Tipo As String = ""
        Dim TiposFac As String() = {}
        Dim Condicional_Numero As String = ""
        Dim Condicional_FechaEmision As String = ""
        Dim Condicional_Usuario As String = ""

        If Not CodClie_Doc = "" Then
            Condicional_Cliente = "AND A.CodClie =@CodClie "
        End If

        ' This is a prefix match on either the number or the description, so filter "12" matches
        ' NumeroD "1205". Any % or _ in the filter still acts as a LIKE wildcard.
        If Not Filtro_Doc = "" Then
            Condicional_Filtro = "AND (A.NumeroD LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%')  "
        End If

        If Not TipoFac_Doc = "" Then
            ' TiposFac and the IN list come from the same count, so placeholder @TipoFacN always
            ' pairs with the N-th value added in the loop below. For example, "A','E" gives
            ' {"A","E"} and IN(@TipoFac0,@TipoFac1).
            TiposFac = TiposFacturacion(TipoFac_Doc)
            Condicional_Tipo = "AND A.TipoFac IN(" + NombresTipoFac(TiposFac.Length) + ") "
        End If

        If Not NumeroD_Doc = "" Then
            Condicional_Numero = "AND A.NumeroD =@NumeroD "
        End If

        ' The date range applies only when both ends are given; with one end missing, no date
        ' filter is added. A start-of-day time is appended to the first end and 23:59:59 to the
        ' second inside SQL, so both boundary days are covered whole.
        If Not FechaDesde = "" And Not FechaHasta = "" Then
            Condicional_FechaEmision = "AND A.FechaE BETWEEN @FechaDesde + ' 00:00:00' AND @FechaHasta + ' 23:59:59' "
        End If

        If Not CodUsua_Doc = "" Then
            Condicional_Usuario = "AND A.CodUsua=@CodUsua "
        End If

        Try
            Conex.Conexion()
            ' WHERE (1=1) lets every fragment begin with AND in any combination. The LEFT JOINs
            ' keep documents whose operator, user, seller, location or client code has no match,
            ' leaving that description or Email NULL.
            Conex.cmd = New SqlCommand("SELECT
								  A.NumeroD,A.Descrip,A.FechaE,A.TipoFac,A.CodClie,A.NroUnico,
								  A.CodOper,B.Descrip DesOper,F.Email,
                                  A.CodUsua,C.Descrip DesUsua,A.CodVend,E.Descrip DesVend,A.CodUbic,D.Descrip DesUbic,
                                  A.Direc1,A.Direc2,A.OTipo,A.ONumero,A.FechaV,A.Telef,A.ID3,
                                  A.MtoTotal,A.MtoTax,A.Fletes,A.TGravable,A.TExento,A.Descto1,A.Descto2,A.Contado,A.Credito,A.TotalPrd,A.TotalSrv,
                                  A.Notas1,A.Notas2,A.Notas3,A.Notas4,A.Notas5,A.Notas6,A.Notas7,A.Notas8,A.Notas9,A.Notas10
                                  FROM SAFACT A WITH (NOLOCK)
                                  LEFT JOIN SAOPER B WITH (NOLOCK) ON B.CodOper=A.CodOper
                                  LEFT JOIN SSUSRS C WITH (NOLOCK) ON C.CodUsua=A.CodUsua
                                  LEFT JOIN SAVEND E WITH (NOLOCK) ON E.CodVend=A.CodVend
								  LEFT JOIN SADEPO D WITH (NOLOCK) ON D.CodUbic=A.CodUbic
                                  LEFT JOIN SACLIE F WITH (NOLOCK) ON F.CodClie=A.CodClie
                                  WHERE (1=1)
                                  " + Condicional_Cliente + Condicional_Filtro + Condicional_FechaEmision + Condicional_Usuario + Condicional_Tipo + Condicional_Numero + "
                                  ORDER BY A.FechaE DESC")
            Conex.cmd.Connection = Conex.cnn
            ' Every parameter is added whether or not its clause is in the text, and unreferenced
            ' ones do not affect the result. If(x, "") turns a Nothing argument into an empty
            ' string, so AddWithValue always receives a value.
            Conex.cmd.Parameters.AddWithValue("@CodClie", If(CodClie_Doc, ""))
            ' One parameter is added per extracted type, named to match NombresTipoFac. With no
            ' type filter, TiposFac is empty and the loop adds none.
            For i As Integer = 0 To TiposFac.Length - 1
                Conex.cmd.Parameters.AddWithValue("@TipoFac" & i, TiposFac(i))
            Next
            Conex.cmd.Parameters.AddWithValue("@Filtro", If(Filtro_Doc, ""))
            Conex.cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_Doc, ""))
            Conex.cmd.Parameters.AddWithValue("@FechaDesde", If(FechaDesde, ""))
            Conex.cmd.Parameters.AddWithValue("@FechaHasta", If(FechaHasta, ""))
            Conex.cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_Doc, ""))
            ' The limit is in seconds, so the query may run for up to 30 minutes.
            Dim TimeOut As Integer = 1800
            With Conex.cmd
                .CommandType = CommandType.Text
                .CommandTimeout = TimeOut
            End With
            ' ExecuteNonQuery runs the SELECT and returns -1 for it, which converts to True, so
            ' the Fill branch is taken and Fill executes the command again to load the rows. The
            ' Else branch is reached only for a return of 0.
            If Conex.cmd.ExecuteNonQuery Then
                Using dt As New DataTable()
                    Using sda As New SqlDataAdapter(Conex.cmd)
                        sda.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception

            ' Any failure, including one while connecting, is shown to the user and turned into
            ' Nothing. Callers must therefore check for Nothing rather than catch an exception.
            MessageBox.Show(ex.Message, "Error al Mostrar SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' This uses the same filter scheme as MostrarSAFACT but over GDMDOCLOTE, with no client
    ''' filter. The number and text filters are matched against NumeroDL. Rows are sorted by FechaT
    ''' descending, while the date filter uses FechaE.
    ''' </summary>
    Public Function MostrarGDMDOCLOTE(ByRef TipoFac_Doc As String, NumeroD_Doc As String, Filtro_Doc As String, CodUsua_Doc As String, FechaDesde As String, FechaHasta As String) As DataTable

        Dim Condicional_Filtro As String = ""
        Dim Condicional_Tipo As String = ""
        Dim TiposFac As String() = {}
        Dim Condicional_Numero As String = ""
        Dim Condicional_FechaEmision As String = ""
        Dim Condicional_Usuario As String = ""

        If Not Filtro_Doc = "" Then
            Condicional_Filtro = "AND (A.NumeroDL LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%')  "
        End If

        If Not TipoFac_Doc = "" Then
            TiposFac = TiposFacturacion(TipoFac_Doc)
            Condicional_Tipo = "AND A.TipoFac IN(" + NombresTipoFac(TiposFac.Length) + ") "
        End If

        If Not NumeroD_Doc = "" Then
            Condicional_Numero = "AND A.NumeroDL =@NumeroD "
        End If

        If Not FechaDesde = "" And Not FechaHasta = "" Then
            Condicional_FechaEmision = "AND A.FechaE BETWEEN @FechaDesde + ' 00:00:00' AND @FechaHasta + ' 23:59:59' "
        End If

        If Not CodUsua_Doc = "" Then
            Condicional_Usuario = "AND A.CodUsua=@CodUsua "
        End If

        Try
            Conex.Conexion()
            ' The CASE turns the one-letter TipoFac into a label: A gives FAC, E gives PED, F
            ' gives PRE, C gives N/E, and any other code gives an empty TipoDoc.
            Conex.cmd = New SqlCommand("SELECT CASE TipoFac
								  WHEN 'A' THEN 'FAC'
								  WHEN 'E' THEN 'PED'
								  WHEN 'F' THEN 'PRE'
								  WHEN 'C' THEN 'N/E'
								  ELSE '' END TipoDoc,
								  A.NumeroDL,A.Descrip,A.FechaE,A.TipoFac,
								  A.CodVend,E.Descrip DesVend,
								  A.CodOper,B.Descrip DesOper,
								  A.CodUbic,D.Descrip DesUbic,
								  A.CodUsua,C.Descrip DesUsua
								  FROM GDMDOCLOTE A WITH (NOLOCK)
                                  LEFT JOIN SAOPER B WITH (NOLOCK) ON B.CodOper=A.CodOper
                                  LEFT JOIN SSUSRS C WITH (NOLOCK) ON C.CodUsua=A.CodUsua
                                  LEFT JOIN SAVEND E WITH (NOLOCK) ON E.CodVend=A.CodVend
								  LEFT JOIN SADEPO D WITH (NOLOCK) ON D.CodUbic=A.CodUbic
                                  WHERE (1=1)
                                  " + Condicional_Filtro + Condicional_FechaEmision + Condicional_Usuario + Condicional_Tipo + Condicional_Numero + "
                                  ORDER BY A.FechaT DESC")
            Conex.cmd.Connection = Conex.cnn
            ' This loop matches the placeholders from NombresTipoFac exactly as in MostrarSAFACT.
            ' There is no @CodClie here because the text never references it.
            For i As Integer = 0 To TiposFac.Length - 1
                Conex.cmd.Parameters.AddWithValue("@TipoFac" & i, TiposFac(i))
            Next
            Conex.cmd.Parameters.AddWithValue("@Filtro", If(Filtro_Doc, ""))
            Conex.cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_Doc, ""))
            Conex.cmd.Parameters.AddWithValue("@FechaDesde", If(FechaDesde, ""))
            Conex.cmd.Parameters.AddWithValue("@FechaHasta", If(FechaHasta, ""))
            Conex.cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_Doc, ""))
            Dim TimeOut As Integer = 1800
            With Conex.cmd
                .CommandType = CommandType.Text
                .CommandTimeout = TimeOut
            End With
            ' As in MostrarSAFACT, the -1 from ExecuteNonQuery counts as True, and Fill then runs
            ' the query a second time.
            If Conex.cmd.ExecuteNonQuery Then
                Using dt As New DataTable()
                    Using sda As New SqlDataAdapter(Conex.cmd)
                        sda.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error al Mostrar SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The input is split on the single quote, and only the pieces at even positions are kept,
    ''' skipping the "," separators. "A','E" splits into {"A", ",", "E"}, so the array gets
    ''' (3-1)\2+1 = 2 slots holding "A" and "E"; a plain "A" gives {"A"}. Split returns at least one
    ''' piece, so the result always has at least one element.
    ''' </summary>
    Private Function TiposFacturacion(TipoFac_Doc As String) As String()
        Dim partes As String() = TipoFac_Doc.Split("'"c)
        Dim tipos((partes.Length - 1) \ 2) As String
        For i As Integer = 0 To tipos.Length - 1
            tipos(i) = partes(i * 2)
        Next
        Return tipos
    End Function

    Private Function NombresTipoFac(cantidad As Integer) As String
        Dim nombres(cantidad - 1) As String
        For i As Integer = 0 To cantidad - 1
            nombres(i) = "@TipoFac" & i
        Next
        Return String.Join(",", nombres)
    End Function

    ''' <summary>
    ''' This deletes one document identified by TipoFac and NumeroD, and the batch's transaction
    ''' applies or undoes every step together. A type other than E or F matches neither IF block, so
    ''' nothing changes and the batch commits with zero errors. Failures go to a message box and are
    ''' never passed to the caller.
    ''' </summary>
    Public Sub Borrar_Ped_Pre(ByRef NumeroD_Doc As String, TipoFac_Doc As String)
        Dim NroError = 0
        Conex.Conexion()

        ' @@ERROR is reset by every statement, so it is added to @NUMERRORS right after each one,
        ' and any nonzero total rolls back every step. For orders, the stock updates read
        ' quantities from SAITEMFAC, so they must run before its rows are deleted. Each line
        ' releases Cantidad*CantMayor, e.g. 3 * 12 = 36. SAPROD.Compro drops only for EsUnid=0
        ' lines. SAEXIS drops CantCom when EsUnid=0 or UnidCom when EsUnid=1, per location, and
        ' service lines are skipped. The lines are summed per product (and location) first, since
        ' an UPDATE with a join changes each row only once.
        Dim query = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTA
SET DATEFORMAT YMD;
                DECLARE @NUMERRORS INT
                DECLARE @TipoFac VARCHAR(10)
                DECLARE @NumeroD VARCHAR(20)
                DECLARE @NROFACT VARCHAR(20)
                SET @NUMERRORS=0;
                SET @TipoFac=@TipoFacParam;
                SET @NumeroD=@NumeroDParam;
IF @TipoFac='E' 
    BEGIN
                UPDATE SAPROD SET Compro=Compro-SI.Cant 
                FROM SAPROD SP, (SELECT CodItem,SUM(Cantidad*CantMayor) Cant FROM SAITEMFAC WHERE (EsUnid=0) AND 
                (TipoFac=@TipoFac) AND (NumeroD=@NumeroD) AND (EsServ=0) GROUP BY CodItem) SI WHERE (SP.CodProd=SI.CodItem);
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                UPDATE SAEXIS SET CantCom=CantCom-SI.Cant, 
                UnidCom=UnidCom-SI.Unid 
                FROM SAEXIS SP, (SELECT CodItem,CodUbic,SUM((case when esunid=0 then 1 else 0 end)*(Cantidad*CantMayor)) Cant,
                SUM((case when esunid=1 then 1 else 0 end)*(Cantidad*CantMayor)) Unid FROM SAITEMFAC WHERE (TipoFac=@TipoFac) AND 
                (NumeroD=@NumeroD) AND (EsServ=0) GROUP BY CodItem,CodUbic) SI WHERE (SP.CodProd=SI.CodItem) AND (SI.CodUbic=SP.CodUbic);
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                DELETE FROM SAFACT WHERE (TipoFac=@TipoFac) And (NumeroD=@NumeroD)
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                DELETE FROM SAITEMFAC WHERE (TipoFac=@TipoFac) And (NumeroD=@NumeroD)
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END;
IF @TipoFac='F'
    BEGIN
        DELETE FROM SAFACT WHERE (TipoFac=@TipoFac) And (NumeroD=@NumeroD)
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
        DELETE FROM SAITEMFAC WHERE (TipoFac=@TipoFac) And (NumeroD=@NumeroD)
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTA;
ELSE
    COMMIT TRANSACTION VENTA;
SELECT @NUMERRORS AS ERROR,@NROFACT AS NROFACT;"
        Dim comando As New SqlCommand(query, Conex.cnn)
        ' The values pass into local variables declared VARCHAR(10) and VARCHAR(20). SQL Server
        ' silently cuts a longer assigned value, so a 25-character number is matched by its first
        ' 20 characters.
        comando.Parameters.AddWithValue("@TipoFacParam", If(TipoFac_Doc, ""))
        comando.Parameters.AddWithValue("@NumeroDParam", If(NumeroD_Doc, ""))
        Dim TimeOut As Integer = 1800
        With comando
            .CommandType = CommandType.Text
            .CommandTimeout = TimeOut
        End With
        Try
            ' The batch ends with a single row holding ERROR, the summed @@ERROR total, and
            ' NROFACT, which the batch never assigns. Only ERROR is read here.
            Dim reader As SqlDataReader = comando.ExecuteReader
            If reader.Read Then
                NroError = reader.Item("ERROR").ToString()
            End If

            ' A nonzero total means the batch already rolled back. The exception only routes
            ' control to the Catch below so that the message is shown.
            If NroError > 0 Then
                Throw New System.ArgumentException("Error borrando registros revise e intente nuevamente")
            End If

            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            ' The connection is closed on every path, whether the delete succeeded, rolled back or
            ' threw.
            If Conex.cnn.State = ConnectionState.Open Then
                Conex.cnn.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' This follows the same steps as Borrar_Ped_Pre, but every WHERE matches NumeroDL. It
    ''' therefore acts on all SAFACT and SAITEMFAC rows of that group at once, then removes the
    ''' group's GDMDOCLOTE row.
    ''' </summary>
    Public Sub Borrar_Ped_Pre_Grupo(ByRef NumeroD_Doc As String, TipoFac_Doc As String)
        Dim NroError = 0
        Conex.Conexion()

        ' The stock subqueries group by product across every document of the group, so a product
        ' on several orders is released as one total. Two orders each with 2 units of CantMayor 6
        ' subtract 2*6 + 2*6 = 24 in a single update. The GDMDOCLOTE delete sits outside both IF
        ' blocks, so it runs for any TipoFac.
        Dim query = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTA
SET DATEFORMAT YMD;
                DECLARE @NUMERRORS INT
                DECLARE @TipoFac VARCHAR(10)
                DECLARE @NumeroD VARCHAR(20)
                DECLARE @NROFACT VARCHAR(20)
                SET @NUMERRORS=0;
                SET @TipoFac=@TipoFacParam;
                SET @NumeroD=@NumeroDParam;
IF @TipoFac='E' 
    BEGIN
                UPDATE SAPROD SET Compro=Compro-SI.Cant 
                FROM SAPROD SP, (SELECT CodItem,SUM(Cantidad*CantMayor) Cant FROM SAITEMFAC WHERE (EsUnid=0) AND 
                (TipoFac=@TipoFac) AND (NumeroDL=@NumeroD) AND (EsServ=0) GROUP BY CodItem) SI WHERE (SP.CodProd=SI.CodItem);
                SET @NUMERRORS=@NUMERRORS+@@ERROR;

                UPDATE SAEXIS SET CantCom=CantCom-SI.Cant, 
                UnidCom=UnidCom-SI.Unid 
                FROM SAEXIS SP, (SELECT CodItem,CodUbic,SUM((case when esunid=0 then 1 else 0 end)*(Cantidad*CantMayor)) Cant,
                SUM((case when esunid=1 then 1 else 0 end)*(Cantidad*CantMayor)) Unid FROM SAITEMFAC WHERE (TipoFac=@TipoFac) AND 
                (NumeroDL=@NumeroD) AND (EsServ=0) GROUP BY CodItem,CodUbic) SI WHERE (SP.CodProd=SI.CodItem) AND (SI.CodUbic=SP.CodUbic);
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                
                DELETE FROM SAFACT WHERE (TipoFac=@TipoFac) And (NumeroDL=@NumeroD)
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                DELETE FROM SAITEMFAC WHERE (TipoFac=@TipoFac) And (NumeroDL=@NumeroD)
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END;
IF @TipoFac='F'
    BEGIN
        DELETE FROM SAFACT WHERE (TipoFac=@TipoFac) And (NumeroDL=@NumeroD)
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
        DELETE FROM SAITEMFAC WHERE (TipoFac=@TipoFac) And (NumeroDL=@NumeroD)
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END;

        DELETE FROM GDMDOCLOTE WHERE (TipoFac=@TipoFac) And (NumeroDL=@NumeroD)


IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTA;
ELSE
    COMMIT TRANSACTION VENTA;
SELECT @NUMERRORS AS ERROR,@NROFACT AS NROFACT;"
        Dim comando As New SqlCommand(query, Conex.cnn)
        comando.Parameters.AddWithValue("@TipoFacParam", If(TipoFac_Doc, ""))
        comando.Parameters.AddWithValue("@NumeroDParam", If(NumeroD_Doc, ""))
        Dim TimeOut As Integer = 1800
        With comando
            .CommandType = CommandType.Text
            .CommandTimeout = TimeOut
        End With
        Try
            Dim reader As SqlDataReader = comando.ExecuteReader
            If reader.Read Then
                NroError = reader.Item("ERROR").ToString()
            End If

            ' As in Borrar_Ped_Pre, a nonzero ERROR means the rollback already ran, and it is
            ' reported only through the message box.
            If NroError > 0 Then
                Throw New System.ArgumentException("Error borrando registros revise e intente nuevamente")
            End If

            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            ' The connection is closed whether the group delete committed, rolled back or failed
            ' before running.
            If Conex.cnn.State = ConnectionState.Open Then
                Conex.cnn.Close()
            End If

        End Try
    End Sub

End Module
