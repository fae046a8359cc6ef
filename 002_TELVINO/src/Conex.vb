' Manages the add-on's SQL Server connection and a local file of saved connection profiles. The
' profiles live in Dir_ConexApp as a pipe-delimited table with one encrypted field per cell and a
' header line first. MostrarConexiones parses the file into a DataTable, GuardarTablaEnTxT writes
' it back, and each method that edits profiles reads, changes and rewrites the whole file. A
' Status of "1" marks the active TELVINO profile: CadConexDLL turns that row into a connection
' string and stores it in ConxSQL and the settings, and Conexion opens whatever ConxSQL holds.
' Most database methods call Conexion to replace and open the shared cnn, run one command, then
' close it in Finally. Other methods create the TELVINO database, the DMXPARAM version table, the
' TELVINOInstal station table and a TallyTable, and read values from SACONF.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Module Conex
    Public Directorio As String = "C:\DMX"
    ''' <summary>
    ''' Built once when the module initializes, so assigning Directorio later does not move this
    ''' path.
    ''' </summary>
    Public Dir_ConexApp As String = Directorio & "\ConexApp.dll"
    ''' <summary>
    ''' Shared by most database methods. Each call to Conexion replaces it with a new connection, so
    ''' a method must finish with one connection before it calls another method that calls Conexion.
    ''' </summary>
    Public cnn As New SqlConnection
    ''' <summary>
    ''' Module-level command reused by MostrarInstal, MostrarSaconf, MostrarParamInstal and
    ''' MostrarRegionesSaconf. The other methods declare a local cmd that shadows it.
    ''' </summary>
    Public cmd As New SqlCommand
    ''' <summary>
    ''' Starts from the saved setting. CadConexDLL overwrites both this field and the setting, and
    ''' it can set them to Nothing.
    ''' </summary>
    Public ConxSQL As String = My.Settings.ConxSQL
    ''' <summary>
    ''' Dotted version text. Callers strip the dots and, in most places, pass the result to CInt, so
    ''' "1.2.3" becomes 123; any character other than digits and dots makes CInt throw.
    ''' </summary>
    Public IdVersion As String
    Public MesCurso As String
    Public conx As String
    Public Txt_Conex As String
    ''' <summary>
    ''' Keeps at most the first 10 characters of the machine name, e.g. "CONTABILIDAD01" becomes
    ''' "CONTABILID". InsertarRegInstal compares the full machine name, not this shortened value,
    ''' with the SQL Server machine name.
    ''' </summary>
    Public Estacion As String = Trim(Mid(My.Computer.Name, 1, 10))
    ''' <summary>
    ''' Set by CadConexDLL from the active profile's Pais column.
    ''' </summary>
    Public PaisAct As String
    ''' <summary>
    ''' Filled by MostrarImagenEmpresa from SACONF.Imagen. It keeps its previous value when that
    ''' read fails.
    ''' </summary>
    Public ImagEmp As Drawing.Image
    ''' <summary>
    ''' Has no declared return type, so it returns Object (True or False), and every caller here
    ''' ignores it. On failure the user sees a message and cnn stays unopened, so the caller's next
    ''' command throws and lands in that caller's own Catch.
    ''' </summary>
    Public Function Conexion()
        Try
            cnn = New SqlConnection(ConxSQL)
            cnn.Open()
            Return True
        Catch ex As Exception
            MsgBox("Sin conexión a base de datos", vbInformation, "Alerta de conexión")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs against the server named by ConxSQL. CrearTablaInstalaciones, InsertarRegInstal and
    ''' MostrarInstal switch to TELVINO with USE, so this must run first on a new server.
    ''' </summary>
    Public Sub CrearBaseDatos()
        Conexion()
        Dim sQuery As String = "USE [master]
              IF NOT EXISTS (SELECT * FROM sysdatabases WHERE (name = 'TELVINO')) 
              BEGIN
	          CREATE DATABASE TELVINO
              END"

        Dim cmd As New SqlCommand(sQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Base de Datos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    Public Sub CrearTablaParametros()
        ' CInt runs before any connection is opened, so a non-numeric IdVersion throws to the
        ' caller here.
        Dim IdVer As Integer = CInt(Replace(IdVersion, ".", ""))
        Conexion()
        Dim sQuery As String
        ' On an existing TELVINO row, the MERGE changes only IdVersion and keeps the first Serial
        ' and FechaI. A new row takes Serial from the settings and the current server time.
        ' Example: IdVersion "2.0.1" is stored as 201.
        sQuery = "IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                 BEGIN
                 CREATE TABLE DMXPARAM(
				 App VARCHAR(60) PRIMARY KEY NOT NULL,
				 Serial VARCHAR(40),
				 IdVersion INT,
				 FechaI DATETIME);
				 END;
				 MERGE DMXPARAM
                 USING (SELECT 'TELVINO' AS App) AS SRC ON SRC.App = DMXPARAM.App
                 WHEN MATCHED THEN
                 UPDATE SET IdVersion = '" & IdVer & "'
                 WHEN NOT MATCHED THEN
                 INSERT (App,Serial,IdVersion,FechaI) VALUES ('TELVINO',@Serial,'" & IdVer & "',GETDATE());"

        Dim cmd As New SqlCommand(sQuery, cnn)
        ' A Nothing setting becomes "", so the parameter always has a value.
        cmd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de parametros", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes only the encrypted header line, with no rows and no trailing newline, so
    ''' MostrarConexiones reads the new file as a table of nine columns and zero rows. An existing
    ''' file is never overwritten.
    ''' </summary>
    Public Sub CrearDirectorioConexiones()
        Dim coma As String = "|"
        Try

            My.Computer.FileSystem.CreateDirectory(Directorio)
            Dim Cadena As String() = Split("Descrip|DesIstan|DesBD|Usuario|Pass|CadConex|Pais|App|Status", "|")
            If System.IO.File.Exists(Dir_ConexApp) = False Then
                Dim file As System.IO.StreamWriter
                file = New System.IO.StreamWriter(Dir_ConexApp)
                ' The separator is dropped after the last name so the line ends without a stray
                ' "|" that would parse as an extra column.
                For i = 0 To Cadena.Count - 1
                    If i = Cadena.Count - 1 Then
                        coma = ""
                    End If
                    file.Write(Encriptacion.Encriptar(Cadena(i)) + coma)
                Next
                file.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear directorio de conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Resets Status to "0" on every TELVINO row, and saves rows of other App values unchanged. A
    ''' missing file leaves dtTab as Nothing and ends in the error message.
    ''' </summary>
    Public Sub ModificarStatus()
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim PosCampEs As Integer = 0
            ' PosCampEs stays 0 (Descrip) if no Status column exists, so the header must include
            ' Status for this to touch the right field.
            For Each dc As DataColumn In dtTab.Columns
                If dc.ColumnName = "Status" Then
                    PosCampEs = dtTab.Columns.IndexOf(dc)
                End If
            Next
            ' The columns built by MostrarConexiones are strings, so Status is compared as the
            ' text '1', not as a number.
            Dim dtRow As DataRow() = dtTab.Select("Status='1' AND App='TELVINO'")
            For Each fila As DataRow In dtRow
                fila.SetField(PosCampEs, "0")
            Next
            GuardarTablaEnTxT(dtTab)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Status de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' ModificarStatus saves the file with every TELVINO row set to "0". The file is then read
    ''' again, so only rows whose CadConex equals Cadena end up with "1".
    ''' </summary>
    Public Sub CambiarStatusConexActual(ByRef Cadena As String)
        ModificarStatus()
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim PosCampEs As Integer = 0
            For Each dc As DataColumn In dtTab.Columns
                If dc.ColumnName = "Status" Then
                    PosCampEs = dtTab.Columns.IndexOf(dc)
                End If
            Next
            ' Doubling single quotes keeps a quote inside the connection string from ending the
            ' filter literal early.
            Dim dtRow As DataRow() = dtTab.Select("CadConex='" & Replace(Cadena, "'", "''") & "' AND App='TELVINO'")
            For Each fila As DataRow In dtRow
                fila.SetField(PosCampEs, "1")
            Next
            GuardarTablaEnTxT(dtTab)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al cambiar status conexion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every TELVINO row to Status "0" first, so the row saved here ends as the only active
    ''' TELVINO row once ModificarStatus has succeeded.
    ''' </summary>
    Public Sub InsertarRegConex()
        ModificarStatus()
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            ' Uses the same layout as CadConexDLL, e.g. "Data Source=SRV01; initial catalog =
            ' EMPRESA; user id =ADMIN; password =p". Rows are matched on this exact text, so any
            ' change to spacing here stops existing rows from matching.
            Dim CadenaConex As String = "Data Source=" & Form2.TextBox1.Text & "; initial catalog = " & Form2.TextBox2.Text & "; user id =" & Form2.TextBox3.Text & "; password =" & Form2.TextBox4.Text
            Dim Ex As Integer = 0
            Dim IndiceEx As Integer = 0
            ' Only the first row with the same CadConex and App is updated. Any later duplicates
            ' keep the Status "0" that ModificarStatus gave them.
            For i = 0 To dtTab.Rows.Count - 1
                Dim drFil As DataRow = dtTab.Rows(i)
                If CStr(drFil("CadConex")) = CadenaConex And CStr(drFil("App")) = "TELVINO" Then
                    Ex = 1
                    IndiceEx = i
                    Exit For
                End If
            Next
            If Ex > 0 Then
                With dtTab.Rows(IndiceEx)
                    .Item("Descrip") = Form2.TextBox5.Text
                    .Item("DesIstan") = Form2.TextBox1.Text
                    .Item("DesBD") = Form2.TextBox2.Text
                    .Item("Usuario") = Form2.TextBox3.Text
                    .Item("Pass") = Form2.TextBox4.Text
                    .Item("Pais") = Form2.ComboBox1.Text
                    .Item("App") = "TELVINO"
                    .Item("Status") = "1"
                End With
            Else
                Dim dtRow As DataRow = dtTab.NewRow
                dtRow("Descrip") = Form2.TextBox5.Text
                dtRow("DesIstan") = Form2.TextBox1.Text
                dtRow("DesBD") = Form2.TextBox2.Text
                dtRow("Usuario") = Form2.TextBox3.Text
                dtRow("Pass") = Form2.TextBox4.Text
                dtRow("CadConex") = CadenaConex
                dtRow("Pais") = Form2.ComboBox1.Text
                dtRow("App") = "TELVINO"
                dtRow("Status") = "1"
                dtTab.Rows.Add(dtRow)
            End If
            GuardarTablaEnTxT(dtTab)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' With zero rows nothing is written and the file is left as it was. Otherwise the whole file
    ''' is replaced: header, then one line per row, with the last row written without a trailing
    ''' newline.
    ''' </summary>
    Public Sub GuardarTablaEnTxT(ByRef DataTable As DataTable)
        Try
            If DataTable.Rows.Count > 0 Then
                Using writer As StreamWriter = New StreamWriter(Dir_ConexApp)
                    ' Loops stop one short of the last column or row so the final cell is written
                    ' with a line break instead of "|", and the final row with no break at all.
                    ' MostrarConexiones splits on line breaks without removing empty entries, so a
                    ' trailing break would come back as an extra row.
                    For i = 0 To DataTable.Columns.Count - 2
                        writer.Write(Encriptacion.Encriptar(DataTable.Columns(i).ColumnName) & "|")
                    Next
                    writer.Write(Encriptacion.Encriptar(DataTable.Columns(DataTable.Columns.Count - 1).ColumnName) & Environment.NewLine)
                    For i = 0 To DataTable.Rows.Count - 2
                        For j = 0 To DataTable.Columns.Count - 2
                            writer.Write(Encriptacion.Encriptar(DataTable.Rows(i).Item(j).ToString) & "|")
                        Next
                        writer.Write(Encriptacion.Encriptar(DataTable.Rows(i).Item(DataTable.Columns.Count - 1).ToString) & Environment.NewLine)
                    Next
                    For j = 0 To DataTable.Columns.Count - 2
                        writer.Write(Encriptacion.Encriptar(DataTable.Rows(DataTable.Rows.Count - 1).Item(j).ToString) & "|")
                    Next
                    writer.Write(Encriptacion.Encriptar(DataTable.Rows(DataTable.Rows.Count - 1).Item(DataTable.Columns.Count - 1).ToString))
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar Tabla en TxT_Conex", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub CambiarVersion()
        Conexion()
        Dim changeVerQuery As String
        ' Unlike ResetVersion, this keeps the text without CInt. For "1.2.3" the stored IdVersion
        ' is 123.
        Dim IdVer As String = Replace(IdVersion, ".", "")
        changeVerQuery = "UPDATE DMXPARAM SET IdVersion='" & IdVer & "' WHERE App='TELVINO'"
        Dim cmd As New SqlCommand(changeVerQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try


    End Sub
    Public Sub ResetVersion()
        Conexion()
        Dim changeVerQuery As String
        ' CInt sits outside the Try, so a non-numeric IdVersion throws to the caller after
        ' Conexion has already opened cnn.
        Dim IdVer As Integer = CInt(Replace(IdVersion, ".", ""))

        ' Writes one less than the current version. For IdVersion "1.2.3" the row gets 122, the
        ' same value MostrarParamInstal inserts for a new row.
        changeVerQuery = "UPDATE DMXPARAM SET IdVersion='" & IdVer - 1 & "' WHERE App='TELVINO'"
        Dim cmd As New SqlCommand(changeVerQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al hacer reset versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Returns Nothing, with no message, when the file does not exist, and Nothing with a message
    ''' on a parse error. Every column is a string column named by the decrypted header cells.
    ''' </summary>
    Public Function MostrarConexiones() As DataTable
        Try
            Dim TxtConex As String = String.Empty
            Dim DataTable As New DataTable
            If System.IO.File.Exists(Dir_ConexApp) Then
                TxtConex = System.IO.File.ReadAllText(Dir_ConexApp)
            Else
                Return Nothing
            End If
            ' Splitting on Environment.NewLine with StringSplitOptions.None keeps empty lines, so
            ' an empty line after the header becomes a row. The writers here never leave a
            ' trailing line break for that reason.
            Dim lines = TxtConex.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            For cc As Integer = 0 To lines(0).Split("|"c).Length - 1
                Dim column As String = Encriptacion.Desencriptar(lines(0).Split("|"c)(cc))
                DataTable.Columns.Add(column)
            Next
            For rr As Integer = 1 To lines.Length - 1
                Dim dr = DataTable.NewRow()
                ' A line with fewer cells than the header leaves the remaining columns as DBNull.
                ' A line with more cells throws, and the whole read returns Nothing. This layout
                ' holds only while encrypted values contain no "|" and no line break.
                For cc As Integer = 0 To lines(rr).Split("|"c).Length - 1
                    If cc <= DataTable.Columns.Count - 1 Then
                        dr(cc) = Encriptacion.Desencriptar(lines(rr).Split("|"c)(cc))
                    Else
                        Throw New Exception("El número de columnas en fila " & rr & "es mayor que la cantidad de columnas en el encabezado.")
                    End If
                Next
                DataTable.Rows.Add(dr)
            Next
            Return DataTable
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The connection file can hold rows for other App values. Only TELVINO rows are returned.
    ''' </summary>
    Public Function MostrarConexionesAPP() As DataTable
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim dv As New DataView(dtTab)
            dv.RowFilter = "App='TELVINO'"
            Dim dtConex As DataTable = dv.ToTable()
            Return dtConex
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the TELVINO rows whose stored connection string equals CadConex_F exactly; the table
    ''' is empty when none match.
    ''' </summary>
    Public Function MostrarConeXActiva(ByVal CadConex_F As String) As DataTable
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim dv As New DataView(dtTab)
            dv.RowFilter = "CadConex ='" & Replace(CadConex_F, "'", "''") & "' AND App='TELVINO'"
            Dim dtConex As DataTable = dv.ToTable()
            Return dtConex
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Any number of rows can come back if the file was edited by hand, and CadConexDLL uses only
    ''' the first of them.
    ''' </summary>
    Public Function MostrarConexEstatus1() As DataTable
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim dv As New DataView(dtTab)
            dv.RowFilter = "Status ='1' AND App='TELVINO'"
            Dim dtConex As DataTable = dv.ToTable()
            Return dtConex
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Rows are matched by instance and database name rather than CadConex, so every TELVINO row
    ''' for that server and database gets the new description, whatever its user.
    ''' </summary>
    Public Sub ModificarEmpConex()
        Try
            Dim dtTab As DataTable = MostrarConexiones()
            Dim PosCampDescr As Integer = 0
            For Each dc As DataColumn In dtTab.Columns
                If dc.ColumnName = "Descrip" Then
                    PosCampDescr = dtTab.Columns.IndexOf(dc)
                End If
            Next
            Dim dtRow As DataRow() = dtTab.Select("DesIstan='" & Replace(Form2.TextBox1.Text, "'", "''") & "' AND DesBD='" & Replace(Form2.TextBox2.Text, "'", "''") & "' AND App='TELVINO'")
            For Each fila As DataRow In dtRow
                fila.SetField(PosCampDescr, Form2.TextBox5.Text)
            Next
            GuardarTablaEnTxT(dtTab)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Nombre de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' For each selected grid row, the file is read again, the rows with that CadConex are removed
    ''' and the file is saved. This lets deletions for several selections build on each other. Rows
    ''' of other App values are never removed.
    ''' </summary>
    Public Sub BorrarConexion()
        Try
            If Form3.Conexiones.SelectedRows.Count > 0 Then
                For i As Integer = 0 To Form3.Conexiones.Rows.Count - 1
                    If Form3.Conexiones.Rows(i).Selected Then
                        Dim CadConex As String = System.Convert.ToString(Form3.Conexiones.Rows(i).Cells("CadConex").Value())
                        Dim dtTab As DataTable = MostrarConexiones()
                        Dim dtRow As DataRow() = dtTab.Select("CadConex ='" & Replace(CadConex, "'", "''") & "' AND App='TELVINO'")
                        For Each row As DataRow In dtRow
                            dtTab.Rows.Remove(row)
                        Next
                        dtTab.AcceptChanges()
                        GuardarTablaEnTxT(dtTab)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al eliminar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' USE TELVINO fails if the database does not exist yet, so CrearBaseDatos must run before this
    ''' on the same server.
    ''' </summary>
    Public Sub CrearTablaInstalaciones()
        Conexion()
        Dim sQuery As String
        ' USE TELVINO switches this connection to the add-on's own database, while DMXPARAM is
        ' created in the database named by ConxSQL.
        sQuery = "USE TELVINO 
                 IF OBJECT_ID (N'dbo.TELVINOInstal', N'U') IS NULL
                 CREATE TABLE TELVINOInstal(
                 CodPC INT IDENTITY(1,1) PRIMARY KEY NOT NULL, 
                 Estacion VARCHAR(60), 
                 IP VARCHAR(40),
				 EsServidor INT,
                 Estatus INT)"
        Dim cmd As New SqlCommand(sQuery, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de AmpsInstal", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the server's machine name, "" when the query yields no row, and Nothing on error.
    ''' The Finally still closes cnn after the Return inside Try.
    ''' </summary>
    Public Function NombreServSQL() As String
        Try
            Conexion()
            Dim Servidor As String = ""
            Dim sQuery As String
            sQuery = "SELECT SERVERPROPERTY('MachineName') AS Servidor"
            Dim cmd As New SqlCommand(sQuery, cnn)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                Servidor = dr("Servidor").ToString
            End If
            Return Servidor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error comprobando nombre de servidor", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Sub InsertarRegInstal()
        ' Called before Conexion because NombreServSQL opens and closes cnn itself. Calling it
        ' after Conexion would replace the connection opened here.
        Dim NombreServidor As String = NombreServSQL()
        Conexion()
        ' A new station is inserted with Estatus 0. A known station is set to 1 and has its IP and
        ' EsServidor refreshed. EsServidor is 1 only when this machine's full name equals the server
        ' machine name.
        Dim sQuery As String = "USE TELVINO
				  DECLARE @NOMSERV AS VARCHAR(40)
				  DECLARE @NOMESTA AS VARCHAR(40)
				  DECLARE @ESSERVID AS VARCHAR(1)
				  SET @NOMESTA= @Estacion
				  SET @NOMSERV= @Servidor
				  IF @NOMSERV=@NombreEquipo 
				  BEGIN
				  SET @ESSERVID='1'
				  END
				  ELSE
				  BEGIN
				  SET @ESSERVID='0'
				  END;
                  MERGE TELVINOInstal A
                  USING (SELECT @NOMESTA AS Estacion) AS B ON B.Estacion = A.Estacion
                  WHEN MATCHED THEN
                  UPDATE SET IP = @IP, Estatus = '1', EsServidor=@ESSERVID
                  WHEN NOT MATCHED THEN
                  INSERT (Estacion,IP,EsServidor,Estatus) VALUES (@NOMESTA,@IP,@ESSERVID,'0');"

        Dim cmd As New SqlCommand(sQuery, cnn)
        ' The station key is the shortened Estacion, while @NombreEquipo gets the full machine
        ' name. Both pass through VARCHAR(40) variables in the batch. Example: station "CAJA02" on
        ' server "CAJA02" is stored with EsServidor 1.
        cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        cmd.Parameters.AddWithValue("@Servidor", If(NombreServidor, ""))
        cmd.Parameters.AddWithValue("@NombreEquipo", My.Computer.Name)
        ' The IP comes from Email_Installer.MiIp, and a Nothing result is stored as "".
        cmd.Parameters.AddWithValue("@IP", If(Email_Installer.MiIp(), ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Instalación", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the TELVINO database and returns the TELVINOInstal rows for the given station, which
    ''' is normally the shortened Estacion value.
    ''' </summary>
    Public Function MostrarInstal(ByVal Estacion_F As String) As DataTable
        Try

            Conexion()
            cmd = New SqlCommand("USE TELVINO
                                  SELECT * FROM TELVINOInstal WHERE Estacion=@Estacion")
            cmd.Parameters.AddWithValue("@Estacion", If(Estacion_F, ""))
            cmd.Connection = cnn


            ' ExecuteNonQuery returns -1 for a SELECT, and VB treats any nonzero value as True. So
            ' this test passes, the query runs once here, and then runs again through the
            ' adapter's Fill.
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox("Error al ejecutar Query Mostrar Instal", vbInformation, "Alerta de comando")
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Function MostrarSaconf() As DataTable
        Try
            Conexion()
            ' Reads from the database named by ConxSQL, the company database CadConexDLL selected.
            ' Unlike the methods with a Finally block, this one does not close cnn before
            ' returning.
            cmd = New SqlCommand("SELECT * FROM SACONF")
            cmd.Connection = cnn

            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox("Error al ejecutar Query Mostrar SACONF", vbInformation, "Alerta de comando")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates DMXPARAM if absent, inserts a TELVINO row with version IdVer - 1 only when none
    ''' exists, and returns that row. ExecuteNonQuery and Fill both run the batch, and the IF NOT
    ''' EXISTS guard keeps the second run from inserting again. Example: IdVersion "1.3" inserts 12.
    ''' </summary>
    Public Function MostrarParamInstal() As DataTable
        Try
            Dim IdVer As Integer = CInt(Replace(IdVersion, ".", ""))
            Conexion()
            cmd = New SqlCommand("IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                                  BEGIN
                                  CREATE TABLE DMXPARAM(
	 			                  App VARCHAR(60) PRIMARY KEY NOT NULL,
	 			                  Serial VARCHAR(40),
	 			                  IdVersion INT,
	 			                  FechaI DATETIME);
		  		                  END;
                                  IF NOT EXISTS(SELECT * FROM DMXPARAM WHERE App='TELVINO')
                                  INSERT INTO DMXPARAM (App,Serial,IdVersion,FechaI) VALUES ('TELVINO',@Serial,'" & IdVer - 1 & "',GETDATE());
                                  SELECT * FROM DMXPARAM WHERE App='TELVINO';")
            cmd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
            cmd.Connection = cnn


            If cmd.ExecuteNonQuery Then
                Using dt As DataTable = New DataTable()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar DMXPARAM", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    Public Sub MostrarMesCurso()
        Conexion()
        Dim sQuery As String
        sQuery = "SELECT MesCurso FROM SACONF"
        Dim cmd As New SqlCommand(sQuery, cnn)
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' Mid is 1-based. For "202403", Ano is "2024" and Mes is "03", which the chain
                ' below maps to "MARZO". A code outside 01 to 12 keeps its digits.
                Dim MesBase As String = dr("MesCurso").ToString
                Dim Ano As String = Mid(MesBase, 1, 4)
                Dim Mes As String = Mid(MesBase, 5, 2)
                If Mes = "01" Then
                    Mes = "ENERO"
                ElseIf Mes = "02" Then
                    Mes = "FEBRERO"
                ElseIf Mes = "03" Then
                    Mes = "MARZO"
                ElseIf Mes = "04" Then
                    Mes = "ABRIL"
                ElseIf Mes = "05" Then
                    Mes = "MAYO"
                ElseIf Mes = "06" Then
                    Mes = "JUNIO"
                ElseIf Mes = "07" Then
                    Mes = "JULIO"
                ElseIf Mes = "08" Then
                    Mes = "AGOSTO"
                ElseIf Mes = "09" Then
                    Mes = "SEPTIEMBRE"
                ElseIf Mes = "10" Then
                    Mes = "OCTUBRE"
                ElseIf Mes = "11" Then
                    Mes = "NOVIEMBRE"
                ElseIf Mes = "12" Then
                    Mes = "DICIEMBRE"
                End If
                ' The setting receives the raw text read from SACONF, e.g. "202403".
                My.Settings.MesCurso = MesBase
                My.Settings.Save()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar mes en curso", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Takes the first row with Status "1" and saves its description and country to the settings.
    ''' It then opens that connection and checks that the TELVINO database exists there. Returns the
    ''' connection string, or Nothing when the file is missing, no row is active, the database is
    ''' absent or an error occurs.
    ''' </summary>
    Public Function CadConexDLL(ByRef Formulario As Form) As String
        Formulario.Refresh()
        Dim Cadena = ""
        Try
            If System.IO.File.Exists(Dir_ConexApp) Then
                Dim DataServer As String
                Dim DataBase As String
                Dim Usuario As String
                Dim Pass As String
                Dim DESCRIP As String
                ' This local hides the module field of the same name, which is why the module
                ' field is written as Conex.PaisAct below.
                Dim PaisAct As String
                Dim dtr As DataTable = MostrarConexEstatus1()
                ' If the file cannot be parsed, dtr is Nothing, and reading Rows throws into the
                ' Catch.
                If dtr.Rows.Count = 0 Then
                    Cadena = Nothing
                Else
                    DataServer = dtr.Rows(0)("DesIstan").ToString()
                    DataBase = dtr.Rows(0)("DesBD").ToString()
                    Usuario = dtr.Rows(0)("Usuario").ToString()
                    Pass = dtr.Rows(0)("Pass").ToString()
                    DESCRIP = dtr.Rows(0)("Descrip").ToString()
                    PaisAct = dtr.Rows(0)("Pais").ToString()
                    My.Settings.EmpAct = DESCRIP
                    My.Settings.PaisAct = PaisAct
                    Conex.PaisAct = PaisAct
                    My.Settings.Save()
                    Formulario.Refresh()
                    ' Uses the same format as InsertarRegConex, so it matches the row's stored
                    ' CadConex.
                    Cadena = "Data Source=" & DataServer & "; initial catalog = " & DataBase & "; user id =" & Usuario & "; password =" & Pass
                    Dim cnnnew As New SqlConnection
                    cnnnew.ConnectionString = Cadena
                    ' If this connection fails, the Catch returns Nothing before ConxSQL and the
                    ' settings are touched, so they keep their previous values.
                    cnnnew.Open()

                    Dim sQuery1 As String
                    ' Queries master on the newly opened server. No row means that instance has no
                    ' TELVINO database, and the method then treats the profile as unusable.
                    sQuery1 = "USE MASTER
                                         SELECT NAME FROM sysdatabases WHERE (name = 'TELVINO')"

                    Dim cmd1 As New SqlCommand(sQuery1, cnnnew)
                    Formulario.Refresh()
                    Dim dr1 As SqlDataReader = cmd1.ExecuteReader()
                    ' Se comprueba si se encontró el registro
                    If Not dr1.Read() Then
                        Cadena = Nothing
                    End If
                End If
            Else
                Cadena = Nothing
            End If
            ' ConxSQL must be set before MostrarSaconf below, because Conexion opens whatever
            ' ConxSQL holds. When there is no active row or no TELVINO database, Nothing is stored
            ' here and in the settings.
            ConxSQL = Cadena
            My.Settings.ConxSQL = Cadena
            My.Settings.Save()
            ' VB string comparison treats Nothing as equal to "", so a Nothing Cadena skips the
            ' SACONF read.
            If Not Cadena = "" Then
                Formulario.Refresh()
                ' MostrarSaconf opens the ConxSQL just saved. If it returns Nothing or no rows,
                ' the exception lands in the Catch and Nothing is returned, even though ConxSQL
                ' and the settings already hold the new string.
                Dim LicenSaint As String = MostrarSaconf.Rows(0)("NroSerial").ToString()
                My.Settings.LicenSaintClient = LicenSaint
                My.Settings.Save()
            End If
            Return Cadena
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Actualizando Cadena Conex.dll", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the first SACONF row joined to its tax in SATAXES and returns the column named by
    ''' Nombre_Campo as text. No row gives "". An unknown column name, or a NULL that cannot become
    ''' a String, gives Nothing after a message.
    ''' </summary>
    Public Function ImpuestoXDefecto(ByRef Nombre_Campo As String) As String
        Conexion()
        Dim response = ""
        Dim sQuery As String
        sQuery = "SELECT A.CodTaxs,B.MtoTax FROM SACONF A
				 INNER JOIN SATAXES B ON B.CodTaxs=A.CodTaxs"

        Dim cmd As New SqlCommand(sQuery, cnn)
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                response = dr(Nombre_Campo)
            End If
            Return response
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar impuesto por defecto", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as ImpuestoXDefecto, but reads any column of the first SACONF row by name.
    ''' </summary>
    Public Function VerCampoSaconf(ByRef Nombre_Campo As String) As String
        Conexion()
        Dim response = ""
        Dim sQuery As String
        sQuery = "SELECT * FROM SACONF"

        Dim cmd As New SqlCommand(sQuery, cnn)
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                response = dr(Nombre_Campo)
            End If
            Return response
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar campo SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Function MostrarRegionesSaconf() As DataTable
        Try
            Conexion()
            ' LEFT JOIN keeps the SACONF row even when a code has no match in its lookup table,
            ' and IsNull turns the missing description into ''.
            cmd = New SqlCommand("SELECT 
                                  IsNull(B.Descrip,'') Pais,
                                  IsNull(C.Descrip,'') Estado,
                                  IsNull(D.Descrip,'') Ciudad,
                                  IsNull(E.Descrip,'') Municipio 
                                  FROM SACONF A 
                                  LEFT JOIN SAPAIS      B On A.Pais      = B.Pais 
                                  LEFT JOIN SAESTADO    C On A.Estado    = C.Estado 
                                  LEFT JOIN SACIUDAD    D On A.Ciudad    = D.Ciudad 
                                  LEFT JOIN SAMUNICIPIO E On A.Municipio = E.Municipio")
            cmd.Connection = cnn


            ' Passes for the same reason as in MostrarInstal (-1 from a SELECT counts as True), so
            ' Fill runs the query a second time.
            If cmd.ExecuteNonQuery Then
                Using dt As DataTable = New DataTable()
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox("Error al mostrar regiones de SACONF", vbInformation, "Alerta de comando")
            Return Nothing
        End Try
    End Function
    Public Sub MostrarImagenEmpresa()
        Try
            Conexion()
            Dim sQuery As String
            sQuery = "SELECT * FROM SACONF"
            Dim cmd As New SqlCommand(sQuery, cnn)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' Only the first SACONF row is read. A NULL Imagen fails the DirectCast, and the
                ' empty Catch then leaves ImagEmp unchanged without any message.
                Dim buffer As Byte() = DirectCast(dr("Imagen"), Byte())
                Using mstream As MemoryStream = New MemoryStream(buffer)
                    ImagEmp = Drawing.Image.FromStream(mstream)
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub CrearTallyTable()
        Conexion()
        Dim sQuery As String
        ' Fills IDs 1 to 100000 with one INSERT per loop step, in the database named by ConxSQL.
        ' The check matches any object named TallyTable, so an existing table is left untouched
        ' whatever its rows.
        sQuery = "IF NOT EXISTS (SELECT * FROM sysobjects WHERE name='TallyTable') 
                 BEGIN
                 CREATE TABLE dbo.TallyTable(ID INT NOT NULL, PRIMARY KEY(ID));
                 DECLARE @I INT = 1
                 DECLARE @IMax INT = 100000
                  WHILE @I<=@IMax
	                 BEGIN
		                 INSERT INTO dbo.TallyTable VALUES (@I)
		                 SET @I=@I+1
	                 END
                  END"
        Dim cmd As New SqlCommand(sQuery, cnn)
        ' 30 * 60 = 1800 seconds, so the row-by-row fill has up to half an hour before the command
        ' times out.
        Dim timeout As Integer = 30 * 60
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = timeout
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear TallyTable", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

End Module
