''' <summary>
''' Test data: the update test serves this small program as the new version's TELVINO.exe. It
''' records that the updater started it by writing arrancado.txt in its working directory.
''' </summary>
Module Arranque
    Sub Main()
        IO.File.WriteAllText("arrancado.txt", Environment.CommandLine)
    End Sub
End Module
