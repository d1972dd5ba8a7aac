' Fills ListView1 from one of three sources and loads a double-clicked row onto one of two decks.
' Paths starting with "1^" are looked up in a downloaded list, https paths are read as a remote
' list, and anything else is enumerated as a local directory. Each row's Tag carries the path or
' link to open next, and rows whose second column reads "Folder" are reloaded on double-click.
' Other rows become the song of deck A or B, depending on which sound output is still Nothing.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Threading
Imports TagLib

Partial Public Class MusicPlayer
    Inherits Form

    ''' <summary>
    ''' Rows are added through Me.Invoke so the ListView is touched on the UI thread. The token is
    ''' checked only in the local-folder branch.
    ''' </summary>
    Private Async Sub LoadListViewWorker(path As String, token As CancellationToken)
        ' Entries that start with "1^" are looked up in the online track list
        If Mid(path, 1, 2) = "1^" Then
            ' The first source address comes from Badree and is used exactly as returned.
            Dim myhttp As String = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(") & "/SPlayerBasics/base0210/smplayer.smtx"
            Dim strFile As String = Await GetHttpString(myhttp, New CancellationTokenSource())
            ' An empty reply, or one that looks like an HTML page or script, is treated as failed,
            ' and the second source is fetched instead.
            If strFile = "" Or strFile.Contains("<!doctype html>") Or strFile.Contains("function()") Or strFile.Contains("</script>") Then
                Dim myhttp1 As String = "https://downloads.example/lists/smplayer.smtx?raw=1"
                strFile = Await GetHttpString(myhttp1, New CancellationTokenSource())
            End If
            Dim items As New List(Of String)
            ' The text is split on carriage returns and blank lines are dropped, so a CRLF file
            ' leaves a leading line feed on each entry; the Replace calls strip it.
            items.AddRange(strFile.Split(ChrW(13)).Where(Function(l) Not String.IsNullOrWhiteSpace(l)))
            For i = 0 To items.Count - 1
                items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                ' A line equal to path opens a section, and the lines after it, up to the next
                ' "1^" line, become rows. For example, with "1^Rock", "Live^x", "1^Pop" and path
                ' "1^Rock", one row is added: Text "Live", Tag "x".
                If items(i) = path AndAlso i + 1 <= items.Count - 1 Then
                    i += 1
                    items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                    While Not Mid(items(i), 1, 2) = "1^"
                        items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                        If Not Mid(items(i), 1, 2) = "1^" Then
                            ' Each section line must contain a "^"; otherwise index 1 of the split
                            ' is out of range and throws.
                            Dim it2 As New ListViewItem With {.Text = items(i).Split("^"c)(0), .Tag = items(i).Split("^"c)(1)}
                            it2.SubItems.Add("Folder")
                            Me.Invoke(Sub()
                                          ListView1.Items.Add(it2)
                                      End Sub)
                        End If
                        ' This stops at the last line when no later "1^" header closes the
                        ' section.
                        If i + 1 > items.Count - 1 Then Exit While
                        i += 1
                        items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                    End While
                End If
            Next
            ' Returning here keeps the "1^" key from being treated as a directory path below.
            Exit Sub
        End If

        If path.Contains("https:") Then
            ' load URL (dropbox)
            Dim strFile As String = Await GetHttpString(path, New CancellationTokenSource())
            Dim items As New List(Of String)
            items.AddRange(strFile.Split(ChrW(13)).Where(Function(l) Not String.IsNullOrWhiteSpace(l)))
            For Each it As String In items
                it = it.Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                ' Each remote line has the form name^column*link. The part between "^" and "*"
                ' becomes the second column, so "Folder" there makes the row reloadable.
                Dim fld As String = it.Split("^"c)(1).Split("*"c)(0)
                Dim pth As String = it.Split("^"c)(1).Split("*"c)(1)
                ' Every dl or raw query value in the link is forced to raw=1 and the host prefix
                ' is swapped, so the link points at the file content rather than a preview page.
                pth = pth.Replace("dl=0", "raw=1").Replace("dl=1", "raw=1").Replace("raw=0", "raw=1").Replace("www.dropbox", "dl.dropboxusercontent")

                Dim it2 As New ListViewItem With {.Text = it.Split("^"c)(0), .Tag = pth}
                it2.SubItems.Add(fld)
                Me.Invoke(Sub()
                              ListView1.Items.Add(it2)
                          End Sub)
            Next
            Exit Sub
        End If

        ' Local filesystem enumeration
        ' Folders first
        For Each sd In Directory.GetDirectories(path)
            Dim dinfo As New DirectoryInfo(sd)
            ' Only folders that pass IsVisibleFolder get a row, and cancellation is checked only
            ' for those folders.
            If IsVisibleFolder(dinfo) Then
                ' Quick cancellation check
                If token.IsCancellationRequested Then Exit Sub

                Dim lvi As New ListViewItem(dinfo.Name)
                lvi.SubItems.Add("Folder")
                ' The trailing separator marks the Tag as a directory path.
                lvi.Tag = dinfo.FullName & IO.Path.DirectorySeparatorChar
                Me.Invoke(Sub()
                              ListView1.Items.Add(lvi)
                          End Sub)
            End If
        Next

        ' Files next
        For Each fi In Directory.GetFiles(path)
            ' This leaves the loop instead of the Sub, but nothing follows it, so the effect is
            ' the same.
            If token.IsCancellationRequested Then Exit For

            Dim f As New FileInfo(fi)
            Dim item As New ListViewItem(f.Name)
            ' The extension fills the second column, so a file row never reads "Folder".
            item.SubItems.Add(f.Extension)
            item.Tag = f.FullName

            Me.Invoke(Sub()
                          ListView1.Items.Add(item)
                      End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Deck A is filled if _soundOutA is Nothing, otherwise deck B if _soundOutB is Nothing. When
    ''' both exist, a file double-click does nothing.
    ''' </summary>
    Private Async Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        'Set Media A**********************************************
        Dim litem As ListViewItem = ListView1.SelectedItems(0)
        If litem.SubItems(1).Text = "Folder" Then
            ' The tag is handed to LoadListViewAsync, and the tree view is synced to the same
            ' string.
            Dim pth As String = TryCast(ListView1.SelectedItems(0).Tag, String)
            If Not String.IsNullOrEmpty(pth) Then
                ' LoadListViewAsync to avoid blocking
                LoadListViewAsync(pth)
                SyncTreeViewToPath(pth)
            End If
            Exit Sub
        End If

        If _soundOutA Is Nothing Then

            Dim tagFileName = litem.Tag.ToString
            ' InStrRev finds the last dot, so "C:\a.b\Song.MP3" gives ".MP3", which matches after
            ' ToLower. A name with no dot gives "" and passes only when it contains "http".
            Dim index As Integer = InStrRev(tagFileName, ".")
            Dim extension As String = If(index > 0, Mid(tagFileName, index), "")
            If extension.ToLower = ".mp3" Or extension.ToLower = ".flac" Or extension.ToLower = ".m4a" Or extension.ToLower = ".wav" Or extension.ToLower = ".wma" Or tagFileName.Contains("http") Then
                If tagFileName.Contains("http") = False Then
                    ' Cover art is read only for local files: the first embedded picture if there
                    ' is one, otherwise a resource bitmap scaled to 110x70.
                    Dim tagInfos = TagLib.File.Create(tagFileName, ReadStyle.Average)

                    If tagInfos.Tag.Pictures.Length >= 1 Then
                        Dim bin = tagInfos.Tag.Pictures(0).Data.Data
                        ShowCoverArt(Label1, bin)
                    Else
                        Dim btmp1 As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                        Me.Label1.Image = btmp1
                    End If
                    tagInfos.Dispose()
                End If

                Me.Label1.Text = ListView1.SelectedItems(0).SubItems(0).Text
                SongA = tagFileName
                Me.Button5.Enabled = False
                ' BPM analysis runs on the thread pool, so blocking on .Result there leaves the UI
                ' thread free.
                Dim bpm11 = Await Task.Run(Function()
                                               Using detector As New BPMDetectorAsync(tagFileName)
                                                   Return detector.AnalyzeBPMAsync.Result
                                               End Using
                                           End Function)
                Dim change1 = CSng(bpm11)
                LBpm1.Text = String.Format("{0:F2}", change1)
                ' The value is rounded by formatting to two decimals, so 127.456 becomes "127.46"
                ' and then 127.46.
                ChangeBpmA = CDbl(String.Format("{0:F2}", change1))
                TempoA = 1.0F
                ButtonEnabled = False
                ' The waveform is drawn to the current pixel width of PictureBox4.
                Dim lentA As Integer = Me.PictureBox4.Width

                Await DrawWaveformAsync(SongA, lentA)

                ' This pumps messages until ButtonEnabled is set back to True elsewhere, and
                ' Button5 stays disabled until then.
                Do Until ButtonEnabled = True
                    Application.DoEvents()
                Loop
                Me.Button5.Enabled = True
                ' _soundOutA was Nothing on entry, so it is stopped only if it was created while
                ' waiting.
                If _soundOutA IsNot Nothing Then _soundOutA.Stop()
            End If

        ElseIf _soundOutB Is Nothing Then
            '************************************************************Set Media B*****************************************************

            Dim tagFileName = litem.Tag.ToString
            ' Deck B follows the same steps as deck A, using Label2, SongB, Button8, LBpm2 and
            ' PictureBox5.
            Dim index As Integer = InStrRev(tagFileName, ".")
            Dim extension As String = If(index > 0, Mid(tagFileName, index), "")
            If extension.ToLower = ".mp3" Or extension.ToLower = ".flac" Or extension.ToLower = ".m4a" Or extension.ToLower = ".wav" Or extension.ToLower = ".wma" Or tagFileName.Contains("http") Then

                If tagFileName.Contains("http") = False Then
                    Dim tagInfos = TagLib.File.Create(tagFileName, ReadStyle.Average)
                    If tagInfos.Tag.Pictures.Length >= 1 Then
                        Dim bin = tagInfos.Tag.Pictures(0).Data.Data
                        ShowCoverArt(Label2, bin)
                    Else
                        Dim btmp1 As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                        Me.Label2.Image = btmp1
                    End If
                    tagInfos.Dispose()
                End If
                Me.Label2.Text = ListView1.SelectedItems(0).SubItems(0).Text
                SongB = tagFileName
                Me.Button8.Enabled = False
                Dim bpm21 = Await Task.Run(Function()
                                               Using detector As New BPMDetectorAsync(tagFileName)
                                                   Return detector.AnalyzeBPMAsync.Result
                                               End Using
                                           End Function)
                Dim change2 = CSng(bpm21)
                LBpm2.Text = String.Format("{0:F2}", change2)
                ChangeBpmB = CDbl(String.Format("{0:F2}", change2))
                TempoB = 1.0F
                ButtonEnabled = False
                Dim lentB As Integer = Me.PictureBox5.Width

                Await DrawWaveformAsync(SongB, lentB)

                Do Until ButtonEnabled = True
                    Application.DoEvents()
                Loop
                Me.Button8.Enabled = True
                ' The same applies as for deck A: _soundOutB is stopped only if it was created
                ' during the wait.
                If _soundOutB IsNot Nothing Then _soundOutB.Stop()
            End If
        End If

    End Sub

End Class
