''' <summary>
''' Manages a SQL Server view that flattens per-level document permission settings from
''' SSPARM/SSPARD, and reads permission data through it or directly from SSOPMN.
''' BorrarVistaPermSaint drops the view and CrearVistaPermSaint rebuilds it, so they are called in
''' that order: CREATE VIEW fails while a view of that name exists. MostrarPermisosUsuaDocSaint
''' queries the view, so the view must exist first. Every method calls Conexion() and then runs its
''' command on the shared cnn. Every method reports errors in a message box instead of throwing.
''' </summary>
Module PermisoSaint
    Public Sub BorrarVistaPermSaint()
        Conexion()
        ' The check goes by name only, so any object named VW_TELVINO_PERMISOS_DOC counts as
        ' existing.
        Dim sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_TELVINO_PERMISOS_DOC') 
                 BEGIN
                 DROP VIEW [dbo].[VW_TELVINO_PERMISOS_DOC]
                 END"

        ' The IF EXISTS guard makes the drop a no-op when the view is absent, so this can run
        ' before the first CreateVistaPermSaint.
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista permisos saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    Public Sub CrearVistaPermSaint()
        Conexion()
        ' Each UNION ALL branch turns one Parametro code (1, 11, 13, 15, 82, 105, 41, 42, 43, 44,
        ' 68, 109) into rows with the same eight columns, so Parametro1/Parametro2 are built as
        ' strings in every branch. Only CodParm values whose second character is N are included,
        ' and CodNivl is the last two characters as an integer, e.g. 'AN07' gives 7. Details come
        ' from SSPARD rows picked by NoData 1, 2 or 3; the LEFT JOINs keep parameters that have no
        ' detail row. For TipoPVP, B.IData=2 and D.IData=1 give Parametro1 '2|2'.
        Dim sql As String = "CREATE VIEW VW_TELVINO_PERMISOS_DOC WITH ENCRYPTION AS
                SELECT 'Cliente' Tipo,A.Activo,A.Clave,ISNULL(B.SData,'') Parametro1,'' Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=1 AND A.CodParm LIKE'_N_%'
                UNION ALL
				SELECT 'Vendedor' Tipo,A.Activo,A.Clave,B.SData Parametro1,
                CASE 
                WHEN C.IData=0 THEN 'ASIG AL CLIENTE'
                WHEN C.IData=1 THEN 'ASIG POR OMISION'
                WHEN C.IData=2 THEN 'ASIG AL USUARIO' END Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
				LEFT JOIN SSPARD C ON C.CodParm=A.CodParm AND C.Modulo=A.Modulo AND C.Parametro=A.Parametro AND C.NoData=2
                WHERE A.Parametro=11 AND A.CodParm LIKE'_N_%'
                UNION ALL 
                SELECT 'Deposito' Tipo,A.Activo,A.Clave,B.SData Parametro1,CONVERT(VARCHAR,C.IData) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
				LEFT JOIN SSPARD C ON C.CodParm=A.CodParm AND C.Modulo=A.Modulo AND C.Parametro=A.Parametro AND C.NoData=2
                WHERE A.Parametro=13 AND A.CodParm LIKE'_N_%'
                UNION ALL 
				SELECT 'TipoPVP' Tipo,A.Activo,A.Clave,
				CONVERT(VARCHAR,B.IData) +'|'+ CASE WHEN D.IData=0 THEN '1' WHEN D.IData=1 THEN '2' WHEN D.IData=2 THEN '3' END Parametro1,
				CASE WHEN ISNULL(C.IData,0)=0 THEN '0|ASIG AL CLIENTE' WHEN ISNULL(C.IData,0)=1 THEN '1|PREVALECE SOBRE EL DEL CLIENTE' END Parametro2,
				CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
				LEFT JOIN SSPARD C ON C.CodParm=A.CodParm AND C.Modulo=A.Modulo AND C.Parametro=A.Parametro AND C.NoData=2
				LEFT JOIN SSPARD D ON D.CodParm=A.CodParm AND D.Modulo=A.Modulo AND D.Parametro=A.Parametro AND D.NoData=3
                WHERE A.Parametro=15 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Nro Copias' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,B.IData) Parametro1,CONVERT(VARCHAR,B.SData) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=82 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Permite Seleccionar Impresora' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,B.IData) Parametro1,CONVERT(VARCHAR,B.SData) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=105 AND A.CodParm LIKE'_N_%'
				UNION ALL
                SELECT 'Primer Descuento' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,ISNULL(B.FData,0)) Parametro1,CONVERT(VARCHAR,ISNULL(C.FData,0)) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
				LEFT JOIN SSPARD C ON C.CodParm=A.CodParm AND C.Modulo=A.Modulo AND C.Parametro=A.Parametro AND C.NoData=2
                WHERE A.Parametro=41 AND A.CodParm LIKE'_N_%'
				UNION ALL
                SELECT 'Segundo Descuento' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,ISNULL(B.FData,0)) Parametro1,CONVERT(VARCHAR,ISNULL(C.FData,0)) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
				LEFT JOIN SSPARD C ON C.CodParm=A.CodParm AND C.Modulo=A.Modulo AND C.Parametro=A.Parametro AND C.NoData=2
                WHERE A.Parametro=42 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Fletes' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,B.SData) Parametro1,CONVERT(VARCHAR,B.IData) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=43 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Impuestos' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,B.FData) Parametro1,CONVERT(VARCHAR,B.IData) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=44 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Tipo de operación' Tipo,A.Activo,A.Clave,CONVERT(VARCHAR,ISNULL(B.SData,'')) Parametro1,CONVERT(VARCHAR,ISNULL(B.IData,'')) Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
                LEFT JOIN SSPARD B ON B.CodParm=A.CodParm AND B.Modulo=A.Modulo AND B.Parametro=A.Parametro AND B.NoData=1
                WHERE A.Parametro=68 AND A.CodParm LIKE'_N_%'
				UNION ALL
				SELECT 'Puede modificar precio' Tipo,A.Activo,A.Clave,'' Parametro1,'' Parametro2,CAST(RIGHT(A.CodParm,2) AS INT) CodNivl,A.Modulo,A.Parametro
                FROM SSPARM A
				WHERE A.Parametro=109 AND A.CodParm LIKE'_N_%'"

        ' Runs on the connection that Conexion() prepared; the view definition is stored encrypted
        ' because of WITH ENCRYPTION.
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista permisos Saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns view rows with client, depot and vendor descriptions, or Nothing on error. An empty
    ''' filter argument skips that filter, so all three empty returns every row. CodNivl_F is passed
    ''' ByRef but is not changed here.
    ''' </summary>
    Public Function MostrarPermisosUsuaDocSaint(ByRef CodNivl_F As String, ByVal Modulo_F As String, ByVal Parametro_F As String) As DataTable
        Dim filtrNivl As String = ""
        Dim filtrModulo As String = ""
        Dim filtrParamto As String = ""

        If CodNivl_F <> "" Then
            ' The level filter compares the value returned by dbo.FN_SoloNum_DMX, not the raw
            ' CodNivl column.
            filtrNivl = "AND dbo.FN_SoloNum_DMX(A.CodNivl)=@CodNivl "
        End If
        If Modulo_F <> "" Then
            filtrModulo = "AND A.Modulo=@Modulo "
        End If
        If Parametro_F <> "" Then
            filtrParamto = "AND A.Parametro=@Parametro "
        End If

        Try
            Conexion()
            ' Each description join is also gated on A.Parametro, so Parametro1 is looked up in
            ' SACLIE only for client rows (1), SADEPO only for depot rows (13) and SAVEND only for
            ' vendor rows (11). All other rows get '' through ISNULL. WHERE (1=1) lets each
            ' optional filter start with AND.
            cmd = New SqlClient.SqlCommand("SELECT A.*,
								  ISNULL(B.ID3,'') ID3,
								  ISNULL(B.Telef,'') Telef,
								  ISNULL(B.Direc1,'') Direc1,
								  ISNULL(B.Direc2,'') Direc2,
                                  ISNULL(B.Descrip,'') DesClie,
                                  ISNULL(D.Descrip,'') DesDepo,
								  ISNULL(E.Descrip,'') DesVend 
                                  FROM VW_TELVINO_PERMISOS_DOC A
                                  LEFT JOIN SACLIE B ON B.CodClie=A.Parametro1 AND A.Parametro=1
                                  LEFT JOIN SADEPO D ON D.CodUbic=A.Parametro1 AND A.Parametro=13
								  LEFT JOIN SAVEND E ON E.CodVend=A.Parametro1 AND A.Parametro=11
                                  WHERE (1=1) " & filtrNivl & filtrModulo & filtrParamto)
            ' Parameters are added under the same conditions that put their placeholders in the
            ' SQL, so the names and the text always match.
            If CodNivl_F <> "" Then
                cmd.Parameters.AddWithValue("@CodNivl", CodNivl_F)
            End If
            If Modulo_F <> "" Then
                cmd.Parameters.AddWithValue("@Modulo", Modulo_F)
            End If
            If Parametro_F <> "" Then
                cmd.Parameters.AddWithValue("@Parametro", Parametro_F)
            End If
            ' The command was built with text only, so the shared connection is attached here
            ' before it runs.
            cmd.Connection = cnn
            ' For a SELECT, SqlCommand.ExecuteNonQuery returns -1, so this test passes and the
            ' query is run again by the adapter below.
            If cmd.ExecuteNonQuery <> 0 Then
                Using Dt As New DataTable
                    Using Da As New SqlClient.SqlDataAdapter(cmd)
                        Da.Fill(Dt)
                        MostrarPermisosUsuaDocSaint = Dt
                    End Using
                End Using
            Else
                MostrarPermisosUsuaDocSaint = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar permisos de pedidos Saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Callers must handle Nothing both here and from the Else branch above.
            MostrarPermisosUsuaDocSaint = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the OpActiva value of the first SSOPMN row matching the name and level. It returns
    ''' "" when no row matches and Nothing when the query fails, so callers can tell the two cases
    ''' apart.
    ''' </summary>
    Public Function VerPermisoModuloSaint(ByRef Nombre_Modulo As String, Nivel_Usua As String) As String
        Conexion()
        Dim Permiso_Modulo As String = ""
        Dim sql As String = "SELECT Nombre,OpActiva,Nivel FROM SSOPMN WHERE Nombre=@Nombre AND Nivel=@Nivel"

        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        ' If() turns a Nothing argument into an empty string, so the parameter always carries a
        ' value and matches only rows whose value is blank.
        cmd.Parameters.AddWithValue("@Nombre", If(Nombre_Modulo, ""))
        cmd.Parameters.AddWithValue("@Nivel", If(Nivel_Usua, ""))
        Try
            Dim dr2 As SqlClient.SqlDataReader = cmd.ExecuteReader
            ' Only the first row is read; any further matches for the same name and level are
            ' ignored.
            If dr2.Read Then
                Permiso_Modulo = dr2.Item("OpActiva").ToString
            End If
            VerPermisoModuloSaint = Permiso_Modulo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver permiso de modulo saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
            VerPermisoModuloSaint = Nothing
        Finally
            ' Closing the connection also ends the open reader, which is not closed on its own.
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
End Module
