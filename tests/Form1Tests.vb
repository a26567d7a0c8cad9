Imports System.IO
Imports Xunit

Public Class Form1Tests
    Inherits Ui

    <Fact> Public Sub Start_lists_the_collections_programs_with_icon_and_version()
        Install("Alpha", "Alpha")
        Install("Bravo", "Bravo")
        ' Version info without the company names, and the helper itself, are never listed.
        Install("Bravo", "Uninstallplugin")
        Open()
        Assert.Equal(New String() {"Alpha 1.1.0.0", "Bravo 1.0.0.0"}, Names())
        Assert.Equal(2, Form.ImageList1.Images.Count)
        Assert.Equal(New Integer() {0, 1}, Form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).OrderBy(Function(i) i))
        Assert.DoesNotContain(Form.ListView1.Items.Cast(Of ListViewItem), Function(i) i.Text = "IxraNex" OrElse i.Text = "WScriptShell")
    End Sub

    <Fact> Public Sub Start_with_no_programs_says_so()
        Dim said As String = ""
        OnDialog(Sub(d) said = MessageText(d))
        Open()
        Assert.StartsWith("There are currently no programs installed.", said)
    End Sub
End Class
