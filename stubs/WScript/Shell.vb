' Stand-in for Windows Script Host's WScript.Shell, part of Windows: CreateObject("WScript.Shell")
' finds this class by its ProgId in the program's folder. Only the members that Form1 calls.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class Shell
    Public ReadOnly Property SpecialFolders As New Folders

    Public Function CreateShortcut(path As String) As Shortcut
        Return New Shortcut With {.Path = path.Replace("\", IO.Path.DirectorySeparatorChar)}
    End Function
End Class

Public Class Folders
    ' The folder of that name, such as "Desktop", made if it is missing.
    Public Function Item(name As String) As String
        Return IO.Directory.CreateDirectory(Environment.GetFolderPath([Enum].Parse(GetType(Environment.SpecialFolder), name))).FullName
    End Function
End Class

' A shortcut, saved as a text file with what was set, a line each.
Public Class Shortcut
    Public Path, TargetPath, Arguments, IconLocation, Description As String
    Public WindowStyle As Integer

    Public Sub Save()
        IO.File.WriteAllLines(Path, {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "IconLocation=" & IconLocation,
                                     "WindowStyle=" & WindowStyle, "Description=" & Description})
    End Sub
End Class
