Imports System.IO
Imports System.Net

''' <summary>
''' Downloads and installs new programs. The update server's updates.txt lists one program a line
''' as Name|Version; Name.exe is fetched from the same address into Application.StartupPath.
''' </summary>
Public Class Updater

    ' Form1 shows the same instance again, so the check runs each time it becomes visible.
    Private Sub Updater_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        DialogResult = Windows.Forms.DialogResult.None
        ListView1.Items.Clear()
        Button1.Enabled = False
        Try
            Dim list As String = New WebClient().DownloadString(My.Settings.UpdateServer & "updates.txt")
            For Each line As String In list.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = line.Split("|"c)
                Dim prog As String = Path.Combine(Application.StartupPath, parts(0).Trim & ".exe")
                ' A program is new when it is missing or its installed file version is lower.
                If Not File.Exists(prog) OrElse New Version(FileVersionInfo.GetVersionInfo(prog).FileVersion) < New Version(parts(1).Trim) Then
                    ListView1.Items.Add(parts(0).Trim).SubItems.Add(parts(1).Trim)
                End If
            Next
            Button1.Enabled = ListView1.Items.Count > 0
            Label1.Text = If(Button1.Enabled, "Click on ""Install"" to download and install these programs.", "There are no new programs or updates.")
        Catch ex As Exception
            Label1.Text = "The update server could not be reached: " & ex.Message
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim client As New WebClient
            For Each item As ListViewItem In ListView1.Items
                client.DownloadFile(My.Settings.UpdateServer & item.Text & ".exe", Path.Combine(Application.StartupPath, item.Text & ".exe"))
            Next
            ' Yes tells Form1 to rebuild its list.
            DialogResult = Windows.Forms.DialogResult.Yes
        Catch ex As Exception
            Label1.Text = "The download failed: " & ex.Message
        End Try
    End Sub

    Private Sub Updater_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult <> Windows.Forms.DialogResult.Yes Then DialogResult = Windows.Forms.DialogResult.No
    End Sub
End Class
