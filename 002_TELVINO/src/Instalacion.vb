''' <summary>
''' Installs or brings up to date the add-on's database objects, records and folders in one fixed
''' sequence, reporting progress through a caller's bar, label and panel. Programar runs each stage
''' in order: tables, counters, dropping then recreating views and procedures, records, the optional
''' cloud and company steps, and folders. The helpers shown here open the shared cnn through
''' Conexion, close it in Finally and show their own errors in a message box instead of throwing, so
''' the sequence goes on past a failed statement. Whether Form2 is active decides between the
''' first-connection steps and a version change.
''' </summary>
Module Instalacion

    Public Sub Programar(ByRef ProgressBar As ProgressBar, Label As Label, Panel As Panel)
        Try

            ' Maximum is fixed at 100 before any Value is set, so every Value used below (10 to
            ' 100) stays in range and the percentage always equals Value.
            ProgressBar.Maximum = 100
            ProgressBar.Minimum = 0
            Label.Visible = True
            Panel.Visible = True
            ProgressBar.Visible = True
            ProgressBar.Value = 10
            Label.Refresh()
            ' With Value 10 and Maximum 100, CLng(10 * 100 / 100) gives 10 and the text reads "10
            ' %".
            Dim porcentaje As String = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"


            Label.Text = "Creando base de datos " & porcentaje
            ' The tables, TELVINOConfig included, must exist before CajaDeActualizaciones, which
            ' reads TELVINOConfig row 1.
            CrearBaseDatos()
            CrearTablaReg()
            CrearTablaParametros()
            CrearTablaInstalaciones()
            CrearTablaDocLotes()
            CrearTablaConfig()
            ProgressBar.Value = 20
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Actualizando " & porcentaje

            CajaDeActualizaciones()

            ProgressBar.Value = 30
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Borrando Vistas, SP, TR " & porcentaje

            ' The five Borrar calls run before the matching Crear calls at 40 %, so each run
            ' recreates those objects.
            BorrarVistaProdServFacL()
            BorrarSP_Existencias()
            BorrarVistaPermSaint()
            BorrarFN_SoloNum()
            BorrarSP_DMX_PROXCORREL()

            ProgressBar.Value = 40
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Vistas, SP, TR " & porcentaje

            CrearVistaProdServFacL()
            CrearSP_Existencias()
            CrearVistaPermSaint()
            CrearFN_SoloNum()
            CrearSP_DMX_PROXCORREL()

            ProgressBar.Value = 50
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Insertando Registros " & porcentaje

            ' FormActivo returns a string; only the exact value "Activo" takes the
            ' InsertarRegConex branch, and anything else calls CambiarVersion.
            If FormActivo(Form2) = "Activo" Then
                InsertarRegConex()
            Else
                CambiarVersion()
            End If

            ' InsertarRegInstal runs on both branches and may run a second time at the 70 % stage.
            InsertarRegInstal()
            InsertarRegUserSOLDANEX()

            ProgressBar.Value = 55
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Conectando a la nube " & porcentaje

            If FormActivo(Form2) = "Activo" Then
                InsertarClienteNube()
                InsertarRegConexNube()
            End If
            ProgressBar.Value = 60
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Modificando Empresa " & porcentaje
            ' Company data is only changed when Form2 is active and its TextBox5 has been edited
            ' since it was last reset.
            If FormActivo(Form2) = "Activo" AndAlso Form2.TextBox5.Modified = True Then
                ModificarEmpConex()
            End If
            ProgressBar.Value = 70
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Configurando Parametros " & porcentaje
            ' AndAlso keeps MostrarInstal from being queried when Form2 is inactive; otherwise the
            ' Estatus of the first row is read as a number, and a result with no rows throws,
            ' skipping every later stage.
            If FormActivo(Form2) = "Activo" AndAlso CDbl(MostrarInstal(Estacion).Rows(0).Item("Estatus").ToString) = 0.0 Then
                Enviar_Correo_Installer()
                InsertarRegInstal()
            End If

            ProgressBar.Value = 75
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Actualizando Directorios y Permisos " & porcentaje
            Label.Refresh()

            CrearDirectorios()

            ' The bar jumps from 75 straight to 100 once the folders are created.
            ProgressBar.Value = 100
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Conexión Exitosa al " & porcentaje
            ' The controls are hidden only when every stage finished; after an exception they stay
            ' visible with the last stage's text.
            Panel.Visible = False
            Label.Visible = False
            ProgressBar.Visible = False

        Catch ex As Exception
            ' Exceptions that helpers let through end the sequence here; this includes a
            ' non-numeric IdVersion in InsertarRegUserSOLDANEX and the missing-row case above.
            MessageBox.Show(ex.Message, "Error Instalando", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CrearDirectorios()
        ' The connections folder is created before the reports folder.
        CrearDirectorioConexiones()
        CrearDirectorioReportes()

    End Sub

    ''' <summary>
    ''' Creates the folder of the report files and, inside it, the folder of the mail attachments.
    ''' Existing folders and their files are kept.
    ''' </summary>
    Public Sub CrearDirectorioReportes()
        Try
            My.Computer.FileSystem.CreateDirectory(RutReportes)
            ' CreateDirectory also creates missing parent folders; if the first call fails, the
            ' attachments folder is not attempted.
            My.Computer.FileSystem.CreateDirectory(RutReportEmail)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear directorio de reportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates, in the add-on's own database, the register of the users and stations that installed
    ''' TELVINO, only when it is missing.
    ''' </summary>
    Public Sub CrearTablaReg()
        ' ExecuteNonQuery needs cnn open, which Conexion provides; Finally closes it on success or
        ' failure so the next helper can open it again.
        Conexion()
        ' USE switches the batch to the TELVINO database, and the OBJECT_ID check makes a rerun
        ' leave an existing table and its rows untouched.
        Dim sQuery As String = "USE TELVINO
                 IF OBJECT_ID (N'dbo.TELVINOReg', N'U') IS NULL
                 CREATE TABLE TELVINOReg(
                 ID INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
                 CodUsua VARCHAR(20),
                 Estacion VARCHAR(60),
                 IdVersion INT,
                 FechaR DATETIME)"
        Dim cmd As New SqlClient.SqlCommand(sQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Records the current user on this station with the running version, e.g. "1.2.5" as 125. A
    ''' pair already registered only gets the new version and date.
    ''' </summary>
    Public Sub InsertarRegUserSOLDANEX()
        ' Runs before the Try, so a version with non-digit parts makes CInt throw to the caller;
        ' "1.10.2" gives 1102.
        Dim IdVer As Integer = CInt(Replace(IdVersion, ".", ""))
        Conexion()
        ' A row is matched by the pair of user and station together, so one user on two stations
        ' keeps two rows.
        Dim sQuery As String = "USE TELVINO
                  MERGE TELVINOReg A
                  USING (SELECT @CodUsua AS CodUsua, @Estacion AS Estacion) AS B ON B.CodUsua = A.CodUsua AND B.Estacion = A.Estacion
                  WHEN MATCHED THEN
                  UPDATE SET IdVersion = @IdVersion, FechaR = GETDATE()
                  WHEN NOT MATCHED THEN
                  INSERT (CodUsua,Estacion,IdVersion,FechaR) VALUES (@CodUsua,@Estacion,@IdVersion,GETDATE());"
        Dim cmd As New SqlClient.SqlCommand(sQuery, cnn)
        ' If(x, "") replaces a Nothing value with an empty string, so the parameter is never sent
        ' as null.
        cmd.Parameters.AddWithValue("@CodUsua", If(My.Settings.CodUsua, ""))
        cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        cmd.Parameters.AddWithValue("@IdVersion", IdVer)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar registro de usuario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Brings the accounting database up to what this version draws from it: the counters of
    ''' SACORRELSIS that SP_DMX_PROXCORREL issues, for the branch in SACONF. PrxDocLote numbers the
    ''' batches, and each prefix of TELVINOConfig row 1 numbers its documents. A missing counter
    ''' starts at 1; an existing one keeps its value.
    ''' </summary>
    Public Sub CajaDeActualizaciones()
        Conexion()
        ' No USE here, so this runs in whatever database cnn connects to; TOP 1 without ORDER BY
        ' takes any one SACONF row as the branch.
        Dim sQuery As String = "DECLARE @CODSUCU VARCHAR(10)
        SET @CODSUCU=(SELECT TOP 1 CodSucu FROM SACONF)
        INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt)
        SELECT @CODSUCU,F.FieldName,1 FROM (
            SELECT 'PrxDocLote' FieldName
            UNION SELECT PrxFacCont FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacConF FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacExpo FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacInte FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacGobi FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacRegE FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacNotE FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacPedi FROM TELVINOConfig WHERE IdConf=1
            UNION SELECT PrxFacPres FROM TELVINOConfig WHERE IdConf=1) F
        WHERE NOT EXISTS(SELECT * FROM SACORRELSIS WHERE CodSucu=@CODSUCU AND FieldName=F.FieldName);"
        Dim cmd As New SqlClient.SqlCommand(sQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar correlativos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes sibling TELVINO_V_ folders of lower versions, but only when the current version's folder
    ''' exists.
    ''' </summary>
    Public Sub Eliminar_Directorios_Versiones_Ant()
        Dim numero_de_version As Integer, carpetas As String, numero As String
        Try

            ' "1.2.5" becomes 125, the threshold that folder numbers are compared with below.
            numero_de_version = CInt(Replace(IdVersion, ".", ""))
            carpetas = ""

            If System.IO.Directory.Exists(Directorio & "\TELVINO_V_" & IdVersion) Then
                ' Only top-level folders whose names contain TELVINO_V_ are listed; the current
                ' version's folder gives the same number and so is kept.
                For Each a In My.Computer.FileSystem.GetDirectories(Directorio, FileIO.SearchOption.SearchTopLevelOnly, "*TELVINO_V_*")

                    ' Only the folder's own name is scanned: under Mono the listing gives the full path.
                    Dim nombre As String = IO.Path.GetFileName(a)
                    For x = 0 To nombre.Length - 1
                        numero = nombre.Chars(x)

                        If numero <> "" Then
                            ' Each character is tested on its own, so only the digits are
                            ' appended, in the order they appear in the name.
                            If IsNumeric(numero) Then
                                carpetas &= numero
                            End If
                        End If

                    Next
                    ' All digits of the folder name count, as in the version: TELVINO_V_1.2.3 gives 123,
                    ' which is removed when below 125. A folder without digits makes CInt fail and
                    ' ends the whole loop.
                    If CInt(carpetas) < numero_de_version Then
                        ' The folder is removed with all its files and subfolders.
                        My.Computer.FileSystem.DeleteDirectory(a, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    ' Reset so that the next folder's digits don't join this one's.
                    carpetas = ""
                Next
            End If


        Catch ex As Exception
            ' An error on one folder stops the scan, so folders not yet checked remain.
            MessageBox.Show(ex.Message, "Error eliminando directorios de versiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Module
