Imports System.IO
Imports Xunit

Public Class UpdaterTests
    Inherits Ui

    Private Shared Sub Serve(ByVal address As String)
        ' Updater reads UpdateServer from these settings and appends updates.txt or Name.exe
        ' directly, so each address ends with a slash.
        IxraNex.My.MySettings.Default("UpdateServer") = address
    End Sub

    <Fact> Public Sub Check_for_updates_installs_what_is_new_and_the_list_is_rebuilt()
        ' This is a file URI of the updates folder; WebClient reads file URIs as it reads web
        ' ones.
        Serve(New Uri(Updates).AbsoluteUri & "/")
        Install("Bravo", "Alpha")
        Open()
        Dim seen As String() = Nothing
        OnDialog(Sub(d)
                     seen = Names(CType(d, IxraNex.Updater).ListView1)
                     CType(d, IxraNex.Updater).Button1.PerformClick()
                 End Sub)
        ' Button2 shows the Updater modally; the Install click closes it with Yes, so the form
        ' rebuilds its list.
        Form.Button2.PerformClick()
        Assert.Equal(New String() {"Alpha 1.1.0.0", "Bravo 1.0.0.0"}, seen)
        Assert.Equal(New String() {"Alpha 1.1.0.0", "Bravo 1.0.0.0"}, Names(Form.ListView1))
    End Sub

    <Fact> Public Sub Only_missing_programs_and_lower_versions_are_offered_each_time_it_is_shown()
        Serve(New Uri(Updates).AbsoluteUri & "/")
        Install("Alpha", "Alpha")
        Dim seen As String() = Nothing, said As String = ""
        Dim look = Sub(d As Form)
                       seen = Names(CType(d, IxraNex.Updater).ListView1)
                       said = CType(d, IxraNex.Updater).Label1.Text
                   End Sub
        OnDialog(look)
        ' Closing without installing leaves DialogResult at None, which FormClosing turns into No.
        Assert.Equal(DialogResult.No, IxraNex.My.MyProject.Forms.Updater.ShowDialog())
        Assert.Equal(New String() {"Bravo 1.0.0.0"}, seen)
        ' A higher installed version is not offered either.
        Install("Alpha", "Bravo")
        OnDialog(look)
        ' The same default instance is shown again, and VisibleChanged clears and refills its
        ' list.
        IxraNex.My.MyProject.Forms.Updater.ShowDialog()
        Assert.Empty(seen)
        Assert.Equal("There are no new programs or updates.", said)
    End Sub

    <Fact> Public Sub An_unreachable_server_is_said_not_thrown()
        ' The download from this address throws, and the Catch in VisibleChanged shows the message
        ' instead.
        Serve("http://localhost:1/")
        Dim said As String = ""
        OnDialog(Sub(d) said = CType(d, IxraNex.Updater).Label1.Text)
        Assert.Equal(DialogResult.No, IxraNex.My.MyProject.Forms.Updater.ShowDialog())
        Assert.StartsWith("The update server could not be reached", said)
    End Sub
End Class

Public Class UpdateModeTests
    Inherits Ui

    Private Shared Function Xdotool(ByVal args As String) As Integer
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
        p.WaitForExit(20000)
        Return p.ExitCode
    End Function

    ' In normal mode this folder, with no programs, would show the "no programs" message instead.
    <Fact> Public Sub Plus_update_shows_the_updater_and_then_closes()
        Dim config As String = Path.Combine(Dir, "IxraNex.exe.config")
        ' The launcher's config is pointed at the updates folder by replacing its configured
        ' server address.
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8765/", New Uri(Updates).AbsoluteUri & "/"))
        Dim launcher = Process.Start(New ProcessStartInfo("mono", "IxraNex.exe +update") With {.UseShellExecute = False})
        Try
            ' --sync waits until a visible window titled exactly Check for Updates exists, and
            ' exit code 0 means it was found.
            Assert.Equal(0, Xdotool("search --sync --onlyvisible --name ""^Check for Updates$"""))
            Xdotool("search --onlyvisible --name ""^Check for Updates$"" mousemove --window %1 300 296 click 1")
            Assert.True(launcher.WaitForExit(20000))
        Finally
            If Not launcher.HasExited Then launcher.Kill()
        End Try
        ' The Ui constructor deleted Bravo.exe, so it exists only if the click installed it.
        Assert.True(File.Exists(Path.Combine(Dir, "Bravo.exe")))
    End Sub
End Class
