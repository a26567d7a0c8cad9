Imports System.IO
Imports Xunit

Public Class MenuTests
    Inherits Ui

    <Fact> Public Sub Desktop_shortcut_writes_Name_lnk_naming_the_program()
        Install("Alpha", "Alpha")
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' The old shortcut is deleted first, so the read below can only see one that this click
        ' writes.
        File.Delete(Path.Combine(desktop, "Alpha.lnk"))
        Open()
        Pick("Alpha")
        Form.MakeDesktopShortcutToolStripMenuItem.PerformClick()
        ' Shortcuts are saved as Key=value text lines, and the target joins the startup folder to
        ' Alpha.exe with a backslash.
        Assert.Contains("TargetPath=" & Dir & "\Alpha.exe", File.ReadAllLines(Path.Combine(desktop, "Alpha.lnk")))
    End Sub

    <Fact> Public Sub Dragging_a_program_out_writes_cache_lnk_and_dropping_it_back_launches_nothing()
        Install("Alpha", "Alpha")
        Dim lnk As String = Path.Combine(Dir, "cache", "Alpha.lnk")
        File.Delete(lnk)
        Open()
        Dim item = Pick("Alpha")
        Dim spot As Point = Form.ListView1.PointToScreen(New Point(item.Bounds.X + 20, item.Bounds.Y + 5))
        ' Within the drag the item is dropped back onto itself; a click on the form beside the list
        ' then ends the drag.
        Dim away As Point = Form.PointToScreen(New Point(Form.ClientSize.Width - 3, Form.ClientSize.Height - 3))
        ' OnItemDrag is raised on this thread and does not return while the drag lasts, so the
        ' drop and the ending click come from a task started first.
        Threading.Tasks.Task.Run(Sub()
                                     Threading.Thread.Sleep(1000)
                                     ' BeginInvoke runs the drop on the UI thread, which still
                                     ' handles messages inside the drag.
                                     Form.BeginInvoke(Sub()
                                                          Cursor.Position = spot
                                                          Raise(Form.ListView1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {lnk}), 0, spot.X, spot.Y, DragDropEffects.All, DragDropEffects.All))
                                                      End Sub)
                                     Threading.Thread.Sleep(500)
                                     ' This is a real click three pixels inside the form's
                                     ' bottom-right corner, outside the list.
                                     Process.Start("xdotool", "mousemove " & away.X & " " & away.Y & " click 1").WaitForExit()
                                 End Sub)
        Raise(Form.ListView1, "OnItemDrag", New ItemDragEventArgs(MouseButtons.Left, item))
        ' The drag must have written the shortcut under cache.
        Assert.Contains("TargetPath=" & Dir & "\Alpha.exe", File.ReadAllLines(lnk))
        ' The wait lasts 3 s (15 polls of 200 ms), and an empty result means that dropping the
        ' item back started nothing.
        Assert.Equal("", WaitLaunched(3))
    End Sub

    <Fact> Public Sub Uninstall_through_the_helper_removes_the_files_and_the_item()
        Install("Alpha", "Alpha")
        File.WriteAllText(Path.Combine(Dir, "Alpha.desc"), "words")
        Open()
        Pick("Alpha")
        OpenMenu()
        Assert.True(Form.UninstallToolStripMenuItem.Available)
        Dim said As String = ""
        ' The first dialog is the confirmation; its handler arms a second watch for the completion
        ' message, then answers Yes, which closes the confirmation.
        OnDialog(Sub(confirm)
                     OnDialog(Sub(d) said = MessageText(d))
                     confirm.DialogResult = DialogResult.Yes
                 End Sub)
        Form.UninstallToolStripMenuItem.PerformClick()
        Assert.Equal("Uninstallation completed.", said)
        ' The helper's del:Alpha removes both Alpha.exe and Alpha.desc.
        Assert.False(File.Exists(Path.Combine(Dir, "Alpha.exe")) OrElse File.Exists(Path.Combine(Dir, "Alpha.desc")))
        Assert.Equal(0, Form.ListView1.Items.Count)
    End Sub

    <Fact> Public Sub No_Uninstall_where_the_helper_does_not_list_the_program()
        Install("Alpha", "Alpha")
        Dim elsewhere As String = Path.Combine(Path.GetTempPath(), "ixranex-helper")
        Directory.CreateDirectory(elsewhere)
        File.Copy(Path.Combine(Dir, "Uninstallplugin.exe"), Path.Combine(elsewhere, "Uninstallplugin.exe"), True)
        ' The helper is taken from the current directory, and this copy's folder holds no
        ' Alpha.exe for its listing.
        Environment.CurrentDirectory = elsewhere
        Open()
        Pick("Alpha")
        OpenMenu()
        Assert.False(Form.UninstallToolStripMenuItem.Available)
    End Sub

    <Fact> Public Sub Uninstall_is_offered_after_a_listing_larger_than_the_pipe_buffer()
        Install("Alpha", "Alpha")
        Dim elsewhere As String = Path.Combine(Path.GetTempPath(), "ixranex-long-listing")
        Directory.CreateDirectory(elsewhere)
        File.Copy(Path.Combine(Dir, "Uninstallplugin.exe"), Path.Combine(elsewhere, "Uninstallplugin.exe"), True)
        ' Names of 101 to 104 characters, one per line, make over 100,000 bytes of listing, more
        ' than a 64 KiB pipe holds.
        For i = 1 To 1000
            File.WriteAllText(Path.Combine(elsewhere, i & New String("x"c, 100) & ".exe"), "")
        Next
        File.WriteAllText(Path.Combine(elsewhere, "Alpha.exe"), "")
        Environment.CurrentDirectory = elsewhere
        Open()
        Pick("Alpha")
        ' A helper still running after 10 s is stuck writing to a pipe nobody reads; it is stopped
        ' so that the test ends.
        Dim done As Boolean = False, stuck As Boolean = False
        Threading.Tasks.Task.Run(Sub()
                                     Threading.Thread.Sleep(10000)
                                     ' pkill matches the helper's full command line.
                                     If Not done Then stuck = True : Process.Start("pkill", "-f ""Uninstallplugin.exe list""")
                                 End Sub)
        OpenMenu()
        ' This is set only once the menu has opened, so stuck means the watch fired first.
        done = True
        Assert.False(stuck)
        Assert.True(Form.UninstallToolStripMenuItem.Available)
    End Sub
End Class
