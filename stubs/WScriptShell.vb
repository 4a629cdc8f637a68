' Stand-in for Windows Script Host's WScript.Shell, which is COM and not to be had here:
' CreateObject("WScript.Shell") makes this class. SpecialFolders("Startup") names a folder under
' the user's home, and a shortcut's Save writes its target and arguments into its file.
<Runtime.InteropServices.ProgId("WScript.Shell")> _
Public Class WshShell

    Public ReadOnly Property SpecialFolders(ByVal folderName As String) As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), folderName)
        End Get
    End Property

    Public Function CreateShortcut(ByVal shortcutPath As String) As WshShortcut
        Return New WshShortcut With {.FullName = shortcutPath}
    End Function
End Class

Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String
    Public Property Arguments As String
    Public Property WorkingDirectory As String

    Public Sub Save()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FullName))
        IO.File.WriteAllText(FullName, TargetPath & " " & Arguments & vbLf)
    End Sub
End Class
