' Stand-in for the Windows shell's "WScript.Shell" object, compiled into the updater. There is no
' COM here: Mono's CreateObject makes the class of the program whose ProgId is "WScript.Shell".
' It holds only what Form1.CrearAccesoD uses: CreateShortcut, and on the shortcut its target,
' icon, window style, description and Save. Save writes a plain text file at the shortcut's
' path, one "Name=value" line each, instead of a binary .lnk file.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String
    Public Property IconLocation As String
    Public Property WindowStyle As Integer
    Public Property Description As String

    Public Sub New(ByVal PathLink As String)
        FullName = PathLink
    End Sub

    ''' <summary>
    ''' Writes the shortcut at FullName, creating the folder (the desktop) when it is missing.
    ''' </summary>
    Public Sub Save()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(FullName)))
        IO.File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "IconLocation=" & IconLocation,
                                      "WindowStyle=" & WindowStyle, "Description=" & Description})
    End Sub
End Class
