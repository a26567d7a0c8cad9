' Stand-in for Windows Script Host's WScript.Shell COM object, which this machine lacks: only the
' members that the launcher's Create_ShortCut calls. CreateObject("WScript.Shell") finds the class
' by its ProgId in the program's folder. Save writes the shortcut's fields as plain text lines,
' making its folder where it is missing (a Linux desktop folder may not exist yet).
<System.Runtime.InteropServices.ProgId("WScript.Shell")> _
Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut With {.FullName = PathLink}
    End Function
End Class

Public Class WshShortcut
    Public FullName, TargetPath, WorkingDirectory, IconLocation, Arguments As String
    Public WindowStyle As Integer

    Public Sub Save()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FullName.Replace("\"c, IO.Path.DirectorySeparatorChar)))
        IO.File.WriteAllLines(FullName, New String() {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, _
            "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation, "Arguments=" & Arguments})
    End Sub
End Class
