' Stand-in for one of the collection's programs, which are the maker's and can't be had here. Its
' version info carries the company name that the launcher lists; the build sets its file version.
' Each start appends its file name and arguments, tab-separated, as a line to launched.txt in its
' own folder.
Module Standin
    Sub Main(ByVal args() As String)
        Dim exe As String = System.Reflection.Assembly.GetEntryAssembly().Location
        Dim line As String = String.Join(vbTab, New String() {IO.Path.GetFileNameWithoutExtension(exe)}.Concat(args))
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(exe), "launched.txt"), line & Environment.NewLine)
        Console.WriteLine(line)
    End Sub
End Module
