Namespace My
    ' Los siguientes eventos están disponibles para MyApplication:
    ' Startup: se desencadena cuando se inicia la aplicación, antes de que se cree el formulario de inicio.
    ' Shutdown: generado después de cerrar todos los formularios de la aplicación.
    ' UnhandledException: generado si la aplicación detecta una excepción no controlada.
    Partial Friend Class MyApplication
        ''' <summary>
        ''' An error that no code of the program handles is shown, and the program goes on, as a
        ''' Windows Forms program does by default on Windows (Mono would end the program instead).
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MessageBox.Show(e.Exception.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.ExitApplication = False
        End Sub
    End Class
End Namespace
