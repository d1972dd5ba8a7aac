' Keeps the playlist window in step with the playing file, switches subtitle and audio tracks from
' menu items, and on shutdown stores playback state and clears working folders. List_Form_Full
' reads the current path from TextBox5. It then either highlights that file's existing row in
' FormList or appends a new row, titled from the audio tags or from the file name. The two click
' handlers read the leading number of a menu item's text as an index into VlcControl1's subtitle
' or audio track list. Form1_FormClosing works in a fixed order: it saves the resume position
' while VlcControl1 still exists, releases playback objects, records window and menu settings,
' writes the favourites file, and finally deletes working folders. Every method runs under On
' Error Resume Next, so a failing statement is skipped and the rest still runs.
Imports System.DateTime
Imports System.Drawing
Imports System.IO
Imports System.Management
Imports System.Threading
Imports SubsPlayer
Imports TagLib.Id3v2
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Highlights the file named in TextBox5 in the open playlist window, first adding it as a new
    ''' numbered row if no row holds that path; does nothing when FormList is not open.
    ''' </summary>
    Sub List_Form_Full()
        On Error Resume Next
        If Application.OpenForms.OfType(Of FormList).Any Then
            For i As Integer = 0 To FormList.ListView1.Items.Count - 1
                ' Column 2 holds the full path (set when a row is added below), so a match means
                ' the file is already listed: all rows go black, the match turns blue and scrolls
                ' into view, and no row is added.
                If FormList.ListView1.Items.Item(i).SubItems(2).Text = TextBox5.Text Then
                    For i1 As Integer = 0 To FormList.ListView1.Items.Count - 1
                        FormList.ListView1.Items.Item(i1).ForeColor = Color.Black
                    Next
                    FormList.ListView1.Items.Item(i).ForeColor = Color.Blue
                    FormList.ListView1.Items.Item(i).EnsureVisible()
                    Exit Sub
                End If
            Next i
            Dim ListII As New ListViewItem()
            ' The new row's number is one more than the current count, so with 4 rows the new one
            ' shows 5.
            Dim iin As Integer = FormList.ListView1.Items.Count + 1
            Dim tr As Integer = InStrRev("" & TextBox5.Text, IO.Path.DirectorySeparatorChar)
            ' Takes the file name after the last path separator and drops its extension:
            ' "C:\a\song.flac" gives "song". Without a separator InStrRev returns 0 and the name
            ' starts at the first character.
            Dim nameCor1 As String = Mid(TextBox5.Text, tr + 1, TextBox5.Text.Length - tr - System.IO.Path.GetExtension(TextBox5.Text).Length)
            ' Each part of total is padded to two digits: 1 hour, 5 minutes and 9 seconds gives
            ' "01:05:09".
            Dim durationText As String = String.Format(
    "{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
            ' Tags are read only for these audio extensions; for any other extension the row keeps
            ' the file name worked out above.
            If Str_DirWithout.ToLower = ".mp3" Or Str_DirWithout.ToLower = ".opus" Or Str_DirWithout.ToLower = ".flac" Or
           Str_DirWithout.ToLower = ".m4a" Or Str_DirWithout.ToLower = ".wav" Or Str_DirWithout.ToLower = ".ogg" Or
           Str_DirWithout.ToLower = ".wma" Then
                ' Under On Error Resume Next a throwing Create leaves tagFile as Nothing, which sends
                ' the name to the file-name fallback below.
                Dim tagFile As TagLib.File = TagLib.File.Create(TextBox5.Text)
                If tagFile IsNot Nothing Then
                    ' Builds "artist - title" from the first performer and the title; when both
                    ' are empty the result is exactly " - ", which later falls back to the file
                    ' name.
                    nameCor1 = String.Concat(tagFile.Tag.Performers.FirstOrDefault(), " - ", tagFile.Tag.Title)
                    Dim va As String = ""
                    If nameCor1 <> " - " Then
                        ' Converting to ASCII turns every non-ASCII character into "?", so va
                        ' marks where the tag text leaves ASCII; a run of four such characters
                        ' gives "????".
                        Dim asciiBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(nameCor1)
                        Dim unicodeBytes As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.ASCII, System.Text.Encoding.Unicode, asciiBytes)
                        va = System.Text.Encoding.Unicode.GetString(unicodeBytes)
                    End If
                    If IsUnicode(nameCor1) Then
                        ' The repair below runs only when the name holds one of these accented
                        ' Latin letters and also has at least four non-ASCII characters in a row.
                        If (nameCor1.Contains("Ó") Or nameCor1.Contains("Á") Or nameCor1.Contains("á") Or
                            nameCor1.Contains("Ï") Or nameCor1.Contains("ï") Or nameCor1.Contains("É") Or
                            nameCor1.Contains("é") Or nameCor1.Contains("Ç") Or nameCor1.Contains("ç") Or
                            nameCor1.Contains("Ù") Or nameCor1.Contains("ù") Or nameCor1.Contains("Õ") Or
                            nameCor1.Contains("õ") Or nameCor1.Contains("Å") Or nameCor1.Contains("å") Or
                            nameCor1.Contains("Ó") Or nameCor1.Contains("ò")) And
                            va.ToUpper.Contains("????") Then
                            ' Re-encodes the tag text as UTF-16 bytes and reads them back as code
                            ' page 1253 (Windows Greek), so each original character becomes two:
                            ' one for its low byte and one for its high byte.
                            nameCor1 = System.Text.Encoding.GetEncoding(1253).GetString(System.Text.Encoding.Unicode.GetBytes(
                                String.Concat(tagFile.Tag.Performers.FirstOrDefault(), " - ", tagFile.Tag.Title)))
                            ' VB evaluates the limit once, and the i -= 1 makes i advance by one
                            ' per pass, so the loop removes the characters at 1, 2, 3 and so on up
                            ' to half the length. This drops every second character. Example: "A",
                            ' NUL, "B", NUL (length 4) loses index 1, then index 2, leaving "AB".
                            For i As Integer = 1 To CInt(nameCor1.Length / 2) Step 2
                                nameCor1 = nameCor1.Remove(i, 1)
                                i -= 1
                            Next i
                        End If
                    End If
                    ' Empty tags fall back to the file name, computed the same way as above.
                    If nameCor1 = " - " Then nameCor1 = Mid(TextBox5.Text, tr + 1, TextBox5.Text.Length - tr - System.IO.Path.GetExtension(TextBox5.Text).Length)
                    tagFile.Dispose()
                Else
                    ' Reached when TagLib.File.Create failed and left tagFile as Nothing.
                    nameCor1 = Mid(TextBox5.Text, tr + 1, TextBox5.Text.Length - tr - System.IO.Path.GetExtension(TextBox5.Text).Length)
                End If
            End If
            ' Row columns in order: number, display name, full path (the value matched above), an
            ' empty column, and duration.
            ListII.Text = iin
            FormList.ListView1.Items.Add(ListII)
            ListII.SubItems.Add(nameCor1)
            ListII.SubItems.Add(TextBox5.Text)
            ListII.SubItems.Add("")
            ListII.SubItems.Add(durationText)
            ' Every row is reset to black so that only the newly added last row ends blue.
            For i As Integer = 0 To FormList.ListView1.Items.Count - 1
                FormList.ListView1.Items.Item(i).ForeColor = Color.Black
            Next
            FormList.ListView1.Items.Item(FormList.ListView1.Items.Count - 1).ForeColor = Color.Blue
            FormList.ListView1.Items.Item(FormList.ListView1.Items.Count - 1).EnsureVisible()
            ' Returns focus to the player window after the playlist has scrolled.
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selects a subtitle track from a menu item whose text is "N. name", where N is the index into
    ''' VlcControl1.SubTitles.All.
    ''' </summary>
    Public Sub MenuSubItem_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem IsNot Nothing Then
            ' If the text has no ".", InStr returns 0 and Mid is given length -1, which throws.
            ' Under On Error Resume Next the parse then fails as well, and index stays 0.
            Dim firstChar As Integer = InStr(menuItem.Text, ".")
            Dim ako As String = Mid(menuItem.Text, 1, firstChar - 1)
            Dim index As Integer = Integer.Parse(ako)
            ' Every item in the subtitle submenu is unchecked, so only the chosen one ends up
            ' checked.
            For Each toolStripItem As ToolStripMenuItem In Subs1ToolStripMenuItem.DropDownItems
                toolStripItem.Checked = False
            Next
            ' The track is applied only when the item text still matches "N. " plus the name of
            ' the track at that index, e.g. "2. English" needs track 2 to be named "English".
            If menuItem.Text = index.ToString & ". " & VlcControl1.SubTitles.All.ElementAt(index).Name.ToString Then
                VlcControl1.SubTitles.Current = VlcControl1.SubTitles.All.ElementAt(index)
                menuItem.Checked = True
            ElseIf menuItem.Text = MgItem16 Then
                VlcControl1.SubTitles.Current = VlcControl1.SubTitles.All.ElementAt(0)
                menuItem.Checked = True
            ElseIf menuItem.Text = index.ToString & ". Default" Then
                VlcControl1.SubTitles.Current = VlcControl1.SubTitles.All.ElementAt(index)
                menuItem.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same scheme for audio tracks under Lang1ToolStripMenuItem; only the exact "N. name" match is
    ''' applied.
    ''' </summary>
    Public Sub MenuSubItem1_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim menuItem1 As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem1 IsNot Nothing Then
            Dim firstChar As Integer = InStr(menuItem1.Text, ".")
            Dim ako As String = Mid(menuItem1.Text, 1, firstChar - 1)
            Dim index As Integer = Integer.Parse(ako)
            For Each toolStripItem1 As ToolStripMenuItem In Lang1ToolStripMenuItem.DropDownItems
                toolStripItem1.Checked = False
            Next
            If menuItem1.Text = index.ToString & ". " & VlcControl1.Audio.Tracks.All.ElementAt(index).Name.ToString Then
                VlcControl1.Audio.Tracks.Current = VlcControl1.Audio.Tracks.All.ElementAt(index)
                menuItem1.Checked = True
            End If
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' Resume positions are saved only while something is playing, and before VlcControl1 is
        ' disposed further down.
        If VlcControl1.IsPlaying = True Then
            Dim Media As String = VlcControl1.GetCurrentMedia().Mrl
            ' Any media location containing "http" is treated as a stream and saved to PlPosExpl;
            ' everything else is saved to PlayPos under the TextBox5 path.
            If Media.Contains("http") = True Then
                Dim Str_DirWithout1 As String = Media
                If Media.Contains(".") Then
                    ' Takes the text from the last dot on, e.g. ".../video.mpd" gives ".mpd"; with
                    ' no dot the whole location is kept and matches none of the listed extensions.
                    Dim firstChar As Integer = InStrRev(Media, ".")
                    Str_DirWithout1 = Mid(Media, firstChar)
                End If
                ' Playlist and segment formats (.m3u8, .ts, .2ts, .mpd) get no saved position.
                If Str_DirWithout1.ToLower <> ".m3u8" And
                   Str_DirWithout1.ToLower <> ".ts" And
                   Str_DirWithout1.ToLower <> ".2ts" And
                   Str_DirWithout1.ToLower <> ".mpd" And
                   Media.Contains(".m3u8") = False Then
                    ' Fixed host and query fragments are replaced with placeholder tokens, so the
                    ' stored key is this replaced form, not the original location.
                    Media = Media.Replace("nftstorage", "ThisSite1").Replace("ipfs", "ThisSite").Replace("link", "ThisSite2").Replace(
                             "https://dl.dropboxusercontent.com/scl/fi", "ThisSite3").Replace("?raw=1&rlkey=",
                             "ThisSite4").Replace("https://dl.dropbox.com/", "ThisSite5").Replace("&st=", "ThisSite6")
                    ' Entries are "location^time", each followed by ChrW(160); the list is rebuilt
                    ' only when it already holds a separator.
                    If My.Settings.PlPosExpl.Contains(ChrW(160)) Then
                        Dim ListSaved As String() = My.Settings.PlPosExpl.Split(ChrW(160))
                        Dim wot As Integer = 0
                        Dim NewListpl As String = ""
                        ' Any entry containing this location is blanked so that the fresh entry
                        ' replaces it. The loop stops before the last split piece, which is the
                        ' empty text after the trailing separator. Example: "a^1", separator,
                        ' "b^2", separator splits into three pieces, and only the first two are
                        ' copied.
                        For Each StrAdd As String In ListSaved
                            If StrAdd.Contains(Media) Then
                                StrAdd = ""
                            End If
                            NewListpl += StrAdd & ChrW(160)
                            wot += 1
                            If wot = ListSaved.Length - 1 Then
                                Exit For
                            End If
                        Next
                        ' Collapses the double separator left by a blanked entry, and drops a
                        ' leading one when the first entry was blanked.
                        NewListpl = NewListpl.Replace(ChrW(160) & ChrW(160), ChrW(160)).TrimStart(ChrW(160))
                        My.Settings.PlPosExpl = NewListpl
                        ' The entries left after the removal above are counted without empty
                        ' elements. At 10 entries the oldest, the text up to the first
                        ' separator, is dropped before appending, which keeps the list at 10.
                        If My.Settings.PlPosExpl.Split(New Char() {ChrW(160)}, StringSplitOptions.RemoveEmptyEntries).Length < 10 Then
                            ' The stored time is VlcControl1.Time at the moment of closing.
                            My.Settings.PlPosExpl += Media & "^" & VlcControl1.Time.ToString & ChrW(160)
                        Else
                            Dim firstChar1 As Integer = InStr(My.Settings.PlPosExpl, ChrW(160))
                            My.Settings.PlPosExpl = Mid(My.Settings.PlPosExpl, firstChar1 + 1)
                            My.Settings.PlPosExpl += Media & "^" & VlcControl1.Time.ToString & ChrW(160)
                        End If
                    Else
                        ' With no separator the setting holds no complete entry, so the first one
                        ' is simply appended.
                        My.Settings.PlPosExpl += Media & "^" & VlcControl1.Time.ToString & ChrW(160)
                    End If
                End If
            Else
                ' Same handling as the stream branch, keyed by the local path in TextBox5 and also
                ' capped at 10 entries.
                If My.Settings.PlayPos.Contains(ChrW(160)) Then
                    Dim ListSaved As String() = My.Settings.PlayPos.Split(ChrW(160))
                    Dim wot As Integer = 0
                    Dim NewListpl As String = ""
                    For Each StrAdd As String In ListSaved
                        If StrAdd.Contains("" & TextBox5.Text) Then
                            StrAdd = ""
                        End If
                        NewListpl += StrAdd & ChrW(160)
                        wot += 1
                        If wot = ListSaved.Length - 1 Then
                            Exit For
                        End If
                    Next
                    NewListpl = NewListpl.Replace(ChrW(160) & ChrW(160), ChrW(160)).TrimStart(ChrW(160))
                    My.Settings.PlayPos = NewListpl
                    If My.Settings.PlayPos.Split(New Char() {ChrW(160)}, StringSplitOptions.RemoveEmptyEntries).Length < 10 Then
                        My.Settings.PlayPos += "" & TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                    Else
                        Dim firstChar1 As Integer = InStr(My.Settings.PlayPos, ChrW(160))
                        My.Settings.PlayPos = Mid(My.Settings.PlayPos, firstChar1 + 1)
                        My.Settings.PlayPos += "" & TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                    End If
                Else
                    My.Settings.PlayPos += "" & TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                End If
            End If
            ' Saved at once; settings are saved again after the window state below is recorded.
            My.Settings.Save()
        End If
        ' The equalizer is released only inside this block, so it is left alone when _soundOut is
        ' Nothing.
        If Not _soundOut Is Nothing Then   'All we need to do in the end in m.me.
            _soundOut.Stop()
            _soundOut.Dispose()
            _soundOut = Nothing
            If Not _equalizer Is Nothing Then
                _equalizer.Dispose()
                _equalizer = Nothing
            End If
        End If
        ' The three tokens are cancelled and cleared before the player and timers are disposed.
        If Not Tok2 Is Nothing Then
            Tok2.Cancel()
            Tok2 = Nothing
        End If
        If Not Tok1 Is Nothing Then
            Tok1.Cancel()
            Tok1 = Nothing
        End If
        If Not Tok Is Nothing Then
            Tok.Cancel()
            Tok = Nothing
        End If
        If Not StreamVid10 Is Nothing Then
            StreamVid10.Dispose()
            StreamVid10 = Nothing
        End If
        ' Each timer is stopped before it is disposed.
        VlcControl1.Dispose()
        Timer1.Stop()
        Timer1.Dispose()
        Timer2.Stop()
        Timer2.Dispose()
        Timer3.Stop()
        Timer3.Dispose()
        Timer4.Stop()
        Timer4.Dispose()
        Timer5.Stop()
        Timer5.Dispose()
        If Application.OpenForms.OfType(Of VlcText).Any Then
            VlcText.Close()
        End If
        ' Explorer1 is recorded as open for the next start. Its bounds are saved only when its Tag
        ' is not "Maximized", so maximized bounds never replace the stored normal size.
        If Application.OpenForms.OfType(Of Explorer1).Any Then
            My.Settings.ExpolrerCheck = True
            If Explorer1.Tag.ToString <> "Maximized" Then
                My.Settings.ExploWind = Explorer1.Width
                My.Settings.ExploTop = Explorer1.Top
                My.Settings.ExploLeft = Explorer1.Left
                My.Settings.ExploHeight = Explorer1.Height
            End If
        End If
        If TopMost = True Then
            My.Settings.OntopForm = True
        Else
            My.Settings.OntopForm = False
        End If
        If PanelBarToolStripMenuItem.Checked Then
            My.Settings.PanelHide = True
        Else
            My.Settings.PanelHide = False
        End If
        If Application.OpenForms.OfType(Of FormList).Any Then
            My.Settings.FormListCheck = True
        End If
        ' The first checked aspect-ratio item wins and maps to a value from 1 to 7; if none is
        ' checked, the previous aspectR is kept.
        If ToolStripMenuItem15.Checked Then
            My.Settings.aspectR = 1
        ElseIf ToolStripMenuItem10.Checked Then
            My.Settings.aspectR = 2
        ElseIf ToolStripMenuItem11.Checked Then
            My.Settings.aspectR = 3
        ElseIf ToolStripMenuItem12.Checked Then
            My.Settings.aspectR = 4
        ElseIf ToolStripMenuItem13.Checked Then
            My.Settings.aspectR = 5
        ElseIf ToolStripMenuItem14.Checked Then
            My.Settings.aspectR = 6
        ElseIf FormatpigiToolStripMenuItem.Checked Then
            My.Settings.aspectR = 7
        End If
        ' Same Tag check as for Explorer1, applied to this form's size.
        If Me.Tag.ToString <> "Maximized" Then
            My.Settings.F1_Wid = Me.Width
            My.Settings.F1_Heig = Me.Height
        End If
        My.Settings.Hxos_Vol = Convert.ToInt32(TrackBar2.Value)
        My.Settings.Save()
        ' CreateDirectory does nothing if the folder exists, so the write below always has a
        ' target folder.
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer")
        ' FavorT is written as UTF-8 text to outfav.tri, overwriting any earlier file.
        File.WriteAllText(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer\outfav.tri", My.Settings.FavorT, System.Text.Encoding.UTF8)
        ' Waits about 0.1 s while still pumping window messages through DoEvents, so pending
        ' messages run before folders are deleted.
        Dim sixty As DateTime = Now.AddSeconds(0.1)
        While Now <= sixty
            Application.DoEvents()
        End While
        ' During folder cleanup, each deletion first removes a FullControl Deny rule for the
        ' current user from the folder's ACL, because such a rule would block the delete.
        ' RemoveAccessRule changes nothing when no matching rule exists.
        Dim DFolder As String = Environment.GetFolderPath(Dir_Path) & "\Temp\Mpouki\"
        If My.Computer.FileSystem.DirectoryExists(DFolder) Then
            Dim fileAcl As System.Security.AccessControl.FileSystemSecurity = System.IO.File.GetAccessControl(Environment.GetFolderPath(Dir_Path) & "\Temp\Mpouki")
            fileAcl.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(
                                                                            System.Environment.UserName,
                                                                            System.Security.AccessControl.FileSystemRights.FullControl,
                                                                            System.Security.AccessControl.AccessControlType.Deny))
            System.IO.File.SetAccessControl(Environment.GetFolderPath(Dir_Path) & "\Temp\Mpouki", fileAcl)
            ' Only top-level subfolders whose names end in "Mpouki1" get the same ACL treatment
            ' before they are deleted with their contents; the parent is then deleted as a whole.
            For Each Tmp As String In My.Computer.FileSystem.GetDirectories(Environment.GetFolderPath(Dir_Path) & "\Temp\Mpouki\", FileIO.SearchOption.SearchTopLevelOnly, "*Mpouki1")
                fileAcl = System.IO.File.GetAccessControl(Tmp)
                fileAcl.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(
                                         System.Environment.UserName,
                                         System.Security.AccessControl.FileSystemRights.FullControl,
                                         System.Security.AccessControl.AccessControlType.Deny))
                System.IO.File.SetAccessControl(Tmp, fileAcl)
                My.Computer.FileSystem.DeleteDirectory(Tmp, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Next
            ' A second short message-pumping pause before the parent folder is removed.
            Dim sixty1 As DateTime = Now.AddSeconds(0.1)
            While Now <= sixty1
                Application.DoEvents()
            End While
            My.Computer.FileSystem.DeleteDirectory(Environment.GetFolderPath(Dir_Path) & "\Temp\Mpouki",
            FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        ' The FanSubbers folder is emptied one subfolder at a time and then removed, with no ACL
        ' changes.
        Dim DFolder1 As String = Environment.GetFolderPath(Dir_Path) & "\FanSubbers\"
        If My.Computer.FileSystem.DirectoryExists(DFolder1) Then
            For Each Tmp As String In My.Computer.FileSystem.GetDirectories(Environment.GetFolderPath(Dir_Path) & "\FanSubbers\")
                My.Computer.FileSystem.DeleteDirectory(Tmp, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Next
            My.Computer.FileSystem.DeleteDirectory(Environment.GetFolderPath(Dir_Path) & "\FanSubbers",
            FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        ' Same pattern under the roaming application data folder, but applied to every top-level
        ' subfolder.
        Dim DFolder2 As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\supl\"
        If My.Computer.FileSystem.DirectoryExists(DFolder2) Then
            Dim fileAcl As System.Security.AccessControl.FileSystemSecurity = System.IO.File.GetAccessControl(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\supl")
            fileAcl.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(
                                                                            System.Environment.UserName,
                                                                            System.Security.AccessControl.FileSystemRights.FullControl,
                                                                            System.Security.AccessControl.AccessControlType.Deny))
            System.IO.File.SetAccessControl(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\supl", fileAcl)
            For Each Tmp As String In My.Computer.FileSystem.GetDirectories(DFolder2, FileIO.SearchOption.SearchTopLevelOnly, "*")
                fileAcl = System.IO.File.GetAccessControl(Tmp)
                fileAcl.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(
                                         System.Environment.UserName,
                                         System.Security.AccessControl.FileSystemRights.FullControl,
                                         System.Security.AccessControl.AccessControlType.Deny))
                System.IO.File.SetAccessControl(Tmp, fileAcl)
                My.Computer.FileSystem.DeleteDirectory(Tmp, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Next
            ' Unlike the pauses above, Thread.Sleep blocks the UI thread for 100 ms without
            ' pumping messages.
            Thread.Sleep(100)
            My.Computer.FileSystem.DeleteDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\supl",
            FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
    End Sub

End Class
