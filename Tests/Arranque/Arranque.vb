''' <summary>
''' Test data: the update test serves this small program as the new version's TELVINO.exe. It
''' records that the updater started it, and the folder it runs from (on Windows the exe's own
''' folder), by writing its base directory into arrancado.txt in its working directory.
''' </summary>
Module Arranque
    Sub Main()
        IO.File.WriteAllText("arrancado.txt", AppDomain.CurrentDomain.BaseDirectory)
    End Sub
End Module
