''' <summary>
''' TELVINO's start (Form5) and the rules it rests on, without SQL Server. Form5 is the program's
''' default instance, as Form10's Closing finds it.
''' </summary>
Public Class InicioTests
    ''' <summary>
    ''' Folder where the version folders and the ConexApp.dll connection file are looked for.
    ''' </summary>
    Private Const Dmx As String = "C:/DMX/"

    <Fact>
    Public Sub Inicio_FijaLaVersionBorraLasAnterioresYCreaElArchivoDeConexiones()
        For Each Carpeta In {"TELVINO_V_1.2.4", "TELVINO_V_1.2.5"}
            IO.Directory.CreateDirectory(Dmx & Carpeta)
        Next
        ' Without the connection file, Form5's start has to create it. A previous ConxSQL is set
        ' so that its clearing shows.
        IO.File.Delete(Dmx & "ConexApp.dll")
        TELVINO.Conex.ConxSQL = "Data Source=anterior"
        Dim Principal = TELVINO.My.MyProject.Forms.Form5
        Principal.Show()
        ' Showing Form5 runs its start, which sets version 1.2.5, removes the lower version folder
        ' and keeps its own.
        Assert.Equal("1.2.5", TELVINO.Conex.IdVersion)
        Assert.False(IO.Directory.Exists(Dmx & "TELVINO_V_1.2.4"))
        Assert.True(IO.Directory.Exists(Dmx & "TELVINO_V_1.2.5"))
        ' The new connection file holds a table of 9 columns and no rows, and ConxSQL is left
        ' Nothing.
        Dim Conexiones = TELVINO.Conex.MostrarConexiones()
        Assert.Equal(9, Conexiones.Columns.Count)
        Assert.Equal(0, Conexiones.Rows.Count)
        Assert.Null(TELVINO.Conex.ConxSQL)
        Principal.Close()
        ' A version with a two-digit part keeps its own folder and removes the lower ones.
        For Each Carpeta In {"TELVINO_V_1.9.9", "TELVINO_V_1.10.2"}
            IO.Directory.CreateDirectory(Dmx & Carpeta)
        Next
        ' Versions compare part by part as numbers: 10 > 9, so 1.10.2 is higher although "1.9.9"
        ' sorts after "1.10.2" as text.
        TELVINO.Conex.IdVersion = "1.10.2"
        TELVINO.Instalacion.Eliminar_Directorios_Versiones_Ant()
        ' IdVersion is restored for the tests that follow.
        TELVINO.Conex.IdVersion = "1.2.5"
        Assert.False(IO.Directory.Exists(Dmx & "TELVINO_V_1.9.9"))
        Assert.True(IO.Directory.Exists(Dmx & "TELVINO_V_1.10.2"))
    End Sub

    <Fact>
    Public Sub CadConexDLL_SinArchivoOSinFilaActivaDevuelveNothingYBorraConxSQL()
        Using F As New Form
            IO.File.Delete(Dmx & "ConexApp.dll")
            TELVINO.Conex.ConxSQL = "Data Source=anterior"
            Assert.Null(TELVINO.Conex.CadConexDLL(F))
            Assert.Null(TELVINO.Conex.ConxSQL)
            TELVINO.Conex.CrearDirectorioConexiones()
            Dim Conexiones = TELVINO.Conex.MostrarConexiones()
            ' Nine values fill the nine columns. The last is "0", so the row is not active and
            ' CadConexDLL still returns Nothing.
            Conexiones.Rows.Add("Empresa", "127.0.0.1,1", "EMPRESA", "sa", "clave", "Data Source=127.0.0.1,1; initial catalog = EMPRESA; user id =sa; password =clave", "Venezuela", "TELVINO", "0")
            TELVINO.Conex.GuardarTablaEnTxT(Conexiones)
            TELVINO.Conex.ConxSQL = "Data Source=anterior"
            Assert.Null(TELVINO.Conex.CadConexDLL(F))
            Assert.Null(TELVINO.Conex.ConxSQL)
            ' The saved setting is cleared along with ConxSQL.
            Assert.Null(TELVINO.My.Settings.ConxSQL)
        End Using
    End Sub

    <Fact>
    Public Sub Botones_AbrenLosDocumentosLaConexionYLasConexionesGuardadas()
        Dim Principal = TELVINO.My.MyProject.Forms.Form5
        Dim Errores As New List(Of String)
        ' Application.ThreadException is a shared event, so the handler is removed in Finally.
        Dim Anotar As Threading.ThreadExceptionEventHandler = Sub(s, e) Errores.Add(e.Exception.Message)
        AddHandler Application.ThreadException, Anotar
        Try
            Using D As New Dialogos()
                Principal.Show()
                Principal.Button1.PerformClick()
                Dim Documentos = TELVINO.My.MyProject.Forms.Form10
                ' Button1 opens Form10, which is expected to report the missing database and to
                ' hide Form5 until it is closed.
                Assert.Contains("Sin conexión a base de datos", D.Textos)
                Assert.True(Documentos.Visible)
                Assert.False(Principal.Visible)
                Documentos.Close()
                Assert.True(Principal.Visible)
                Principal.Button2.PerformClick()
                ' Buttons 2 and 3 open Form2 and Form3 modally. With no Accion, Dialogos closes
                ' each one and keeps its name.
                Principal.Button3.PerformClick()
                Assert.Contains("Form2", D.Textos)
                Assert.Contains("Form3", D.Textos)
            End Using
        Finally
            RemoveHandler Application.ThreadException, Anotar
            Principal.Close()
        End Try
    End Sub
End Class
