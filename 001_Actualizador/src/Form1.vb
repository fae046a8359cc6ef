Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Net

Public Class Form1
    Dim ex, ey As Integer
    Dim Arrastre As Boolean
    Dim NH As Integer
    Dim Apps As String = "TELVINO" 'Variable a definir
    Dim Ruta_APP As String = "C:\DMX\" 'Variable a definir
    'Solo redefinir la variable nombre de exe.  (Con extension y que tenga el mismo nombre del programa)
    Dim NombreExe As String = "Installer_TELVINO.msi" 'Variable a definir
    'Servidor
    Dim Servidor As String = My.Settings.Servidor
    Dim Usuario As String = My.Settings.Usuario
    Dim Password As String = My.Settings.Password
    'Variables requeridas
    Dim SizeFTP As Integer
    Dim DirWeb As String
    Dim DirLoc As String
    Dim LogAct As String

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Lets the background worker's code in Actualizar, CargarArchivos and the other helpers
        ' write to Texto1, Texto2, Panel1 and ProgressBar1 without the cross-thread exception,
        ' since those helpers update the controls directly from the worker thread.
        Control.CheckForIllegalCrossThreadCalls = False
        Panel1.Visible = False
        ' Sizes and vertically centers the hidden status panel using NH, which starts at zero
        ' until Texto2 raises SizeChanged.
        CentrarPanel()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)

        ' The IsBusy check means repeated clicks while an update is running start nothing new, so
        ' only one Actualizar call runs at a time.
        If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        System.Diagnostics.Process.Start("http://www.updates.example/file/Installer_TELVINO.msi")
    End Sub

    ''' <summary>
    ''' Runs on the BackgroundWorker thread and drives the whole update: connectivity check, version
    ''' discovery, comparison, user prompt, close running copies, copy or download files, shortcut,
    ''' log, launch, close. Every failure is turned into an exception so the single Catch shows it
    ''' in the panel.
    ''' </summary>
    Public Sub Actualizar()

        Try

            ' The reachability test runs first so that an offline machine gets a clear message
            ' instead of an FTP error.
            If Not ConexionInternet() Then
                Throw New ArgumentException("Sin conexión a internet para realizar consulta!!!")
            End If

            'Consulta versiones ruta local y web - Retorna si hay resultado 
            Dim Resultado As String = NombreCarpetaFTP()
            ' Both lookups must run before the check below, because they set the shared DirWeb and
            ' DirLoc fields. They signal failure by returning a non-empty message rather than
            ' throwing.
            Dim Resultado2 As String = NombreCarpetaDMX()

            If Resultado <> "" Then
                Throw New ArgumentException(Resultado)
            End If

            If Resultado2 <> "" Then
                Throw New ArgumentException(Resultado2)
            End If

            ' If either folder was not found, the field stays empty and the method ends silently,
            ' with no message and no panel.
            If DirWeb <> "" And DirLoc <> "" Then

                'Extrae numero de las carpetas de versiones
                Dim VersWeb As Integer = ExtraerNumerosCadena(DirWeb)
                ' For example, "TELVINO_V_125" gives 125. A higher remote number than local number
                ' is the only trigger for an update.
                Dim VersLoc As Integer = ExtraerNumerosCadena(DirLoc)

                'Ya obtenidas las versiones definimos las carpetas de trabajo - Definir vionculos
                Dim RutaWeb As String = Servidor & DirWeb & "/"

                ' The new version gets its own folder next to the old one, named exactly as on the
                ' server. The old folder is only read from, as the source of files that do not
                ' need downloading.
                Dim RutaLoc As String = Ruta_APP & DirLoc & "\"

                Dim RutaDes As String = Ruta_APP & DirWeb & "\"

                'Condicion para activar descarga de archivos - Ruta Web & Ruta Local & Ruta Destino  Comparamos 2 variables con valores obtenidos anteriormente.
                If VersWeb > VersLoc Then
                    Beep()
                    If MsgBox("Existe una actualización de " & Apps & " V_" & VersWeb & vbCrLf &
                              " Quiere actualizar la aplicación?", vbQuestion + vbYesNo) = MsgBoxResult.Yes Then
                        ' Running copies are killed before copying so the new folder can be filled
                        ' and the new exe started without a second instance left open.
                        CerrarEjecAct(Apps) 'Cierra ejecutable activo

                        ' An empty string means every file was copied or downloaded. Any other
                        ' value is the error text, rethrown below so the Catch displays it.
                        Dim Resultado3 As String = CargarArchivos(RutaWeb, RutaLoc, RutaDes)
                        If Resultado3 = "" Then 'Si no hay  error 
                            'Genera accesos directos de la aplicacion o crea soporte para aplicacion quien busque.

                            'Crea acceso directo
                            CrearAccesoD(RutaDes)

                            ' The log goes into the new version folder. On the error path it is
                            ' never written and stays only in LogAct.
                            GuardarLog(RutaDes) 'Gurda log                       

                            'Ejecuta la App descargada!
                            Process.Start(RutaDes & Apps & ".exe")

                            Me.Close() 'cierra la app

                        Else
                            Throw New ArgumentException(Resultado3)
                        End If
                    End If
                Else
                    'Si no hay nada por descargar
                    MsgBox("No hay actualizaciones disponibles en este momento!!!", vbInformation)
                End If
            End If 'Resultado final

        Catch ex As Exception
            'Retorno del error

            Panel1.Visible = True
            ' Shows the error text in the panel, re-centers it for the text's new height via NH,
            ' and also appends the text to the in-memory log.
            Texto2.Text = ex.Message
            Texto2.Refresh()
            CentrarPanel()
            LogStatus(Texto2.Text)
        End Try


    End Sub


    Public Sub CerrarEjecAct(ByRef NombProces As String)
        'Eroor General
        Try
            'Recorre proceso activos con el nombre de la variable
            Texto2.Refresh()
            Texto2.Text = "Cerrando ejecutables activos"
            LogStatus(Texto2.Text)

            ' Process names have no ".exe", so Apps matches the running application directly. The
            ' current process is skipped in case it carries the same name.
            Dim arr As Array = Process.GetProcessesByName(NombProces)
            If arr.Length > 0 Then
                Dim currentproc As Process = Process.GetCurrentProcess()
                For Each pro As Process In arr
                    If currentproc.Id <> pro.Id Then
                        pro.Kill()
                    End If
                Next
                Texto2.Refresh()
                Texto2.Text = "Ejecutables cerrados"
                LogStatus(Texto2.Text)
            End If
        Catch ex As Exception
            Texto2.Refresh()
            ' A failure here is only shown and logged, not returned, so Actualizar continues with
            ' the copy even if a process could not be killed.
            Texto2.Text = "Error cerrando ejecutables . . ." & vbCrLf & ex.Message
            LogStatus(Texto2.Text)
        End Try
    End Sub

    ''' <summary>
    ''' RutaWeb must end in "/" and RutaLoc and RutaDes in "\", because file names are appended
    ''' directly. Returns "" on success or an error message, never throwing.
    ''' </summary>
    Public Function CargarArchivos(ByRef RutaWeb As String, ByVal RutaLoc As String, ByVal RutaDes As String) As String

        Try
            'Mostrar Panel
            Panel1.Visible = True

            'Oculta Imagen
            PictureBox1.Visible = False
            PictureBox1.Refresh()

            'Listar archivos en la ruta
            Dim FTPRequest As FtpWebRequest = DirectCast(WebRequest.Create(RutaWeb), FtpWebRequest)

            FTPRequest.Credentials = New NetworkCredential(Usuario, Password)

            FTPRequest.Method = WebRequestMethods.Ftp.ListDirectory

            Dim FTPResponse As FtpWebResponse = DirectCast(FTPRequest.GetResponse(), FtpWebResponse)

            Dim reader As New StreamReader(FTPResponse.GetResponseStream())

            Dim ListaArchivos As New List(Of String)

            Dim name As String = reader.ReadLine()

            ' Reading stops at the first empty line or end of stream; each remaining line is one
            ' entry of the remote version folder.
            While Not String.IsNullOrEmpty(name)
                ListaArchivos.Add(name)

                name = reader.ReadLine()
            End While
            reader.Close()

            Dim SizeFTP As Integer = ListaArchivos.Count
            ProgressBar1.Maximum = SizeFTP
            ProgressBar1.Minimum = 0
            'Recorre ciclo para cargarArchivos
            Using Descarga As New WebClient()

                Descarga.Credentials = New NetworkCredential(Usuario, Password)

                For I As Integer = 0 To ListaArchivos.Count - 1
                    Texto1.Refresh()
                    ' Percent of entries processed, e.g. with 3 entries, I = 0 gives 33.33 and I =
                    ' 2 gives 100. The "##0.##" format keeps at most two decimals.
                    Texto1.Text = Format(100 / SizeFTP * (I + 1), "##0.##") & " % . . ." 'Porcentaje
                    ProgressBar1.Refresh()
                    ProgressBar1.Value = I + 1 'BARRA
                    ' Trailing dots are stripped, so listing entries such as "." or ".." become
                    ' empty and are skipped.
                    Dim Nombre As String = ListaArchivos.Item(I).TrimEnd(".") 'Nombre archivo
                    If Nombre <> "" Then

                        'Ruta de archivos
                        Texto2.Text = "Actualizando  " & Nombre & "  Espere por favor . . ."
                        Texto2.Refresh()
                        LogStatus(Texto2.Text)

                        Dim ArchivoLocal As String = RutaLoc & Nombre
                        Dim ArchivoDest As String = RutaDes & Nombre
                        Dim ArchivoWeb As String = RutaWeb & Nombre


                        'Condicion para excluir Ejecutable
                        Dim Fichero = Apps & ".exe"
                        Dim Fichero_Cnf = Apps & ".exe.config"
                        Dim Actua As String = "Actualizador.exe"
                        Dim Actua_Cnf = "Actualizador.exe.config"


                        'Si el archivo existe y no existe en el que se va a ejecutar lo copia 
                        If System.IO.File.Exists(ArchivoLocal) And Nombre <> Fichero And Nombre <> Fichero_Cnf And Nombre <> Actua And Nombre <> Actua_Cnf Then
                            My.Computer.FileSystem.CopyFile(ArchivoLocal, ArchivoDest)
                        Else
                            ' DownloadFile needs the target folder to exist; CreateDirectory does
                            ' nothing if it already does.
                            My.Computer.FileSystem.CreateDirectory(RutaDes)
                            Descarga.DownloadFile(ArchivoWeb, ArchivoDest)
                        End If
                    End If

                Next
                'Prepara directorios
                For Each Carpetas As String In My.Computer.FileSystem.GetDirectories(RutaLoc, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                    Dim NCarperta As String = Path.GetFileName(Carpetas)
                    Texto2.Refresh()
                    Texto2.Text = "Actualizando  " & NCarperta & "  Espere por favor . . ."
                    LogStatus(Texto2.Text)
                    'aqui debe copiar las carpetas directorios
                    My.Computer.FileSystem.CopyDirectory(Carpetas, RutaDes & "\" & NCarperta)
                Next
                Texto2.Refresh()
                Texto2.Text = "Descarga completada . . ."
                LogStatus(Texto2.Text)
            End Using 'Descarga como
            Return ""
        Catch ex As Exception
            'Retorno del error
            Return "Error descargando archivos" & vbCrLf & ex.Message

        End Try

    End Function


    ''' <summary>
    ''' Lists the FTP root from the Servidor setting and stores in DirWeb the first entry whose name
    ''' starts with Apps, e.g. "TELVINO_V_125". DirWeb stays "" when nothing matches.
    ''' </summary>
    Private Function NombreCarpetaFTP() As String
        'Error general
        Try
            'Inicializa y define columnas
            Dim DT As New DataTable
            DT.Columns.Add("Nombre")
            'Listar archivos en la ruta
            Dim FTPRequest As FtpWebRequest = DirectCast(WebRequest.Create(Servidor), FtpWebRequest)

            FTPRequest.Credentials = New NetworkCredential(Usuario, Password)

            FTPRequest.Method = WebRequestMethods.Ftp.ListDirectory

            Dim FTPResponse As FtpWebResponse = DirectCast(FTPRequest.GetResponse(), FtpWebResponse)

            Dim reader As New StreamReader(FTPResponse.GetResponseStream())

            Dim ListaArchivos As New List(Of String)

            Dim name As String = reader.ReadLine()

            While Not String.IsNullOrEmpty(name)
                ListaArchivos.Add(name)
                DT.Rows.Add(name)
                name = reader.ReadLine()
            End While
            reader.Close()

            DirWeb = ""
            'Recorrido datatable para encontrar los objetos
            For Each Dirs As DataRow In DT.Rows
                'Valor campo tipo texto 
                Dim Valor As String = Dirs.Item("Nombre").ToString
                If Valor Like Apps & "*" Then
                    DirWeb = Valor
                    Exit For
                End If
            Next
            Return ""
        Catch ex As Exception
            'Retorno del error
            Return "Error consultando carpeta FTP " & vbCrLf & ex.Message

        End Try
    End Function

    Private Function NombreCarpetaDMX() As String
        'Error general
        Try
            'Retorno de carpeta
            DirLoc = ""
            ' When several local folders match the pattern, the last one enumerated wins, since
            ' each iteration overwrites DirLoc.
            For Each Carpetas As String In My.Computer.FileSystem.GetDirectories(Ruta_APP, FileIO.SearchOption.SearchTopLevelOnly, "*" & Apps & "_V_*")
                DirLoc = Path.GetFileName(Carpetas)
            Next
            Return ""
        Catch ex As Exception
            'Retorno del error
            Return "Error consultando carpeta local " & vbCrLf & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Collects every digit character in order, keeps the first three and converts them to Integer
    ''' on return. For example, "TELVINO_V_1025" gives "1025", then "102", so 102. A name with no
    ''' digits yields "" here, whose conversion throws; the exception reaches the Catch in
    ''' Actualizar.
    ''' </summary>
    Public Function ExtraerNumerosCadena(ByRef Cadena As String) As Integer

        Dim Cadena_N As String = ""
        'Recorre la cadena enviada para extraer los numeros 
        For I As Integer = 0 To Cadena.Length - 1
            Dim Caracter As String = Cadena.Chars(I)
            If Not Caracter = "" Then 'Si no esta vacio
                If IsNumeric(Caracter) = True Then
                    Cadena_N &= Caracter
                End If
            End If
        Next
        Return Mid(Cadena_N, 1, 3)
    End Function

    ''' <summary>
    ''' Replaces the shortcut on the public desktop with one on the current user's desktop that
    ''' points at the new exe. Errors come back as returned text rather than being thrown.
    ''' </summary>
    Public Function CrearAccesoD(ByRef RutaDes As String) As String
        'Error general

        Try
            'Evaluamos acceso directo
            Dim AccesoD As String = "C:\Users\Public\Desktop\" & Apps & ".lnk"
            If System.IO.File.Exists(AccesoD) Then
                Kill(AccesoD)
            End If

            Texto2.Refresh()
            Texto2.Text = "Creando accesos directos..."
            LogStatus(Texto2.Text)

            Dim NombreUs As String = System.Environment.UserName
            Dim PathLink = "C:\Users\" & NombreUs & "\Desktop\" & Apps & ".lnk"

            ' WScript.Shell is used late-bound through COM. IconLocation ",0" takes the exe's
            ' first icon, and WindowStyle 1 opens a normal window.
            Dim shell As Object = CreateObject("WScript.Shell")
            Dim shortcut As Object = shell.CreateShortcut(PathLink)
            shortcut.IconLocation = RutaDes & Apps & ".exe,0"
            shortcut.TargetPath = RutaDes & Apps & ".exe"
            shortcut.WindowStyle = 1
            shortcut.Description = Apps
            shortcut.Save()

            Texto2.Refresh()
            Texto2.Text = "Accesos directo creado con exito . . ."
            LogStatus(Texto2.Text)


            Return ""
        Catch ex As Exception
            Return "Error creando acceso directo . . ." & vbCrLf & ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Any failure to get a response, whether DNS, timeout or an HTTP error status, is caught and
    ''' reported as False.
    ''' </summary>
    Public Function ConexionInternet() As Boolean
        Dim request As WebRequest = WebRequest.Create(New Uri(My.Settings.UrlInternet))
        Try
            request.GetResponse().Close()
            request = Nothing
            Return True
        Catch ex As Exception
            request = Nothing
            Return False
        End Try
    End Function

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub Texto2_SizeChanged(sender As Object, e As EventArgs) Handles Texto2.SizeChanged
        ' Keeps the label's current height so CentrarPanel can grow the panel to fit longer
        ' messages.
        NH = Texto2.Size.Height
    End Sub

    Public Sub CentrarPanel()
        Dim W As Integer = Panel1.Size.Width

        Dim VAR As Integer = NH - 18

        ' The panel is 60 pixels tall for an 18-pixel label and grows by the excess, e.g. NH = 50
        ' gives 92.
        Panel1.Size = New Size(W, 60 + VAR)
        ' The division gives a Double that is rounded on assignment. For example, a form height of
        ' 401 and a panel height of 92 give 154.5, which rounds to 154.
        Dim HTOP As Integer = (Me.Height - Panel1.Height) / 2
        Panel1.Top = HTOP
    End Sub
    ''' <summary>
    ''' Appends each non-empty status line to LogAct, which keeps growing until GuardarLog writes it
    ''' out.
    ''' </summary>
    Public Sub LogStatus(ByRef Cadena_F As String)
        If Cadena_F <> "" Then
            LogAct = LogAct & Cadena_F & vbCrLf
        End If
    End Sub
    Public Sub GuardarLog(ByRef RutDest As String)
        If LogAct <> "" Then
            Dim DetalleLog As String = "LogAactualizacion.txt"
            Dim RutaLog As String = RutDest & DetalleLog
            ' Writes the whole accumulated log to "LogAactualizacion.txt" in the given folder,
            ' then clears LogAct so the next run starts empty.
            Dim NewArchivo As New StreamWriter(RutaLog)
            NewArchivo.Write(LogAct)
            NewArchivo.Flush()
            NewArchivo.Close()
            LogAct = ""
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Because this runs on the worker thread, the UI updates inside Actualizar depend on the
        ' cross-thread setting made in Form1_Load.
        Actualizar()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

    End Sub
End Class
