Imports TELVINO

''' <summary>
''' Connection setup (Form2), saved connections (Form3) and the rules of the connection file
''' C:\DMX\ConexApp.dll. No SQL Server runs here: each installation step fails with its own
''' message and the work on the file goes on.
''' </summary>
Public Class ConexionesTests
    ''' <summary>
    ''' Nothing listens on port 1. A refused connection is retried until the connect timeout,
    ''' 15 seconds by default, so the entry shortens it.
    ''' </summary>
    Private Const Servidor As String = "127.0.0.1,1;Connect Timeout=1"

    ''' <summary>
    ''' Each test starts from a connection file that holds only its header.
    ''' </summary>
    Public Sub New()
        ' Deleting the file and recreating it leaves only the header, so each test starts with no
        ' saved connections.
        File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        ' The installer mail test expects this version in the mail body.
        Conex.IdVersion = "1.2.5"
    End Sub

    Private Shared Function Cadena(ByVal Usuario As String) As String
        ' Form2 must store exactly this text, spacing included, because the tests compare CadConex
        ' strings whole.
        Return "Data Source=" & Servidor & "; initial catalog = EMPRESA; user id =" & Usuario & "; password =clave"
    End Function

    ''' <summary>
    ''' Saves rows of Descrip, Usuario, App and Status on the server and database of the tests.
    ''' </summary>
    Private Shared Sub Guardar(ParamArray Filas As String()())
        ' The current table gives the column layout. Rows are added in its order: description,
        ' server, database, user, password, connection string, country, App and Status. The whole
        ' table is then written back.
        Dim Tabla As DataTable = Conex.MostrarConexiones()
        For Each Fila In Filas
            Tabla.Rows.Add(Fila(0), Servidor, "EMPRESA", Fila(1), "clave", Cadena(Fila(1)), "Venezuela", Fila(2), Fila(3))
        Next
        Conex.GuardarTablaEnTxT(Tabla)
    End Sub

    Private Shared Function Columna(ByVal Nombre As String) As String
        ' Joins one column over all rows in file order with commas, so a test can check a whole
        ' column as one string.
        Return String.Join(",", Conex.MostrarConexiones().Rows.Cast(Of DataRow).Select(Function(F) F(Nombre).ToString))
    End Function

    <Fact>
    Public Sub Form2GuardaLaConexionActivaYLaRenombra()
        ' A saved, active row named "Empresa Uno" with user "otro" is in place before Form2 saves
        ' the same name with user "sa".
        Guardar({"Empresa Uno", "otro", "TELVINO", "1"})
        Using D As New Dialogos()
            Dim F = TELVINO.My.MyProject.Forms.Form2
            F.Show()
            F.TextBox1.Text = Servidor
            F.TextBox2.Text = "EMPRESA"
            F.TextBox3.Text = "sa"
            F.TextBox4.Text = "clave"
            F.TextBox5.Text = "Empresa Uno"
            F.Button1.PerformClick()
            ' The save adds a second row instead of replacing the first one with the same
            ' description.
            Assert.Equal(Cadena("otro") & "," & Cadena("sa"), Columna("CadConex"))
            ' "0,1" means the new row became the active one and the earlier row was switched off.
            Assert.Equal("0,1", Columna("Status"))
            F.TextBox5.Text = "Empresa Dos"
            ' A second save with a new description renames the active row: the connection strings
            ' stay the same and only the last Descrip changes.
            F.Button1.PerformClick()
            F.Close()
            ' With no SQL Server and no internet check, each installation step reports its own
            ' failure while the save goes on.
            Assert.Contains("Sin conexión a base de datos", D.Textos)
            Assert.Contains("Sin conexión a internet para validar datos", D.Textos)
        End Using
        Assert.Equal(Cadena("otro") & "," & Cadena("sa"), Columna("CadConex"))
        Assert.EndsWith(",Empresa Dos", Columna("Descrip"))
    End Sub

    <Fact>
    Public Sub AvisoAlInstaladorConEstacionIpYVersion()
        Using D As New Dialogos()
            ' The mail takes the company name from Form2's TextBox5, so the test sets it there.
            TELVINO.My.MyProject.Forms.Form2.TextBox5.Text = "Empresa Uno"
            Email_Installer.Enviar_Correo_Installer()
            Assert.Empty(D.Textos)
        End Using
        ' The SMTP sink stores each mail as a file under correo/new. Single fails when zero mails,
        ' or more than one, go to the installer address.
        Dim Correo = Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("PRUEBAS_DIR"), "correo", "new")).Select(Function(f) File.ReadAllText(f)).Single(Function(t) t.Contains("To: instalador@localhost"))
        ' The headers end at the first blank line, and the body after it is base64-encoded UTF-8
        ' text.
        Dim Cuerpo = Text.Encoding.UTF8.GetString(Convert.FromBase64String(Correo.Substring(Correo.IndexOf(vbLf & vbLf)).Trim()))
        Assert.Contains("Empresa: Empresa Uno", Cuerpo)
        Assert.Contains("Estación: " & Conex.Estacion & vbCrLf & "IP: " & Email_Installer.MiIp() & vbCrLf & "Versión: 1.2.5", Cuerpo)
    End Sub

    <Fact>
    Public Sub Form3ListaActivaYBorraSoloFilasTELVINO()
        ' The third row belongs to another App, so Form3 must leave it out of the grid and must
        ' not touch it.
        Guardar({"Uno", "sa", "TELVINO", "1"}, {"Dos", "otro", "TELVINO", "0"}, {"Otra", "sa", "OTRA", "1"})
        Using D As New Dialogos()
            Dim F = TELVINO.My.MyProject.Forms.Form3
            F.Show()
            Assert.Equal(2, F.Conexiones.Rows.Count)
            Assert.False(F.Conexiones.Columns("CadConex").Visible)
            F.Conexiones.CurrentCell = F.Conexiones.Rows(1).Cells("Descrip")
            F.Button1.PerformClick()
            ' Activating "Dos" switches "Uno" off and leaves the other App's row as it was: 0, 1,
            ' 1.
            Assert.Equal("0,1,1", Columna("Status"))
            F.Conexiones.CurrentCell = F.Conexiones.Rows(0).Cells("Descrip")
            ' Deletes "Uno", leaving "Dos" and the other App's row in the file.
            F.Button2.PerformClick()
            Assert.Equal(1, F.Conexiones.Rows.Count)
            F.Close()
        End Using
        Assert.Equal("Dos,Otra", Columna("Descrip"))
    End Sub

    <Fact>
    Public Sub BorrarLaUnicaFilaDejaElArchivoComoEstaba()
        Guardar({"Uno", "sa", "TELVINO", "1"})
        Dim Antes As String = File.ReadAllText(Conex.Dir_ConexApp)
        Using D As New Dialogos()
            Dim F = TELVINO.My.MyProject.Forms.Form3
            F.Show()
            F.Conexiones.CurrentCell = F.Conexiones.Rows(0).Cells("Descrip")
            ' With only one TELVINO row, the delete leaves both the grid and the file unchanged.
            F.Button2.PerformClick()
            Assert.Equal(1, F.Conexiones.Rows.Count)
            F.Close()
        End Using
        ' The file is compared as text, so even a rewrite with the same rows would have to match
        ' it exactly.
        Assert.Equal(Antes, File.ReadAllText(Conex.Dir_ConexApp))
    End Sub

    <Fact>
    Public Sub Form3SinArchivoMuestraLaListaVacia()
        File.Delete(Conex.Dir_ConexApp)
        Using D As New Dialogos()
            Dim F = TELVINO.My.MyProject.Forms.Form3
            F.Show()
            ' A missing connection file gives an empty list and no error.
            Assert.Equal(0, F.Conexiones.Rows.Count)
            F.Close()
        End Using
    End Sub
End Class
