' Stand-in for Windows Script Host's WScript.Shell COM object, which this machine lacks: only the
' members that the launcher's Create_ShortCut calls. CreateObject("WScript.Shell") finds the class
' by its ProgId in the program's folder. Save writes the shortcut's fields as plain text lines.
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
        IO.File.WriteAllLines(FullName, New String() {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, _
            "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation, "Arguments=" & Arguments})
    End Sub
End Class
