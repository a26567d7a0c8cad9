Imports System.IO
Imports Xunit

''' <summary>
''' Each test starts from a folder whose copied programs, Alpha.desc and launched.txt the Ui
''' constructor has deleted, so only what the test installs can be listed.
''' </summary>
Public Class Form1Tests
    Inherits Ui

    <Fact> Public Sub Start_lists_the_collections_programs_with_icon_and_version()
        Install("Alpha", "Alpha")
        Install("Bravo", "Bravo")
        ' uninst is never listed, nor is version info without the company names.
        Install("Bravo", "uninst")
        Open()
        ' Assert.Equal compares the arrays in order, so Alpha must come before Bravo.
        Assert.Equal(New String() {"Alpha 1.1.0.0", "Bravo 1.0.0.0"}, Names(Form.ListView1))
        Assert.Equal(2, Form.ImageList1.Images.Count)
        ' The sorted indexes 0 and 1 show that each item has its own image.
        Assert.Equal(New Integer() {0, 1}, Form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).OrderBy(Function(i) i))
        Assert.DoesNotContain(Form.ListView1.Items.Cast(Of ListViewItem), Function(i) i.Text = "IxraNex" OrElse i.Text = "Uninstallplugin")
    End Sub

    <Fact> Public Sub Start_with_no_programs_says_so()
        Dim said As String = ""
        ' The watch is started before Open, since the message box is modal and appears while Open
        ' is still running.
        OnDialog(Sub(d) said = MessageText(d))
        Open()
        Assert.StartsWith("There are currently no programs installed.", said)
    End Sub
End Class

Public Class LaunchTests
    Inherits Ui

    <Fact> Public Sub Launch_button_double_click_and_menu_start_the_selected_program()
        Install("Alpha", "Alpha")
        Open()
        Assert.False(Form.Button1.Enabled)
        Pick("Alpha")
        Assert.True(Form.Button1.Enabled)
        Form.Button1.PerformClick()
        ' launched.txt holds the program's base name, then its arguments separated by tabs; there
        ' are none here.
        Assert.Equal("Alpha", WaitLaunched())
        ' Lines are appended, so without this delete the next wait would read the old line at
        ' once.
        File.Delete(Launched)
        Raise(Form.ListView1, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("Alpha", WaitLaunched())
        File.Delete(Launched)
        Form.LaunchToolStripMenuItem.PerformClick()
        Assert.Equal("Alpha", WaitLaunched())
    End Sub

    <Fact> Public Sub Description_shows_only_beside_a_desc_file_and_shows_its_text()
        Install("Alpha", "Alpha")
        Install("Bravo", "Bravo")
        File.WriteAllText(Path.Combine(Dir, "Alpha.desc"), "Alpha's own words")
        Open()
        Pick("Bravo")
        OpenMenu()
        ' Bravo has no .desc file; Available keeps the set state after the menu closes, where
        ' Visible would read false.
        Assert.False(Form.DescriptionToolStripMenuItem.Available)
        Pick("Alpha")
        OpenMenu()
        Assert.True(Form.DescriptionToolStripMenuItem.Available)
        Dim said As String = ""
        OnDialog(Sub(d) said = MessageText(d))
        Form.DescriptionToolStripMenuItem.PerformClick()
        Assert.Equal("Alpha's own words", said)
    End Sub

    <Fact> Public Sub A_file_dropped_on_a_program_starts_it_with_the_file()
        Install("Alpha", "Alpha")
        Open()
        Dim item = Form.ListView1.Items(0)
        ' The point lies inside the item, in screen coordinates as DragEventArgs expects; the
        ' cursor is moved to the same spot.
        Dim spot As Point = Form.ListView1.PointToScreen(New Point(item.Bounds.X + 20, item.Bounds.Y + 5))
        Cursor.Position = spot
        Dim data As New DataObject(DataFormats.FileDrop, New String() {"/tmp/dropped file.txt"})
        Raise(Form.ListView1, "OnDragDrop", New DragEventArgs(data, 0, spot.X, spot.Y, DragDropEffects.All, DragDropEffects.All))
        Assert.Equal("Alpha" & vbTab & "/tmp/dropped file.txt", WaitLaunched())
    End Sub

    <Fact> Public Sub F5_rebuilds_the_list_and_the_columns_keep_360_together()
        Install("Alpha", "Alpha")
        Open()
        ' Bravo is installed after Open, so it appears only if F5 builds the list again.
        Install("Bravo", "Bravo")
        Raise(Form.ListView1, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Assert.Equal(New String() {"Alpha 1.1.0.0", "Bravo 1.0.0.0"}, Names(Form.ListView1))
        Form.ListView1.Columns(0).Width = 300
        ' The second column takes the rest: 360 - 300 = 60.
        Assert.Equal(60, Form.ListView1.Columns(1).Width)
    End Sub

    <Fact> Public Sub Icon_helpers_give_the_generic_icon_and_save_it()
        Dim ico As String = Path.Combine(Dir, "generic.ico")
        ' The second argument is left out; the icon is also saved to ico and read back below at 16
        ' pixels.
        Assert.Equal(16, IxraNex.Form1.GetDefaultIcon(Path.Combine(Updates, "Alpha.exe"), , ico).Width)
        Assert.Equal(16, New Icon(ico).Width)
        Dim image As Image = IxraNex.Form1.GetDefaultImage(Path.Combine(Updates, "Alpha.exe"), IxraNex.Form1.IconSize.LargeIcon)
        Assert.Equal(32, image.Width)
        Assert.Equal(32, IxraNex.Form1.ImageToIcon(image).Width)
    End Sub
End Class
