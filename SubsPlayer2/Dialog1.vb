''' <summary>
''' Recent subtitles: the .srt, .ass and .ssa files in the folders of the file playing now and of
''' the recently played files (PlayPos), newest first. The chosen one is loaded as Form1's
''' SubMenuItem loads a subtitle.
''' </summary>
Partial Public Class Dialog1

    Private Sub Dialog1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' PlayPos holds "path^milliseconds" entries, each followed by ChrW(160), oldest first.
        Dim Played As New List(Of String)(My.Settings.PlayPos.Split(ChrW(160)))
        Played.Reverse()
        Played.Insert(0, Form1.TextBox5.Text & "^")
        For Each Entry As String In Played
            Dim pos As Integer = InStrRev(Entry, "^")
            If pos < 2 Then Continue For
            Try
                Dim Folder As String = IO.Path.GetDirectoryName(Mid(Entry, 1, pos - 1))
                If Not IO.Directory.Exists(Folder) Then Continue For
                For Each SubFile As String In IO.Directory.GetFiles(Folder)
                    Select Case IO.Path.GetExtension(SubFile).ToLower
                        Case ".srt", ".ass", ".ssa"
                            If Not ListBox1.Items.Contains(SubFile) Then ListBox1.Items.Add(SubFile)
                    End Select
                Next
            Catch
                ' A link or a path that is no longer valid gives no subtitles.
            End Try
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click, ListBox1.DoubleClick
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' The steps of Form1.SubMenuItem_Click: the subtitle is used by the next play, which starts
        ' at once, on the same file, when something is playing.
        Form1.Subtitle_Path = ListBox1.SelectedItem.ToString
        If Form1.VlcControl1.IsPlaying Then
            Form1.TextBox4.Text = Form1.TextBox5.Text
            Form1.Button5_Click_1(sender, e)
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub Dialog1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The menu items that open this window keep their check mark while it is open.
        If Application.OpenForms().OfType(Of Form1).Any Then Form1.ToolStripMenuItem4.Checked = False
        If Application.OpenForms().OfType(Of Form4).Any Then Form4.ToolStripMenuItem4.Checked = False
    End Sub

End Class
