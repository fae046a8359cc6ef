Module Instalacion

    ''' <summary>
    ''' Runs every setup step in a fixed order on the caller's thread; the first exception skips all
    ''' later steps and leaves the progress controls visible.
    ''' </summary>
    Public Sub Programar(ByRef ProgressBar As ProgressBar, Label As Label, Panel As Panel)
        Try

            ProgressBar.Maximum = 100
            ProgressBar.Minimum = 0
            Label.Visible = True
            Panel.Visible = True
            ProgressBar.Visible = True
            ProgressBar.Value = 10
            Label.Refresh()
            ' Percent of Maximum, rounded to a whole number: Value 10 of 100 gives "10 %".
            Dim porcentaje As String = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"


            Label.Text = "Creando base de datos " & porcentaje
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

            ' Dropping comes before the matching create steps below; keep that order.
            BorrarVistaProdServFacL()
            BorrarSP_Existencias()
            BorrarVistaPermSaint()
            BorrarFN_SoloNum()
            BorrarSP_SOLDANEX_PROXCORREL()

            ProgressBar.Value = 40
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Vistas, SP, TR " & porcentaje

            CrearVistaProdServFacL()
            CrearSP_Existencias()
            CrearVistaPermSaint()
            CrearFN_SoloNum()
            CrearSP_SOLDANEX_PROXCORREL()

            ProgressBar.Value = 50
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Insertando Registros " & porcentaje

            ' With Form2 open a connection record is inserted; otherwise only the version is
            ' changed.
            If FormActivo(Form2) = "Activo" Then
                InsertarRegConex()
            Else
                CambiarVersion()
            End If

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
            If FormActivo(Form2) = "Activo" AndAlso Form2.TextBox5.Modified = True Then
                ModificarEmpConex()
            End If
            ProgressBar.Value = 70
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Configurando Parametros " & porcentaje
            ' Only evaluated with Form2 open. Rows(0) requires a row for this station; Estatus 0
            ' sends the notice mail and inserts the install record again.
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

            ProgressBar.Value = 100
            Label.Refresh()
            porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Conexión Exitosa al " & porcentaje
            ' Hidden only on success; after an error they stay visible.
            Panel.Visible = False
            Label.Visible = False
            ProgressBar.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Instalando", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CrearDirectorios()
        CrearDirectorioConexiones()
        CrearDierctDllReport()

    End Sub

    ''' <summary>
    ''' Deletes sibling TELVINO_V_ folders of lower versions, but only when the current version's folder
    ''' exists.
    ''' </summary>
    Public Sub Eliminar_Directorios_Versiones_Ant()
        Dim numero_de_version As Integer, carpetas As String, numero As String
        Try

            ' Dots are removed: "1.2.5" gives 125.
            numero_de_version = CInt(Replace(IdVersion, ".", ""))
            carpetas = ""

            If System.IO.Directory.Exists("C:\SOLDANEX\TELVINO_V_" & IdVersion) Then
                For Each a In My.Computer.FileSystem.GetDirectories("C:\SOLDANEX\", FileIO.SearchOption.SearchTopLevelOnly, "*TELVINO_V_*")

                    For x = 0 To a.Length - 1
                        numero = a.Chars(x)

                        If numero <> "" Then
                            If IsNumeric(numero) Then
                                carpetas &= numero
                            End If
                        End If

                    Next
                    ' Only the first three digits of the folder path count: TELVINO_V_1.2.3 gives 123,
                    ' which is removed when below 125. A folder without digits makes CInt fail and
                    ' ends the whole loop.
                    If CInt(Mid(carpetas, 1, 3)) < numero_de_version Then
                        My.Computer.FileSystem.DeleteDirectory(a, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    carpetas = ""
                Next
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error eliminando directorios de versiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Module
