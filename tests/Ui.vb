Imports System.IO
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Form1 in the tests' folder, which is Application.StartupPath here, with stand-in programs
''' copied from stubs/updates (Alpha 1.1.0.0, Bravo 1.0.0.0).
''' </summary>
Public MustInherit Class Ui
    Implements IDisposable

    Protected Shared ReadOnly Dir As String = Application.StartupPath
    Protected Shared ReadOnly Updates As String = Path.GetFullPath(Path.Combine(Dir, "../../../../stubs/updates"))
    Protected Shared ReadOnly Launched As String = Path.Combine(Dir, "launched.txt")
    Protected Form As IxraNex.Form1

    Public Sub New()
        Environment.CurrentDirectory = Dir
        For Each f In New String() {"Alpha.exe", "Bravo.exe", "uninst.exe", "Alpha.desc", "launched.txt"}
            File.Delete(Path.Combine(Dir, f))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Application.DoEvents()
    End Sub

    Protected Shared Sub Install(ByVal source As String, ByVal name As String)
        File.Copy(Path.Combine(Updates, source & ".exe"), Path.Combine(Dir, name & ".exe"), True)
    End Sub

    ''' <summary>Shows a new Form1 as the program does; its Load builds the list.</summary>
    Protected Sub Open()
        Form = New IxraNex.Form1
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A list's items as "Name Version".</summary>
    Protected Shared Function Names(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray
    End Function

    Protected Function Pick(ByVal name As String) As ListViewItem
        Dim item = Form.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name)
        item.Selected = True
        Application.DoEvents()
        Return item
    End Function

    ''' <summary>Opens and closes the list's context menu, whose Opening sets what it offers.</summary>
    Protected Sub OpenMenu()
        Form.ContextMenuStrip1.Show(Form.ListView1, New Point(5, 5))
        Form.ContextMenuStrip1.Close()
    End Sub

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Protected Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>Hands the next modal dialog to look, then closes it if it is still open.</summary>
    Protected Shared Sub OnDialog(ByVal look As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                               If d Is Nothing Then Return
                               t.Dispose()
                               look(d)
                               If d.Visible Then d.Close()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm keeps it in msgbox_text).</summary>
    Protected Shared Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
    End Function

    ''' <summary>Waits for the stand-in programs to record a start.</summary>
    Protected Shared Function WaitLaunched(Optional ByVal seconds As Integer = 20) As String
        For i = 1 To seconds * 5
            If File.Exists(Launched) Then
                Threading.Thread.Sleep(200)
                Return File.ReadAllText(Launched).Trim
            End If
            Threading.Thread.Sleep(200)
        Next
        Return ""
    End Function
End Class
