' Lists the marked programs in this executable's folder, showing each with its shell icon and file
' version, and lets the user launch, drag, shortcut, describe or uninstall them. UpdateApps
' rebuilds ListView1 and ImageList1 together. Selecting an item stores its file name in
' selectedprog, which the buttons, menu items and ItemDrag then read. Dragging an item out offers
' a shortcut built in a cache folder, and dropping outside files onto an item starts that item's
' program with the first file. The helper named in lppun decides whether Uninstall is shown and
' carries out the uninstall.
Imports System.Runtime.InteropServices
Imports System
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' File name, with ".exe" appended, of the item last selected in ListView1. Empty until a
    ''' selection is made, so the launch checks fail harmlessly before then.
    ''' </summary>
    Dim selectedprog As String = ""

    ''' <summary>
    ''' Set to False while one of our own items is being dragged, so dropping it back onto the list
    ''' does not launch anything. DragDrop, or ItemDrag once the drag ends, sets it back to True.
    ''' </summary>
    Dim allowdrops As Boolean = True
    ''' <summary>
    ''' File name of the uninstall helper. UpdateApps hides it from the list, and the context menu
    ''' runs it with "list" and "del:&lt;name&gt;" arguments.
    ''' </summary>
    Dim lppun As String = "Uninstallplugin.exe"

#Region "Functions"

    ''' <summary>
    ''' Creates a shortcut (LNK file)
    ''' </summary>
    ''' <param name="TargetPath">Target .exe file path.</param>
    ''' <param name="ShortCutPath">Shortcut file save location.</param>
    ''' <param name="ShortCutname">Name of .lnk file, .lnk extension not included.</param>
    ''' <param name="WorkPath">Working directory, usually the folder that contains the .exe file.</param>
    ''' <param name="Window_Style">Window style when running target: Values 1,3,7 (1 = Normal, 3 = Maximized, 7 = Minimized).</param>
    ''' <param name="IconNum">Index of .exe icon (0 = default).</param>
    ''' <param name="Arguments">Optional arguments to invoke with target.</param>
    ''' <returns>Shortcut creation status.</returns>
    Public Function Create_ShortCut(ByVal TargetPath As String, ByVal ShortCutPath As String, ByVal ShortCutname As String, ByVal WorkPath As String, ByVal Window_Style As Integer, ByVal IconNum As Integer, ByVal Arguments As String)
        ' The shell object is late bound, so its members are resolved at run time. The ".lnk"
        ' extension is appended to ShortCutname here, so callers pass the bare name. The function
        ' returns True whenever Save completes without throwing.
        Dim MyShortcut As Object
        Dim WshShell
        WshShell = CreateObject("WScript.Shell")
        MyShortcut = WshShell.CreateShortcut(ShortCutPath & "\" & ShortCutname & ".lnk")

        MyShortcut.TargetPath = TargetPath
        MyShortcut.WorkingDirectory = WorkPath
        MyShortcut.WindowStyle = Window_Style
        ' IconLocation takes "path,index". For example, a target of C:\Apps\Tool.exe with IconNum
        ' 0 gives "C:\Apps\Tool.exe,0".
        MyShortcut.IconLocation = TargetPath & "," & IconNum
        MyShortcut.Arguments = Arguments
        MyShortcut.Save()
        Return True
    End Function

#Region " Declares "

    <StructLayout(LayoutKind.Sequential)> _
      Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        Public szDisplayName As String
        Public szTypeName As String

        ''' <summary>
        ''' Visual Basic structures cannot declare a parameterless constructor, so a Boolean is
        ''' taken only to allow an explicit constructor. Its value is ignored.
        ''' </summary>
        Public Sub New(ByVal B As Boolean)
            hIcon = IntPtr.Zero
            iIcon = 0
            dwAttributes = Nothing
            szDisplayName = Nothing
            szTypeName = Nothing
        End Sub
    End Structure

    <Flags()> _
      Private Enum SHGFI As Integer
        SmallIcon = &H1
        LargeIcon = &H0
        Icon = &H100
        DisplayName = &H200
        Typename = &H400
        SysIconIndex = &H4000
        UseFileAttributes = &H10
    End Enum

    ''' <summary>
    ''' The values match SHGFI.SmallIcon and SHGFI.LargeIcon, so an IconSize can be added straight
    ''' into an SHGFI flag set.
    ''' </summary>
    Enum IconSize As Integer
        SmallIcon = &H1
        LargeIcon = &H0
    End Enum

    Private Declare Auto Function SHGetFileInfo Lib "shell32" ( _
       ByVal pszPath As String, _
       ByVal dwFileAttributes As Integer, _
       ByRef psfi As SHFILEINFO, _
       ByVal cbFileInfo As Integer, _
       ByVal uFlags As SHGFI) As Integer

    Public Declare Auto Function ExtractIcon Lib "shell32" ( _
        ByVal hInstance As IntPtr, _
        ByVal lpszExeFileName As String, _
        ByVal nIconIndex As Integer) As IntPtr

    Private Declare Auto Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

#End Region

    ''' <summary>
    ''' Gets file extension icon associated icon (default, not extracted from .exe)
    ''' </summary>
    ''' <param name="Path">Path to file.</param>
    ''' <param name="IconSize">Icon size.</param>
    ''' <param name="SaveIconPath">Optional path to save the .ico file to.</param>
    ''' <returns>File icon.</returns>
    Public Shared Function GetDefaultIcon(ByVal Path As String, Optional ByVal IconSize As IconSize = IconSize.SmallIcon, Optional ByVal SaveIconPath As String = "") As Icon
        Dim shinfo As New SHFILEINFO(True)
        Dim cbSFI As Integer = Marshal.SizeOf(shinfo)
        ' UseFileAttributes makes the shell answer from the path's extension without opening the
        ' file. That is why the result is the type's associated icon rather than one stored in the
        ' .exe.
        Dim flags As SHGFI = SHGFI.Icon Or SHGFI.UseFileAttributes
        ' Adding works here because these bits are not yet set: Icon Or UseFileAttributes is
        ' &H110, SmallIcon makes it &H111, and LargeIcon (0) leaves it at &H110.
        flags += IconSize
        SHGetFileInfo(Path, 256, shinfo, cbSFI, flags)
        ' The returned Icon wraps the shell's handle directly. When SaveIconPath is not empty, the
        ' same icon is also written to that file, replacing any existing file.
        Dim C = Icon.FromHandle(shinfo.hIcon)

        If SaveIconPath <> "" Then
            Dim fs As New FileStream(SaveIconPath, FileMode.Create)
            C.Save(fs)
            fs.Close()
        End If

        Return C
    End Function
    ''' <summary>
    ''' Gets file extension icon associated icon (default, not extracted from .exe) and RETURNS an IMAGE
    ''' </summary>
    ''' <param name="Path">Path to file.</param>
    ''' <param name="IconSize">Icon size.</param>
    ''' <returns>File icon image.</returns>
    Public Shared Function GetDefaultImage(ByVal Path As String, Optional ByVal IconSize As IconSize = IconSize.SmallIcon) As Image
        Dim shinfo As New SHFILEINFO(True)
        Dim cbSFI As Integer = Marshal.SizeOf(shinfo)
        Dim flags As SHGFI = SHGFI.Icon Or SHGFI.UseFileAttributes
        flags += IconSize
        SHGetFileInfo(Path, 256, shinfo, cbSFI, flags)
        ' ToBitmap makes a copy, so the shell's icon handle is destroyed once it is taken.
        GetDefaultImage = Icon.FromHandle(shinfo.hIcon).ToBitmap
        DestroyIcon(shinfo.hIcon)
    End Function

    Public Shared Function ImageToIcon(ByVal SourceImage As Image) As Icon
        ' The image is first copied into a Bitmap so that GetHicon can be called on it. The Bitmap
        ' is disposed once the icon handle has been created from it.
        Dim B As New Bitmap(SourceImage)
        ImageToIcon = Icon.FromHandle(B.GetHicon)
        B.Dispose()
    End Function

#End Region

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The command-line check ignores case. In update mode only the Updater dialog is shown,
        ' and the main form closes once that dialog returns.
        If Command.ToLower.Contains("+update") Then
            'Update Launched in update mode
            Updater.ShowDialog()
            Me.Close()
        Else
            'Normal
            UpdateApps()

            If ListView1.Items.Count = 0 Then
                MsgBox("There are currently no programs installed. To download and install new programs, click on ""Check for updates"".", MsgBoxStyle.Information)
            End If
        End If
        ' Clearing isloading here lets ListView1_ColumnWidthChanged start keeping the column
        ' widths in step.
        isloading = False
    End Sub

    ''' <summary>
    ''' True while the list is being built. It stops ListView1_ColumnWidthChanged from resizing
    ''' columns during that time.
    ''' </summary>
    Private isloading As Boolean = True

    Private Sub UpdateApps()
        isloading = True
        ' The list and the image list are cleared together because each item's ImageIndex is its
        ' position in ImageList1, counted by it.
        ListView1.Items.Clear()
        ImageList1.Images.Clear()
        Dim it As Integer = 0

        For Each F In IO.Directory.GetFiles(Application.StartupPath)
            If F.ToLower.EndsWith(".exe") Then
                Dim filen As String = System.IO.Path.GetFileNameWithoutExtension(F)

                Dim islpp As Boolean = False
                ' Any of the version checks can mark the file. A missing field throws, the
                ' exception is swallowed, and the remaining checks are skipped, so islpp keeps
                ' whatever an earlier check set.
                Try
                    Dim v As FileVersionInfo = FileVersionInfo.GetVersionInfo(F)
                    If v.LegalCopyright.ToLower.Trim.Contains("calvirix") Then
                        islpp = True
                    End If
                    If v.CompanyName.ToLower.Trim.Contains("calvirix") Then
                        islpp = True
                    End If
                    If v.CompanyName.ToLower.Trim.Contains("torrotix") Then
                        islpp = True
                    End If
                Catch ex As Exception

                End Try

                ' Even when marked, three files are kept out of the list: this application itself,
                ' the uninstall helper, and a file named "uninst". Names are compared without
                ' case.
                If filen.ToLower = Path.GetFileNameWithoutExtension(Application.ExecutablePath).ToLower Then
                    islpp = False
                End If

                If filen.ToLower = Path.GetFileNameWithoutExtension(lppun).ToLower Then
                    islpp = False
                End If

                If filen.ToLower = "uninst" Then
                    islpp = False
                End If

                If islpp = True Then
                    ' The image is added only for files that are listed, so ImageList1 and
                    ' ListView1 stay aligned index for index.
                    ImageList1.Images.Add(GetDefaultImage(F, IconSize.LargeIcon))

                    Dim i As New ListViewItem
                    i.Text = filen
                    Try
                        ' If the version cannot be read, the item is still listed, just without a
                        ' version column.
                        i.SubItems.Add(FileVersionInfo.GetVersionInfo(F).FileVersion.ToString)
                    Catch : End Try
                    i.ImageIndex = it
                    ListView1.Items.Add(i)
                    it += 1
                End If
            End If
        Next
        isloading = False
    End Sub

#Region "Controls"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If IO.File.Exists(Application.StartupPath & "\" & selectedprog) Then
            Process.Start(Application.StartupPath & "\" & selectedprog)
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Cursor.Current = Cursors.WaitCursor
        ' The list is rebuilt only when the dialog returns Yes. Any other result leaves the
        ' current items as they are.
        If Updater.ShowDialog = Windows.Forms.DialogResult.Yes Then
            UpdateApps()
        End If
    End Sub
#End Region

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops are accepted. Any other data leaves the effect at None, so Windows shows
        ' the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        If allowdrops = True Then
            Dim P As Point
            P = Me.ListView1.PointToClient(Control.MousePosition)
            ' The target program is taken from the item under the cursor, not from selectedprog.
            ' The program is only started if its .exe still exists in the startup folder.
            Dim dropitem As ListViewItem = ListView1.GetItemAt(P.X, P.Y)
            If dropitem IsNot Nothing Then
                Dim prog As String = Application.StartupPath & "\" & dropitem.Text & ".exe" 'Add items text name
                If IO.File.Exists(prog) Then

                    Try
                        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                            Dim filenames As String() = e.Data.GetData(DataFormats.FileDrop)
                            ' Only the first dropped file is passed, quoted, as the sole argument.
                            Process.Start(prog, """" & filenames(0) & """")
                        End If
                    Catch : End Try

                End If
            End If

        End If
        ' This resets the flag when one of the list's own items is dropped back onto it, so the
        ' next outside drop is handled again.
        If allowdrops = False Then
            allowdrops = True
        End If
    End Sub

    Private Sub ListView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragOver
        If allowdrops = True Then
            Dim P As Point
            P = Me.ListView1.PointToClient(Control.MousePosition)
            Dim overitem As ListViewItem = ListView1.GetItemAt(P.X, P.Y)
            If overitem IsNot Nothing Then
                ' Selecting the item under the cursor shows the user which program will receive
                ' the drop. It also raises SelectedIndexChanged, which updates selectedprog.
                overitem.Selected = True
            End If
        End If
    End Sub

    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        allowdrops = False
        ' Nothing is dragged unless the selected program's .exe exists, but allowdrops is still
        ' restored at the end either way.
        If IO.File.Exists(Application.StartupPath & "\" & selectedprog) Then
            Dim selectedapp As String = Application.StartupPath & "\" & selectedprog
            ' This strips the file name and its backslash from the path. For example,
            ' "C:\Apps\Tool.exe" is reversed, the first 9 characters ("Tool.exe" plus "\") are
            ' removed, and reversing back gives "C:\Apps".
            Dim workdr As String = StrReverse(StrReverse(selectedapp).Remove(0, System.IO.Path.GetFileName(selectedapp).Length + 1))

            Dim cachepath As String = Application.StartupPath & "\cache"
            If Not IO.Directory.Exists(cachepath) Then
                MkDir(cachepath)
            End If
            Dim sname = Path.GetFileNameWithoutExtension(selectedapp)
            ' The shortcut is saved as cache\<name>.lnk, replacing any earlier one. It is the .lnk
            ' file, not the .exe, that is handed to the drop target.
            Create_ShortCut(selectedapp, cachepath, sname, workdr, 0, 0, "")

            Dim data As New DataObject
            Dim filecollection As New Specialized.StringCollection

            filecollection.Add(cachepath & "\" & sname & ".lnk")
            data.SetFileDropList(filecollection)
            ' DoDragDrop does not return until the drag ends. That is why allowdrops can be set
            ' back to True on the next line.
            sender.DoDragDrop(data, DragDropEffects.Move)
        End If
        allowdrops = True
    End Sub

#Region "Descriptions"
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If IO.File.Exists(Application.StartupPath & "\" & selectedprog) Then
            Process.Start(Application.StartupPath & "\" & selectedprog)
        End If
    End Sub
#End Region

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        'F5 Refresh
        If e.KeyCode = Keys.F5 Then UpdateApps()
    End Sub

    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        If isloading = False Then
            ' This keeps the two columns filling 360 pixels in total. For example, widening column
            ' 0 to 200 makes column 1 160.
            ListView1.Columns(1).Width = 360 - ListView1.Columns(0).Width
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            If ListView1.SelectedItems.Count <> 0 Then
                ' The item text is the file name without its extension, so ".exe" is added back
                ' before the file is looked for in the startup folder.
                selectedprog = ListView1.SelectedItems(0).Text & ".exe"
                Button1.Enabled = IO.File.Exists(Application.StartupPath & "\" & selectedprog)
            Else
                Button1.Enabled = False
            End If
        Catch
            Button1.Enabled = False
        End Try
    End Sub
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' With no selection the menu is cancelled and skips the helper call. The description entry
        ' is shown only when a "<name>.desc" file sits beside the program.
        If ListView1.SelectedItems.Count = 0 Then e.Cancel = True
        DescriptionToolStripMenuItem.Visible = IO.File.Exists(Application.StartupPath & "\" & Path.GetFileNameWithoutExtension(selectedprog) & ".desc")
        ' The helper's path is checked as given, without the startup folder, so it is resolved
        ' against the current directory.
        If e.Cancel = False And IO.File.Exists(lppun) Then
            Dim pr As New Process
            With pr.StartInfo
                .FileName = lppun
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .UseShellExecute = False
                .Arguments = "list"
            End With
            pr.Start()
            ' The listing is read before waiting, so a helper that fills the pipe can finish.
            Dim listing As String = pr.StandardOutput.ReadToEnd.ToLower.Trim(" ")
            pr.WaitForExit()
            ' Uninstall is offered only when the program's lower-cased name appears anywhere in
            ' the helper's lower-cased listing. This is a substring test, so a name that appears
            ' inside a longer entry also counts.
            If listing.Contains(Path.GetFileNameWithoutExtension(selectedprog).ToLower.Trim) Then
                UninstallToolStripMenuItem.Visible = IO.File.Exists(lppun)
            Else
                UninstallToolStripMenuItem.Visible = False
            End If
        Else
            UninstallToolStripMenuItem.Visible = False
        End If
    End Sub

#Region "Menu Items"
    Private Sub MakeDesktopShortcutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeDesktopShortcutToolStripMenuItem.Click
        If IO.File.Exists(Application.StartupPath & "\" & selectedprog) Then
            Dim selectedapp As String = Application.StartupPath & "\" & selectedprog
            Dim workdr As String = StrReverse(StrReverse(selectedapp).Remove(0, System.IO.Path.GetFileName(selectedapp).Length + 1))
            Dim sname = Path.GetFileNameWithoutExtension(selectedapp)

            ' The shortcut uses the same file name as the program and goes to the current user's
            ' desktop, replacing any shortcut of that name already there.
            Create_ShortCut(selectedapp, My.Computer.FileSystem.SpecialDirectories.Desktop, sname, workdr, 0, 0, "")
        End If
    End Sub

    Private Sub LaunchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaunchToolStripMenuItem.Click
        If IO.File.Exists(Application.StartupPath & "\" & selectedprog) Then
            Process.Start(Application.StartupPath & "\" & selectedprog)
        End If
    End Sub
    Private Sub DescriptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionToolStripMenuItem.Click
        If IO.File.Exists(Application.StartupPath & "\" & Path.GetFileNameWithoutExtension(selectedprog) & ".desc") Then
            ' The whole description file is read and shown in a single message box.
            Dim sr As New StreamReader(Application.StartupPath & "\" & Path.GetFileNameWithoutExtension(selectedprog) & ".desc")
            MsgBox(sr.ReadToEnd, MsgBoxStyle.Information)
            sr.Close()
        End If
    End Sub
    Private Sub UninstallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UninstallToolStripMenuItem.Click
        If IO.File.Exists(lppun) Then
            Try
                If MessageBox.Show("Are you sure you want to uninstall " & IO.Path.GetFileNameWithoutExtension(selectedprog) & "?", "Uninstall", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                    Dim pr As New Process
                    With pr.StartInfo
                        .FileName = lppun
                        .CreateNoWindow = True
                        .RedirectStandardOutput = False
                        .UseShellExecute = False
                        ' The helper is passed one quoted argument, "del:" followed by the
                        ' program's lower-cased name. For example, Tool.exe gives "del:tool".
                        .Arguments = """del:" & Path.GetFileNameWithoutExtension(selectedprog).ToLower.Trim & """"
                    End With
                    pr.Start()
                    pr.WaitForExit()
                    ' Success is judged only by whether the .exe is gone after the helper exits.
                    ' The helper's exit code is not checked.
                    If IO.File.Exists(Application.StartupPath & "\" & selectedprog) = False Then
                        ' Only the selected item is removed. ImageList1 is not rebuilt, so the
                        ' other items keep their image indexes.
                        ListView1.Items.Remove(ListView1.SelectedItems(0))
                        MsgBox("Uninstallation completed.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Uninstallation failed.", MsgBoxStyle.Critical)
                    End If
                End If

            Catch ex As Exception
                ' Any exception, such as the helper failing to start, is reported together with
                ' its message instead of being thrown.
                MsgBox("Uninstallation failed." & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
#End Region
End Class
