' Manages numbered document counters kept as rows of SACORRELSIS, keyed by FieldName, each holding
' its current number in ValueInt. The module installs a stored procedure that reads and increments
' a counter, pads it to a configured width and adds a prefix. Callers can also read or increment a
' counter directly from .NET, or pick which counter field applies to an invoice. Each routine
' calls Conexion() before using the shared cnn and closes it in Finally, so no connection stays
' open between calls. SQL errors are shown in a message box and never rethrown.
Imports System.Data.SqlClient
Module Correlativos
    ''' <summary>
    ''' Drops the procedure if it is present, so CrearSP_DMX_PROXCORREL can run afterwards without
    ''' failing on an existing object.
    ''' </summary>
    Public Sub BorrarSP_DMX_PROXCORREL()
        Conexion()
        Dim QUERY As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_DMX_PROXCORREL') 
    BEGIN
        DROP PROCEDURE [dbo].[SP_DMX_PROXCORREL]
    END;"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        Try
            vComando1.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista SP_DMX_PROXCORREL", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds the procedure text inside a T-SQL variable and runs it with EXEC, because CREATE
    ''' PROCEDURE must be the only statement in its batch and cannot sit directly in an IF. The two
    ''' texts differ only in the prefix column: ValueStr when that column exists in SACORRELSIS,
    ''' otherwise Prefijo. Inside the VB literal, doubled single quotes become single quotes in the
    ''' procedure text. Width defaults to 8 when the branch has no LENCORREL row. Example: prefix
    ''' "F", number 42, width 8 gives "F" + "000000" + "42" = "F00000042".
    ''' </summary>
    Public Sub CrearSP_DMX_PROXCORREL()
        Conexion()
        Dim QUERY As String = "DECLARE @QUERY VARCHAR(MAX)
	IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='ValueStr' AND TABLE_NAME ='SACORRELSIS')
		SET @QUERY='
CREATE PROCEDURE SP_DMX_PROXCORREL
(@CODSUCU  VARCHAR(10),
 @PRXFIELD VARCHAR(20), 
 @NUMERO   VARCHAR(25) OUTPUT)
WITH ENCRYPTION AS
BEGIN
 DECLARE
   @CHARFILL   VARCHAR(1)=''0'',
   @PREFIX     VARCHAR(25),@NUMTEMP    VARCHAR(25),
   @LENCORREL  INT,@PROXNUMBER INT;
 SET @LENCORREL=ISNULL((SELECT VALUEINT 
                          FROM SACORRELSIS WITH (NOLOCK)
                         WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=''LENCORREL'')),8);
 SET @PREFIX=ISNULL((SELECT ValueStr 
                       FROM SACORRELSIS WITH (NOLOCK)
                      WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD)),'''');
 UPDATE SACORRELSIS WITH (ROWLOCK)
    SET @PROXNUMBER=VALUEINT, VALUEINT=VALUEINT+1 
  WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD);

 SET @NUMTEMP=CONVERT(VARCHAR,@PROXNUMBER);
 SET @NUMERO=@PREFIX+REPLICATE(@CHARFILL,@LENCORREL-LEN(@NUMTEMP))+@NUMTEMP;
END;'
ELSE
		SET @QUERY='
CREATE PROCEDURE SP_DMX_PROXCORREL
(@CODSUCU  VARCHAR(10),
 @PRXFIELD VARCHAR(20), 
 @NUMERO   VARCHAR(25) OUTPUT)
WITH ENCRYPTION AS
BEGIN
 DECLARE
   @CHARFILL   VARCHAR(1)=''0'',
   @PREFIX     VARCHAR(25),@NUMTEMP    VARCHAR(25),
   @LENCORREL  INT,@PROXNUMBER INT;
 SET @LENCORREL=ISNULL((SELECT VALUEINT 
                          FROM SACORRELSIS WITH (NOLOCK)
                         WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=''LENCORREL'')),8);
 SET @PREFIX=ISNULL((SELECT Prefijo 
                       FROM SACORRELSIS WITH (NOLOCK)
                      WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD)),'''');
 UPDATE SACORRELSIS WITH (ROWLOCK)
    SET @PROXNUMBER=VALUEINT, VALUEINT=VALUEINT+1 
  WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD);

 SET @NUMTEMP=CONVERT(VARCHAR,@PROXNUMBER);
 SET @NUMERO=@PREFIX+REPLICATE(@CHARFILL,@LENCORREL-LEN(@NUMTEMP))+@NUMTEMP;
END;'
EXEC (@QUERY)"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        Try
            vComando1.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear SP_DMX_PROXCORREL", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the padding width from the LenCorrel row, or 0 when that row is missing or the query
    ''' fails.
    ''' </summary>
    Public Function LongCorrel() As Integer
        Conexion()
        Dim LongCo As Integer = 0
        Dim QUERY As String = "SELECT valueInt FROM SACORRELSIS WHERE FieldName='LenCorrel'"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        Try
            Dim lector5 As SqlDataReader = vComando1.ExecuteReader()
            If lector5.Read() Then
                ' The string is converted implicitly to Integer on assignment.
                LongCo = lector5("valueInt").ToString()
            End If
            Return LongCo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver longitud de correlativo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return LongCo
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reads a counter's current value without changing it, for display or preview. LongCorrel runs
    ''' first because it closes cnn in its own Finally, and Conexion() is called after it for this
    ''' query.
    ''' </summary>
    Public Function PROXCORREL(ByRef FieldName As String) As String
        Dim LongCo As Integer = LongCorrel()
        Conexion()
        Dim Proximo As String = ""
        Dim QUERY As String = "SELECT ValueInt FROM SACORRELSIS WHERE FieldName=@FieldName"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        vComando1.Parameters.AddWithValue("@FieldName", If(FieldName, ""))
        Try
            Dim lector6 As SqlDataReader = vComando1.ExecuteReader()
            If lector6.Read() Then
                ' If no row matches, Proximo stays "", and padding turns it into a string of zeros
                ' only.
                Proximo = lector6("ValueInt")
            End If
            ' PadLeft only lengthens: with width 8, "42" becomes "00000042", while a value longer
            ' than 8 digits is returned unchanged.
            Proximo = Proximo.PadLeft(LongCo, "0"c)
            Return Proximo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error proximo correlativo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Adds one to every SACORRELSIS row with this FieldName, across all branches, since CodSucu is
    ''' not filtered. A missing row changes nothing and raises no error.
    ''' </summary>
    Public Sub AUMENTARPROXCORREL(ByRef FieldName As String)
        Conexion()
        Dim QUERY As String = "UPDATE SACORRELSIS SET ValueInt=ValueInt+1 WHERE FieldName=@FieldName"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        vComando1.Parameters.AddWithValue("@FieldName", If(FieldName, ""))
        Try
            vComando1.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar SACORRELSIS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Takes the next formatted number through SP_DMX_PROXCORREL, so that procedure must already
    ''' exist. The branch code comes from the first SACONF row, and the procedure both formats the
    ''' number and advances the counter in the same call.
    ''' </summary>
    Public Function AUMENTARSACORRELSIS(ByRef FieldName As String) As String
        Conexion()
        Dim DOCNUM As String = ""
        Dim QUERY As String = "DECLARE @CODSUCU VARCHAR(10),@NUMERODOC VARCHAR(20)
        SET @CODSUCU=(SELECT TOP 1 CodSucu FROM SACONF)
        EXEC SP_DMX_PROXCORREL @CODSUCU,@FieldName,@NUMERODOC OUTPUT;
        SELECT @NUMERODOC NumeroD"
        Dim vComando1 As New SqlCommand(QUERY, cnn)
        vComando1.Parameters.AddWithValue("@FieldName", If(FieldName, ""))
        Try
            Dim lector6 As SqlDataReader = vComando1.ExecuteReader()
            If lector6.Read() Then
                DOCNUM = lector6("NumeroD").ToString
            End If
            ' An empty or NULL result (no counter row for the branch) falls back to a value built
            ' from the current time rather than a counter number.
            If DOCNUM = "" Then
                DOCNUM = Format(Now, "yyMMddHHmmss")
            End If
            Return DOCNUM
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al aumentar correlativo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Lists counter rows, leaving out the LenCorrel width row. An empty FieldName_F or Filtro_F
    ''' drops its condition, and the filter matches names beginning with the given text (Filtro_F
    ''' &amp; "%"). Both values are passed as parameters, not joined into the SQL.
    ''' </summary>
    Public Function MostrarSACORRELSIS(ByRef FieldName_F As String, ByVal Filtro_F As String) As DataTable
        Dim F1 As String = ""
        Dim F2 As String = ""
        If FieldName_F <> "" Then
            F1 = "AND (FieldName=@FieldName) "
        End If
        If Filtro_F <> "" Then
            F2 = "AND (FieldName LIKE @Filtro) "
        End If
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM SACORRELSIS WHERE (FieldName<>'LenCorrel') " & F1 & F2)
            cmd.Connection = cnn
            If FieldName_F <> "" Then
                cmd.Parameters.AddWithValue("@FieldName", FieldName_F)
            End If
            If Filtro_F <> "" Then
                cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            End If
            ' ExecuteNonQuery runs the SELECT once, and for a SELECT it returns -1, so this test
            ' passes and the adapter then runs the query again to fill the table.
            If cmd.ExecuteNonQuery <> 0 Then
                Using tabla As New DataTable
                    Using adapter As New SqlDataAdapter(cmd)
                        adapter.Fill(tabla)
                        Return tabla
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SACORRELSIS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Chooses which counter field name, stored in the TELVINO configuration, numbers a document.
    ''' The configuration table must have at least one row, because Rows(0) is read directly.
    ''' </summary>
    Public Function FieldName(ByRef TipoCli_F As Integer, ByVal TipoFac_F As String) As String
        Dim TELVINOConf As DataTable = Configuracion.MostrarTELVINOConfig()
        Dim PrxFacCont As String = TELVINOConf.Rows(0).Item("PrxFacCont").ToString()
        Dim PrxFacConF As String = TELVINOConf.Rows(0).Item("PrxFacConF").ToString()
        Dim PrxFacExpo As String = TELVINOConf.Rows(0).Item("PrxFacExpo").ToString()
        Dim PrxFacInte As String = TELVINOConf.Rows(0).Item("PrxFacInte").ToString()
        Dim PrxFacGobi As String = TELVINOConf.Rows(0).Item("PrxFacGobi").ToString()
        Dim PrxFacRegE As String = TELVINOConf.Rows(0).Item("PrxFacRegE").ToString()
        Dim PrxFacNotE As String = TELVINOConf.Rows(0).Item("PrxFacNotE").ToString()
        Dim PrxFacPedi As String = TELVINOConf.Rows(0).Item("PrxFacPedi").ToString()
        Dim PrxFacPres As String = TELVINOConf.Rows(0).Item("PrxFacPres").ToString()
        Dim Num As String = ""
        ' For type "A" the customer type picks the field. Values 0 to 5 map to the six Prx fields,
        ' and any other value keeps the PrxFacCont default set just before the Select.
        If TipoFac_F = "A" Then
            Num = PrxFacCont
            Select Case TipoCli_F
                Case 0
                    Num = PrxFacCont
                Case 1
                    Num = PrxFacConF
                Case 2
                    Num = PrxFacExpo
                Case 3
                    Num = PrxFacInte
                Case 4
                    Num = PrxFacGobi
                Case 5
                    Num = PrxFacRegE
            End Select
        ElseIf TipoFac_F = "C" Then
            ' Types "C", "E" and "F" ignore the customer type. Any other TipoFac_F returns "".
            Num = PrxFacNotE
        ElseIf TipoFac_F = "E" Then
            Num = PrxFacPedi
        ElseIf TipoFac_F = "F" Then
            Num = PrxFacPres
        End If
        Return Num
    End Function
End Module
