Imports System.Reflection

''' <summary>
''' The updater's jobs through Form1's own code, against the FTP and HTTP servers that Tests/run
''' starts on this machine (Tests/app.config points the updater's settings at them). The FTP
''' server serves the run's ftp folder; the local versions are under C:\DMX in the run's folder.
''' </summary>
Public Class ActualizadorTests
    ''' <summary>
    ''' The update check compares against the version folders under this path, because the FTP
    ''' server serves the run's ftp folder and TELVINO is the folder the updater lists.
    ''' </summary>
    Private ReadOnly Web As String = Path.Combine(Environment.GetEnvironmentVariable("PRUEBAS_DIR"), "ftp", "TELVINO")
    Private Const Local As String = "C:/DMX/"

    Public Sub New()
        ' Every TELVINO folder on the server side and every local TELVINO_V_* folder is removed,
        ' so each test sees only the versions it creates. C:/DMX may not exist yet on a first run,
        ' so the empty array stands in for its listing.
        For Each Carpeta In Directory.GetDirectories(Web).Concat(If(Directory.Exists(Local), Directory.GetDirectories(Local, "TELVINO_V_*"), {}))
            Directory.Delete(Carpeta, True)
        Next
        ' Removes the launch marker so the first test cannot pass on a file left by an earlier
        ' run. File.Delete does nothing when the file is missing.
        File.Delete("arrancado.txt")
    End Sub

    ''' <summary>
    ''' Creates the folder with files given as "name=content".
    ''' </summary>
    Private Shared Sub Crear(ByVal Carpeta As String, ParamArray Archivos() As String)
        ' Each entry is split at "=", and the content is what lies between the first and any
        ' second "=". The contents used here hold no "=".
        For Each Archivo In Archivos
            Dim Partes = Archivo.Split("="c)
            ' Creating the file's parent folder lets names such as "Reportes/Factura.rpt" make
            ' nested folders, and it creates Carpeta itself on the first file.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Carpeta, Partes(0))))
            File.WriteAllText(Path.Combine(Carpeta, Partes(0)), Partes(1))
        Next
    End Sub

    Private Shared Sub Clic(ByVal Control As Control)
        ' OnClick is protected, so reflection raises Click the way a user click would. This serves
        ' labels and picture boxes, which have no PerformClick.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Control, {EventArgs.Empty})
    End Sub

    Private Shared Function Esperar(ByVal Condicion As Func(Of Boolean)) As Boolean
        ' Polls up to 100 times at 100 ms, about ten seconds, and returns as soon as the condition
        ' holds. False means the wait timed out, for work done by another process or a background
        ' worker.
        For i = 1 To 100
            If Condicion() Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub Actualizar_CopiaLoLocalDescargaLoDemasYArrancaLaVersionNueva()
        ' The server's 1.2.6 shares Comun.dll, Actualizador.exe and the config with the local
        ' 1.2.4. The assertions below expect Comun.dll kept from the local copy, Actualizador.exe
        ' and the config taken from the server, and Nuevo.dll downloaded.
        Crear(Web & "/TELVINO_V_1.2.6", "Comun.dll=web", "Nuevo.dll=nuevo", "Actualizador.exe=web", "TELVINO.exe.config=web")
        ' The small program copied in as the new TELVINO.exe writes arrancado.txt when the updater
        ' starts it, which is how the launch is checked.
        File.Copy("Arranque.exe", Web & "/TELVINO_V_1.2.6/TELVINO.exe")
        Crear(Local & "TELVINO_V_1.2.4", "Comun.dll=local", "Actualizador.exe=local", "TELVINO.exe.config=local", "Reportes/Factura.rpt=rpt")
        Dim F As New Actualizador.Form1
        Using D As New Dialogos(DialogResult.Yes)
            F.Show()
            F.Actualizar()
            ' The folder TELVINO_V_1.2.6 appears in the prompt as V_126, the number
            ' ExtraerNumerosCadena gives for it.
            Assert.StartsWith("Existe una actualización de TELVINO V_126", D.Todo)
        End Using
        Dim Nueva = Local & "TELVINO_V_1.2.6/"
        Assert.Equal("local", File.ReadAllText(Nueva & "Comun.dll"))
        Assert.Equal("nuevo", File.ReadAllText(Nueva & "Nuevo.dll"))
        Assert.Equal("web", File.ReadAllText(Nueva & "Actualizador.exe"))
        Assert.Equal("web", File.ReadAllText(Nueva & "TELVINO.exe.config"))
        ' The Reportes folder exists only in the old local version, so this shows it is carried
        ' into the new one.
        Assert.Equal("rpt", File.ReadAllText(Nueva & "Reportes/Factura.rpt"))
        Assert.Contains("Descarga completada", File.ReadAllText(Nueva & "LogAactualizacion.txt"))
        Assert.Contains("TargetPath=C:\DMX\TELVINO_V_1.2.6\TELVINO.exe", File.ReadAllText("C:/Users/" & Environment.UserName & "/Desktop/TELVINO.lnk"))
        Assert.True(F.IsDisposed)
        ' The started program runs as its own process, so the test waits. It also checks for
        ' non-empty text because the file can exist before its content is written.
        Assert.True(Esperar(Function() File.Exists("arrancado.txt") AndAlso File.ReadAllText("arrancado.txt") <> ""))
        ' BaseDirectory ends with a separator, and so does the full path of Nueva, so the two
        ' compare equal.
        Assert.Equal(Path.GetFullPath(Nueva), File.ReadAllText("arrancado.txt"))
    End Sub

    <Fact>
    Public Sub Actualizar_DescargaFallidaMuestraElErrorYNoCreaElAccesoDirecto()
        Crear(Web & "/TELVINO_V_1.2.6", "Nuevo.dll=nuevo", "Sub/Otro.dll=otro")
        Crear(Local & "TELVINO_V_1.2.4", "Comun.dll=local")
        Dim Acceso = "C:/Users/" & Environment.UserName & "/Desktop/TELVINO.lnk"
        ' The shortcut is deleted first, so the final check shows this failed run did not create
        ' it.
        File.Delete(Acceso)
        Using D As New Dialogos(DialogResult.Yes), F As New Actualizador.Form1
            F.Show()
            F.Actualizar()
            ' The error is read while the form is still open, from the panel text the form shows
            ' it in.
            Assert.StartsWith("Error descargando archivos", F.Texto2.Text)
        End Using
        Assert.False(File.Exists(Acceso))
    End Sub

    <Fact>
    Public Sub Actualizar_OtroClicMientrasTrabajaNoFalla()
        Using F As New Actualizador.Form1
            ' The second click arrives while the worker from the first is still busy, and it must
            ' not throw.
            Clic(F.Label1)
            Clic(F.Label1)
            Assert.True(Esperar(Function()
                                    ' Pumping messages lets the worker's completion, posted to
                                    ' this thread, run and clear IsBusy; without it the wait would
                                    ' time out.
                                    Application.DoEvents()
                                    Return Not F.BackgroundWorker1.IsBusy
                                End Function))
        End Using
    End Sub

    <Fact>
    Public Sub Actualizar_SinVersionNuevaNoDescargaNada()
        Crear(Web & "/TELVINO_V_1.2.6", "Nuevo.dll=nuevo")
        ' The local copy already holds the server's version, so no update is offered.
        Crear(Local & "TELVINO_V_1.2.6", "Comun.dll=local")
        Using D As New Dialogos(), F As New Actualizador.Form1
            F.Actualizar()
            Assert.Equal("No hay actualizaciones disponibles en este momento!!!", D.Todo)
        End Using
        ' Nuevo.dll exists only on the server, so its absence here shows nothing was downloaded.
        Assert.False(File.Exists(Local & "TELVINO_V_1.2.6/Nuevo.dll"))
    End Sub

    <Fact>
    Public Sub Actualizar_SinInternetOSinServidorFtpMuestraElErrorEnElPanel()
        ' MySettings.Default is shared by every test in the process, so both values are saved and
        ' restored in Finally even when an assertion fails.
        Dim Ajustes = Actualizador.My.MySettings.Default
        Dim Url = Ajustes("UrlInternet"), Servidor = Ajustes("Servidor")
        Try
            ' Nothing listens on port 1, so the internet check fails before the FTP server is
            ' reached.
            Ajustes("UrlInternet") = "http://127.0.0.1:1/"
            Using F As New Actualizador.Form1
                F.Show()
                F.Actualizar()
                Assert.True(F.Panel1.Visible)
                Assert.Equal("Sin conexión a internet para realizar consulta!!!", F.Texto2.Text)
            End Using
            ' The URL is restored before the FTP address is broken, so the second form gets past
            ' the internet check and fails at the FTP listing.
            Ajustes("UrlInternet") = Url
            Ajustes("Servidor") = "ftp://127.0.0.1:1/TELVINO/"
            Using F As New Actualizador.Form1
                F.Actualizar()
                Assert.StartsWith("Error consultando carpeta FTP", F.Texto2.Text)
            End Using
        Finally
            Ajustes("UrlInternet") = Url
            Ajustes("Servidor") = Servidor
        End Try
    End Sub

    <Fact>
    Public Sub ExtraerNumerosCadena_TomaLasTresPrimerasCifrasDeLaCarpeta()
        Using F As New Actualizador.Form1
            Assert.Equal(126, F.ExtraerNumerosCadena("TELVINO_V_1.2.6"))
            ' The digits of "1.10.2" are 1, 1, 0 and 2. Only the first three count, which gives
            ' 110.
            Assert.Equal(110, F.ExtraerNumerosCadena("TELVINO_V_1.10.2"))
        End Using
    End Sub

    <Fact>
    Public Sub Inicio_AbreConElPanelOcultoYCentrado()
        Using F As New Actualizador.Form1
            F.Show()
            Assert.False(F.Panel1.Visible)
            ' CInt rounds the half that an odd difference leaves, so the check uses the same
            ' rounding as the expected centring.
            Assert.Equal(CInt((F.Height - F.Panel1.Height) / 2), F.Panel1.Top)
        End Using
    End Sub

    <Fact>
    Public Sub DescargarEjecutable_EntregaLaDireccionAlNavegador()
        ' Removing the log first keeps an earlier run's address from passing the check.
        File.Delete("xdg-open.log")
        Using F As New Actualizador.Form1
            Clic(F.Label2)
        End Using
        ' The address is handed to xdg-open, a separate process, which records it in xdg-open.log,
        ' so the test waits for the file to be written.
        Assert.True(Esperar(Function() File.Exists("xdg-open.log") AndAlso File.ReadAllText("xdg-open.log") <> ""))
        ' Trim drops the line break that follows the recorded address.
        Assert.Equal("http://www.updates.example/file/Installer_TELVINO.msi", File.ReadAllText("xdg-open.log").Trim())
    End Sub

    <Fact>
    Public Sub LaXCierraLaVentana()
        Dim F As New Actualizador.Form1
        F.Show()
        Clic(F.PictureBox2)
        ' Closing a form opened with Show disposes it, so IsDisposed shows that the click closed
        ' the window.
        Assert.True(F.IsDisposed)
    End Sub
End Class
