''' <summary>
''' Keeps a one-row settings table, TELVINOConfig, in the local SQL Server database reached through
''' the shared Conexion() and cnn. CrearTablaConfig must run first to create the table and its row
''' with IdConf 1. MostrarTELVINOConfig reads that row, and ModificarTELVINOConfig overwrites its
''' nine text columns inside a transaction.
''' </summary>
Module Configuracion
    ''' <summary>
    ''' Creates TELVINOConfig and its row 1 only when they are missing; running it again changes
    ''' nothing.
    ''' </summary>
    Public Sub CrearTablaConfig()
        ' Outside Venezuela only IdConf is given, so every other column takes its table default.
        ' With PaisAct "Venezuela", explicit values are inserted instead; e.g. PrxFacConF becomes
        ' 'PrxFact' rather than the default 'PRXFACTCFI'.
        Dim IniciaTablaRegConf As String = "INSERT INTO TELVINOConfig(IdConf)VALUES(1);"
        If My.Settings.PaisAct = "Venezuela" Then
            IniciaTablaRegConf = "INSERT INTO TELVINOConfig(IdConf,PrxFacCont,PrxFacConF,PrxFacExpo,PrxFacInte,PrxFacGobi,PrxFacRegE,PrxFacNotE,PrxFacPedi,PrxFacPres)
        VALUES(1,'PrxFact','PrxFact','PrxFact','PrxFact','PrxFact','PrxFact','PrxNotaEn','PrxPedido','PrxProf');"
        End If
        Conexion()
        ' IDENTITY_INSERT must be on to put the explicit value 1 into the identity column IdConf,
        ' and it is turned off again in the same batch.
        Dim sqlCreateConfig As String = "IF OBJECT_ID (N'dbo.TELVINOConfig', N'U') IS NULL
    BEGIN
        CREATE TABLE TELVINOConfig(
            IdConf     INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
            PrxFacCont VARCHAR(20) DEFAULT(('PrxFact')) NOT NULL,
            PrxFacConF VARCHAR(20) DEFAULT(('PRXFACTCFI')) NOT NULL,
            PrxFacExpo VARCHAR(20) DEFAULT(('PrxFact')) NOT NULL,
            PrxFacInte VARCHAR(20) DEFAULT(('PRXFACTESP')) NOT NULL,
            PrxFacGobi VARCHAR(20) DEFAULT(('PRXFACTGOB')) NOT NULL,
            PrxFacRegE VARCHAR(20) DEFAULT(('PRXFACTESP')) NOT NULL,
            PrxFacNotE VARCHAR(20) DEFAULT(('PrxNotaEn')) NOT NULL,
            PrxFacPedi VARCHAR(20) DEFAULT(('PrxPedido')) NOT NULL,
            PrxFacPres VARCHAR(20) DEFAULT(('PrxProf')) NOT NULL)
    END;
IF NOT EXISTS(SELECT * FROM TELVINOConfig WHERE IdConf=1)
    BEGIN
        SET IDENTITY_INSERT TELVINOConfig ON
        " & IniciaTablaRegConf & "
        SET IDENTITY_INSERT TELVINOConfig OFF
    END;"
        Dim cmdCrear As New SqlClient.SqlCommand(sqlCreateConfig, cnn)
        Try
            cmdCrear.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla configuración", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the configuration row as a table; a failed query is shown in a message box and
    ''' Nothing is returned instead of throwing.
    ''' </summary>
    Public Function MostrarTELVINOConfig() As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM TELVINOConfig WHERE IdConf=1")
            cmd.Connection = cnn
            ' The adapter fills the table only when this first execution returns a non-zero
            ' result; otherwise Nothing is returned.
            If cmd.ExecuteNonQuery Then
                Using dta As New DataTable
                    Using das As New SqlClient.SqlDataAdapter(cmd)
                        das.Fill(dta)
                        Return dta
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar TELVINOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Overwrites row 1 with the nine given values and returns "" on success or an error text,
    ''' never throwing; a missing row gets its own message.
    ''' </summary>
    Public Function ModificarTELVINOConfig(ByRef PrxFacCont As String, ByVal PrxFacConF As String, ByVal PrxFacExpo As String, ByVal PrxFacInte As String, ByVal PrxFacGobi As String, ByVal PrxFacRegE As String, ByVal PrxFacNotE As String, ByVal PrxFacPedi As String, ByVal PrxFacPres As String) As String
        Conexion()
        Dim ERROR_ As Integer = 0
        ' The batch runs in a serializable transaction and ends by selecting @NUMERRORS. That
        ' value is 0 after a clean update, @@ERROR's value after a failed update, and 1003 when
        ' row 1 is missing; any non-zero value rolls the transaction back.
        Dim SQLQuery As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION CONFIG
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT;
SET @NUMERRORS=0;
IF EXISTS(SELECT * FROM TELVINOConfig WHERE IdConf=1)
    BEGIN
        UPDATE TELVINOConfig SET 
                            PrxFacCont=@PrxFacCont,
                            PrxFacConF=@PrxFacConF,
                            PrxFacExpo=@PrxFacExpo,
                            PrxFacInte=@PrxFacInte,
                            PrxFacGobi=@PrxFacGobi,
                            PrxFacRegE=@PrxFacRegE,
                            PrxFacNotE=@PrxFacNotE, 
                            PrxFacPedi=@PrxFacPedi, 
                            PrxFacPres=@PrxFacPres
        WHERE IdConf=1
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END
ELSE
    SET  @NUMERRORS=1003;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION CONFIG;
ELSE
    COMMIT TRANSACTION CONFIG;
SELECT @NUMERRORS AS ERROR;"
        Dim cmdEjecSQL As New SqlClient.SqlCommand(SQLQuery, cnn)
        ' Nothing is replaced by "" because every column is NOT NULL.
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacCont", If(PrxFacCont, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacConF", If(PrxFacConF, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacExpo", If(PrxFacExpo, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacInte", If(PrxFacInte, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacGobi", If(PrxFacGobi, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacRegE", If(PrxFacRegE, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacNotE", If(PrxFacNotE, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacPedi", If(PrxFacPedi, ""))
        cmdEjecSQL.Parameters.AddWithValue("@PrxFacPres", If(PrxFacPres, ""))
        Try
            Dim Rerror As SqlClient.SqlDataReader = cmdEjecSQL.ExecuteReader()
            If Rerror.Read Then
                ERROR_ = Rerror.Item("ERROR").ToString
            End If
            ' 1003 gets the reinstall message, and any other positive value gets a generic
            ' database message. Both are thrown only to reach the Catch, which turns them into the
            ' returned text.
            If ERROR_ = 1003 Then
                Throw New ArgumentException("El registro de configuración no se encuentra le reconmendamos instalar la aplicación e intentar de nuevo!!!")
            ElseIf (ERROR_ > 0 And ERROR_ <> 1003) Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If
            Return ""
        Catch ex As Exception
            Return "Error al modificar Tabla CIAConfig" & vbNewLine & vbNewLine & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
End Module
