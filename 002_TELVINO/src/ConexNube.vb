' Talks to a remote MySQL database that holds client and product-registration records, using one
' connection and one command kept in module fields. ConexMysql opens a fresh connection, and each
' query method calls it first and closes the connection in its Finally block, so these methods run
' one after another rather than nested. ExisteCliente and ExisteReg return a row count that
' InsertarClienteNube and InsertarRegConexNube use to choose between UPDATE and INSERT. Their
' values come from the local Conex tables, ApiSaintWeb fields, Form2 controls and My.Settings. A
' registration row is keyed by the pair LicenSaint and SeriProd, which VerCampoProdNube and
' UpdateUltValidac later find through the saved settings.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Module ConexNube
    Public Conectado As Boolean
    ''' <summary>
    ''' Set to 1 after a successful open and to 0 after a failed one; the Boolean Conectado is not
    ''' touched by this module.
    ''' </summary>
    Public Conectado1 As Integer
    ''' <summary>
    ''' Shared by every method in the module; ConexMysql puts a new object here on each call, so a
    ''' command must be bound to it only after that call.
    ''' </summary>
    Public cnnMysql As New MySqlConnection
    Public CmdMysql As New MySqlCommand
    ''' <summary>
    ''' Returns True when the connection opens, and False otherwise after telling the user there is
    ''' no internet connection. Every caller in this module ignores the result, so a failed open
    ''' shows up as an exception from the query that follows, which each caller catches.
    ''' </summary>
    Public Function ConexMysql()
        Try
            ' Builds a new connection object on every call rather than reopening the previous one.
            cnnMysql = New MySqlConnection("server=db.example; Database=app_db; user id=app_user; password=<password>; port=3306;")
            cnnMysql.Open()
            Conectado1 = 1
            Return True
        Catch ex As Exception
            Conectado1 = 0
            MsgBox("Sin conexión a internet para validar datos", MsgBoxStyle.Critical, "Alerta de conexión")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the client row for the given ID only when it is flagged as a channel (EsCanal=1) and
    ''' active (Status=1), moving Form2.ProgressBar2 from 10 to 100 as it goes. On any exception it
    ''' hides the bar and returns Nothing. Rows written by InsertarClienteNube carry EsCanal=0 and
    ''' Status=0, so this method does not return them until those flags change.
    ''' </summary>
    Public Function MostrarClieNube(ByVal ID_Client_F As String) As DataTable
        Form2.ProgressBar2.Maximum = 100
        Form2.ProgressBar2.Minimum = 0
        Try
            Form2.ProgressBar2.Visible = True
            Form2.ProgressBar2.Value = 10
            ConexNube.ConexMysql()
            Form2.ProgressBar2.Value = 20
            CmdMysql = New MySqlCommand("SELECT * FROM DMXCLIENT WHERE ID_Client=@ID_Client AND EsCanal=1 AND Status=1")
            CmdMysql.Parameters.AddWithValue("@ID_Client", ID_Client_F)
            CmdMysql.Connection = cnnMysql
            ' The query runs once here, and the adapter runs it again to fill the table only if
            ' this result converts to True (non-zero); otherwise Nothing is returned.
            If CmdMysql.ExecuteNonQuery Then
                Form2.ProgressBar2.Value = 40
                Using TablMysql As New DataTable
                    Form2.ProgressBar2.Value = 60
                    Using AdaptMysql As New MySql.Data.MySqlClient.MySqlDataAdapter(CmdMysql)
                        AdaptMysql.Fill(TablMysql)
                        Form2.ProgressBar2.Value = 100
                        Form2.ProgressBar2.Visible = False
                        Return TablMysql
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            Form2.ProgressBar2.Visible = False
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads one column, named by Campo, from the registration row that matches the saved license
    ''' and serial settings. It returns "" when no row matches. When the query fails, including when
    ''' the connection could not be opened, it shows the error and returns Nothing.
    ''' </summary>
    Function VerCampoProdNube(ByRef Campo As String) As String
        ConexMysql()
        Dim FechaResult As String = ""
        ' LicenSaintClient is written by InsertarRegConexNube, so this lookup matches the row that
        ' method registered.
        Dim LicenSaintValid As String = My.Settings.LicenSaintClient
        Dim SeriProd As String = My.Settings.Serial
        Dim strQuery As String = "SELECT * FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim sqlCommand As New MySqlCommand(strQuery, cnnMysql)
        sqlCommand.Parameters.AddWithValue("@LicenSaint", LicenSaintValid)
        sqlCommand.Parameters.AddWithValue("@SeriProd", SeriProd)
        Try
            Dim ConsRegistro As MySqlDataReader = sqlCommand.ExecuteReader()
            If ConsRegistro.Read Then
                ' An unknown column name makes the reader throw, which lands in the Catch below.
                FechaResult = ConsRegistro.Item(Campo).ToString
            End If
            Return FechaResult
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver campo en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the number of registration rows for this installation as text, for example "1" when
    ''' one row matches and "0" when none does, or Nothing if the query fails. COUNT always yields
    ''' one row, so the read normally succeeds.
    ''' </summary>
    Function ExisteReg() As String
        Dim Existe As String
        ConexNube.ConexMysql()
        ' Takes the license from the local Conex.MostrarSaconf table rather than the saved
        ' setting, so it is the same value InsertarRegConexNube reads next. An empty table throws
        ' here, before the Try.
        Dim LicenSaintValid As String = Conex.MostrarSaconf.Rows(0)("NroSerial").ToString
        Dim SeriProd As String = My.Settings.Serial
        Dim strQuery As String = "SELECT COUNT(ID) ID FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim sqlCommand As New MySqlCommand(strQuery, cnnMysql)
        sqlCommand.Parameters.AddWithValue("@LicenSaint", LicenSaintValid)
        sqlCommand.Parameters.AddWithValue("@SeriProd", SeriProd)
        Try
            Dim ConsRegistro As MySqlDataReader = sqlCommand.ExecuteReader()
            Dim LaValidac As String = ""
            If ConsRegistro.Read Then
                LaValidac = ConsRegistro.Item("ID")
            End If
            Return LaValidac
        Catch ex As Exception
            Return Nothing
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Counts cloud clients whose ID equals ApiSaintWeb.Api_Rif and returns the count as text, or
    ''' Nothing when the query fails.
    ''' </summary>
    Function ExisteCliente() As String
        Dim Existe As String
        ConexNube.ConexMysql()
        Dim ID_Client As String = ApiSaintWeb.Api_Rif
        Dim strQuery As String = "SELECT COUNT(ID_Client) ID_Client FROM DMXCLIENT WHERE ID_Client = @ID_Client"
        Dim sqlCommand As New MySqlCommand(strQuery, cnnMysql)
        sqlCommand.Parameters.AddWithValue("@ID_Client", ID_Client)
        Try
            Dim ConsRegistro As MySqlDataReader = sqlCommand.ExecuteReader()
            Dim LaValidac As String = ""
            If ConsRegistro.Read Then
                LaValidac = ConsRegistro.Item("ID_Client")
            End If
            Return LaValidac
        Catch ex As Exception
            Return Nothing
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes this company's client record to the cloud, updating it when exactly one row already
    ''' exists for the ID and inserting it otherwise. A failed write is shown in a message box
    ''' rather than thrown.
    ''' </summary>
    Sub InsertarClienteNube()
        ' The text count becomes an Integer: "1" selects UPDATE, while "0", a count above 1, or
        ' Nothing (which converts to 0) all select INSERT.
        Dim validacion As Integer = ExisteCliente()
        ' Reopens the connection, because ExisteCliente closed it in its Finally block.
        ConexMysql()
        Dim tblCliente As DataTable = Conex.MostrarSaconf
        Dim tblRegiones As DataTable = Conex.MostrarRegionesSaconf
        Dim ID_Client As String = ApiSaintWeb.Api_Rif
        Dim Descrip As String = ApiSaintWeb.Api_DescripEmp
        Dim Direc As String = tblCliente.Rows(0)("Direc1").ToString & " " & tblCliente.Rows(0)("Direc2").ToString
        ' Joining two empty address lines gives a single space, e.g. "" & " " & "" = " ", so that
        ' value also falls back to the ApiSaintWeb address.
        If Direc = " " Or Direc = "" Then
            Direc = ApiSaintWeb.Api_DirecEmp
        End If
        Dim Telf As String = tblCliente.Rows(0)("Telef").ToString
        Dim TelCel As String = ApiSaintWeb.Api_Telefono
        Dim Email As String = tblCliente.Rows(0)("Email").ToString
        If Email = "" Then
            Email = ApiSaintWeb.Api_Email
        End If
        Dim Ciudad As String = tblRegiones.Rows(0)("Ciudad").ToString
        Dim Estado As String = tblRegiones.Rows(0)("Estado").ToString
        Dim Pais As String = Form2.ComboBox1.Text
        Dim Represent As String = Form2.TextBox6.Text
        Dim ActInsert As String
        'ID_Client,IdFiscal,Descrip,Direc,Telf,TelCel,Email,Ciudad,Estado,Pais,Represent,FechaAct,EsCanal,Status
        Dim sqlInsertClient As String = "INSERT INTO DMXCLIENT (ID_Client,IdFiscal,Descrip,Direc,Telf,TelCel,Email,Ciudad,Estado,Pais,Represent,FechaAct,EsCanal,Status)
                    VALUES (
				    @ID_Client,
                    @ID_Client,
                    @Descrip,
                    @Direc,
                    @Telf,
                    @TelCel,
                    @Email,
                    @Ciudad,
                    @Estado,
                    @Pais,
                    @Represent,
                    NOW(),0,0);"
        Dim sqlUpdateClient As String = "UPDATE DMXCLIENT SET Direc=@Direc,Ciudad=@Ciudad,Estado=@Estado,Pais=@Pais,Telf=@Telf,TelCel=@TelCel,Email=@Email,Represent=@Represent WHERE ID_Client = @ID_Client;"
        ' The UPDATE leaves Descrip, IdFiscal, FechaAct and the flags unchanged. The INSERT uses
        ' @ID_Client for both ID_Client and IdFiscal. The same ten parameters are added on either
        ' path.
        If validacion = 1 Then
            ActInsert = sqlUpdateClient
        Else
            ActInsert = sqlInsertClient
        End If
        Dim cmdInsert As New MySqlCommand(ActInsert, cnnMysql)
        cmdInsert.Parameters.AddWithValue("@ID_Client", ID_Client)
        cmdInsert.Parameters.AddWithValue("@Descrip", Descrip)
        cmdInsert.Parameters.AddWithValue("@Direc", Direc)
        cmdInsert.Parameters.AddWithValue("@Telf", Telf)
        cmdInsert.Parameters.AddWithValue("@TelCel", TelCel)
        cmdInsert.Parameters.AddWithValue("@Email", Email)
        cmdInsert.Parameters.AddWithValue("@Ciudad", Ciudad)
        cmdInsert.Parameters.AddWithValue("@Estado", Estado)
        cmdInsert.Parameters.AddWithValue("@Pais", Pais)
        cmdInsert.Parameters.AddWithValue("@Represent", Represent)
        Try
            cmdInsert.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Cliente en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Registers this installation's product license in the cloud, one row per license and serial
    ''' pair. The row is updated when exactly one exists and inserted otherwise, with values from
    ''' Conex.MostrarSaconf, Form2 and My.Settings.
    ''' </summary>
    Sub InsertarRegConexNube()
        Dim validacion As Integer = ExisteReg()
        ConexMysql()
        Dim tblConSaint As DataTable = Conex.MostrarSaconf
        Dim NroSerial As String = tblConSaint.Rows(0)("NroSerial").ToString
        Dim KeySerial As String = tblConSaint.Rows(0)("KeySerial").ToString
        Dim IdVersion As String = tblConSaint.Rows(0)("IdVersion").ToString
        Dim MesCurso As String = tblConSaint.Rows(0)("MesCurso").ToString
        Dim ID_Client As String = ApiSaintWeb.Api_Rif
        ' Strips the dots from the version, e.g. "9.1.2" becomes "912".
        Dim VersProd As String = Replace(Conex.IdVersion, ".", "")
        Dim Estacion As String = Form2.TextBox2.Text
        Dim SeriProd As String = My.Settings.Serial
        Dim ID_Canal As String = Form2.TextBox6.Text
        Dim Consultor As String = Form2.Label20.Text

        ' The license is saved to settings before the cloud write, so it stays saved even if that
        ' write fails; VerCampoProdNube and UpdateUltValidac look the row up with it.
        My.Settings.LicenSaintClient = NroSerial
        My.Settings.Save()
        'ID_Canal,ID_Client,Producto,VersProd,SeriProd,FechaInst,FechaIni,FechaFin,DiasLic,LicenSaint,KeySaint
        'MesCurso,Estacion,ValidVers,UltValidac,Consultor
        Dim ActInsert As String
        ' A new row gets a 30-day license: FechaInst and FechaIni are the server's current time,
        ' FechaFin is 30 days later at the same time, and DiasLic is 30.
        Dim sqlInsertProd As String = "INSERT INTO DMXREGPROD (ID_Canal,ID_Client,Producto,VersProd,SeriProd,FechaInst,FechaIni,FechaFin,DiasLic,LicenSaint,
                    KeySaint,MesCurso,Estacion,Consultor,UltValidac) 
				    VALUES (
				    @ID_Canal,
                    @ID_Client,
                    'TELVINO',
                    @VersProd,
                    @SeriProd,
                    NOW(),
                    NOW(),
                    ADDDATE(NOW(), INTERVAL 30 DAY),
                    30,
                    @NroSerial,
                    @KeySerial,
                    @MesCurso,
                    @Estacion,
                    @Consultor,
                    NOW())"
        ' The UPDATE does not touch the dates, DiasLic, KeySaint or UltValidac, so registering
        ' again keeps the existing license period.
        Dim sqlUpdateProd As String = "UPDATE DMXREGPROD SET ID_Canal = @ID_Canal,ID_Client = @ID_Client, VersProd = @VersProd, 
                  MesCurso = @MesCurso, Estacion = @Estacion, Consultor = @Consultor
                  WHERE LicenSaint = @NroSerial AND SeriProd=@SeriProd;"
        If validacion = 1 Then
            ActInsert = sqlUpdateProd
        Else
            ActInsert = sqlInsertProd
        End If
        Dim cmdInsert As New MySqlCommand(ActInsert, cnnMysql)
        cmdInsert.Parameters.AddWithValue("@ID_Canal", ID_Canal)
        cmdInsert.Parameters.AddWithValue("@ID_Client", ID_Client)
        cmdInsert.Parameters.AddWithValue("@VersProd", VersProd)
        cmdInsert.Parameters.AddWithValue("@SeriProd", SeriProd)
        cmdInsert.Parameters.AddWithValue("@NroSerial", NroSerial)
        cmdInsert.Parameters.AddWithValue("@KeySerial", KeySerial)
        cmdInsert.Parameters.AddWithValue("@MesCurso", MesCurso)
        cmdInsert.Parameters.AddWithValue("@Estacion", Estacion)
        cmdInsert.Parameters.AddWithValue("@Consultor", Consultor)
        Try
            cmdInsert.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Producto en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stamps UltValidac with the server's current time on the row matching the saved serial and
    ''' license; when no row matches, nothing changes and no error is shown.
    ''' </summary>
    Sub UpdateUltValidac()
        ConexMysql()
        Dim sqlUpdateProd As String = "UPDATE DMXREGPROD SET UltValidac=NOW() WHERE SeriProd=@SeriProd AND LicenSaint= @LicenSaint"
        Dim cmdInsert As New MySqlCommand(sqlUpdateProd, cnnMysql)
        cmdInsert.Parameters.AddWithValue("@SeriProd", My.Settings.Serial)
        cmdInsert.Parameters.AddWithValue("@LicenSaint", My.Settings.LicenSaintClient)
        Try
            cmdInsert.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("Error actualizando licencia en plataforma", "Error verificando registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
End Module
