' Stand-in for the maker's uninstall helper, which can't be had here. It works on the programs in
' its own folder: "list" prints their base names, one a line; "del:name" deletes name.exe and
' name.desc, matching the name without regard to case.
Module Uninstallplugin
    Sub Main(ByVal args() As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim self As String = IO.Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        For Each arg As String In args
            For Each f As String In IO.Directory.GetFiles(folder)
                Dim name As String = IO.Path.GetFileNameWithoutExtension(f)
                Dim ext As String = IO.Path.GetExtension(f).ToLower
                If arg = "list" AndAlso ext = ".exe" AndAlso IO.Path.GetFileName(f) <> self Then
                    Console.WriteLine(name)
                ElseIf arg.StartsWith("del:") AndAlso String.Equals(name, arg.Substring(4), StringComparison.OrdinalIgnoreCase) AndAlso (ext = ".exe" OrElse ext = ".desc") Then
                    IO.File.Delete(f)
                End If
            Next
        Next
    End Sub
End Module
