' Runs the buttons, menu items and picture box of a small player window that controls the player
' on Form1. Play, stop and mute invoke Form1's own buttons, and this window's button images are
' then set from Form1's so both windows show the same state. Opening, dropping or stepping through
' the list puts a path in Form1.TextBox4 and calls one of Form1's Button5 click handlers. Before a
' new file is opened, the position of the media that is playing is stored in My.Settings, and the
' subtitle and audio submenus are rebuilt from the player's track lists. Explorer1 and FormList
' are toggled here, owned by this window when docked, and kept beside it as it moves; returning to
' the full Form1 layout closes them and this window.
Imports System.Windows.Forms
Imports System
Imports System.Threading
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Vlc.DotNet.Core

Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores Form1 to its framed, normal-size layout and closes this window. Form1 is placed
    ''' 100,100 inside the first screen in Screen.AllScreens, and VlcControl1 fills the space
    ''' between the title bar plus menu strip and Panel1, inset one pixel on each side. The outer
    ''' Try has an empty Catch, so an exception at any step silently skips every step after it,
    ''' including closing this window.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click, ToolStripMenuItem2.Click
        Try
            Form1.Location = Screen.AllScreens(0).Bounds.Location + New Point(100, 100)
            Form1.VlcControl1.Top = Form1.MenuStrip1.Height + Form1.PanelTitleBar.Height
            Form1.VlcControl1.Height = Form1.Height - Form1.MenuStrip1.Height - Form1.Panel1.Height - Form1.PanelTitleBar.Height
            Form1.VlcControl1.Left = 1
            Form1.VlcControl1.Width = Form1.Width - 2
            Form1.VlcControl1.Video.Marquee.X = 18
            Form1.VlcControl1.Video.Marquee.Y = 18
            Form1.FormBorderStyle = FormBorderStyle.None
            Form1.WindowState = FormWindowState.Normal
            Form1.Tag = "Normal"
            Form1.MenuToolStripMenuItem.Text = MgItem6
            Form1.PanelTitleBar.Show()
            Form1.ShowInTaskbar = True
            Form1.FullScreenSt = False
            Try
                ' The rounded-corner request sits in its own Try, so a failure of
                ' DwmSetWindowAttribute is ignored and the rest of the restore still runs.
                Dim preference As Integer = DwmWindowCornerPreference.DWMWCP_ROUND
                DwmSetWindowAttribute(Form1.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference,
                                      Marshal.SizeOf(preference))

            Catch ex As Exception

            End Try
            Form1.Timer3.Start()
            ' An open Explorer1 or FormList is closed, but its check setting is saved as True and
            ' Form1's matching menu item is checked, so the choice to show it carries over to
            ' Form1 instead of being recorded as switched off.
            If Application.OpenForms().OfType(Of Explorer1).Any Then
                Explorer1.Close()
                My.Settings.ExpolrerCheck = True
                My.Settings.Save()
                Form1.ToolStripMenuItem8.Checked = True
            End If
            If Application.OpenForms().OfType(Of FormList).Any Then
                FormList.Close()
                My.Settings.FormListCheck = True
                My.Settings.Save()
                Form1.ListToolStripMenuItem.Checked = True
            End If
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks for a media file and loads it through Form1. Before the new path is handed over, the
    ''' position of the media that is playing is saved as a resume entry, then the subtitle and
    ''' audio submenus under ΒίντεοToolStripMenuItem are rebuilt from the newly loaded media.
    ''' Cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub ButtonOpen_Click(sender As Object, e As EventArgs) Handles Button7.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Video/Audio File(s)|*.mkv;*.mp4;*.avi;*.mpeg;*.mp3;*.flac;*.m4a;*.wav;*.ogg;*.wma;*.opus|All Files|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Positions live in two space-separated settings strings of "key^time" entries:
            ' PlPosExpl for http media keyed by its MRL, PlayPos for other media keyed by the text
            ' of Form1.TextBox5. This runs only while something is playing, so a paused item's
            ' position is not stored here.
            If Form1.VlcControl1.IsPlaying = True Then
                Dim strfilePrevious As String = Form1.VlcControl1.GetCurrentMedia.Mrl
                If strfilePrevious.Contains("http") Then
                    ' These are substring tests, so any http MRL containing ".m3u8", ".ts" or
                    ' ".2ts" anywhere gets no saved position.
                    If Not strfilePrevious.Contains(".m3u8") And Not strfilePrevious.Contains(".ts") And Not strfilePrevious.Contains(".2ts") Then
                        If My.Settings.PlPosExpl.Contains(" ") Then
                            ' Splitting on the trailing space leaves an empty last element, so the
                            ' loop stops after Length - 1 elements and the empty one is never
                            ' copied. Any entry containing the key is blanked, dropping the old
                            ' position for this media; with "a^5 b^7 " and key a, the rebuilt
                            ' string is " b^7 ".
                            Dim listPositions() As String = My.Settings.PlPosExpl.Split(" ")
                            Dim cntlist As Integer = 0
                            Dim positionslist As String = ""
                            For Each ilist As String In listPositions
                                If ilist.Contains(strfilePrevious) Then
                                    ilist = ""
                                End If
                                positionslist = positionslist & ilist & " "
                                cntlist = cntlist + 1
                                If cntlist = listPositions.Length - 1 Then
                                    Exit For
                                End If
                            Next
                            positionslist = positionslist.Replace("  ", " ")
                            My.Settings.PlPosExpl = positionslist
                            ' The cap uses the split taken before removal: fewer than 11 elements
                            ' (at most ten entries plus the empty tail) just appends; otherwise
                            ' everything up to the first space is cut with InStr and Mid,
                            ' discarding the oldest entry, before the new "key^time " entry is
                            ' added at the end.
                            If listPositions.Length < 11 Then
                                My.Settings.PlPosExpl = My.Settings.PlPosExpl & strfilePrevious & "^" & Form1.VlcControl1.Time.ToString & " "
                            Else
                                Dim charactersPos As Integer = InStr(My.Settings.PlPosExpl, " ")
                                My.Settings.PlPosExpl = Mid(My.Settings.PlPosExpl, charactersPos + 1)
                                My.Settings.PlPosExpl = My.Settings.PlPosExpl & strfilePrevious & "^" & Form1.VlcControl1.Time.ToString & " "
                            End If
                        Else
                            ' An empty setting contains no space, so the first entry is simply
                            ' appended here.
                            My.Settings.PlPosExpl = My.Settings.PlPosExpl & strfilePrevious & "^" & Form1.VlcControl1.Time.ToString & " "
                        End If
                    End If
                Else
                    ' Same rebuild, cap and append as for PlPosExpl, keyed by Form1.TextBox5.Text
                    ' instead of the MRL.
                    If My.Settings.PlayPos.Contains(" ") Then
                        Dim listPositions() As String = My.Settings.PlayPos.Split(" ")
                        Dim cntlist As Integer = 0
                        Dim positionslist As String = ""
                        For Each ilist As String In listPositions
                            If ilist.Contains(Form1.TextBox5.Text) Then
                                ilist = ""
                            End If
                            positionslist = positionslist & ilist & " "
                            cntlist = cntlist + 1
                            If cntlist = listPositions.Length - 1 Then
                                Exit For
                            End If
                        Next
                        positionslist = positionslist.Replace("  ", " ")
                        My.Settings.PlayPos = positionslist
                        If listPositions.Length < 11 Then
                            My.Settings.PlayPos = My.Settings.PlayPos & Form1.TextBox5.Text & "^" & Form1.VlcControl1.Time.ToString & " "
                        Else
                            Dim charactersPos As Integer = InStr(My.Settings.PlayPos, " ")
                            My.Settings.PlayPos = Mid(My.Settings.PlayPos, charactersPos + 1)
                            My.Settings.PlayPos = My.Settings.PlayPos & Form1.TextBox5.Text & "^" & Form1.VlcControl1.Time.ToString & " "
                        End If
                    Else
                        My.Settings.PlayPos = My.Settings.PlayPos & Form1.TextBox5.Text & "^" & Form1.VlcControl1.Time.ToString & " "
                    End If
                End If
                ' One save covers whichever list was changed.
                My.Settings.Save()
            End If
            ' The path goes into Form1.TextBox4 and Change_Song is set before Form1.Button5_Click
            ' runs; the track menus below are read from VlcControl1 only after that call.
            Form1.TextBox4.Text = OpenFileDialog1.FileName
            Change_Song = True
            Form1.Button5_Click(sender, e)
            Dim SubtitleStream As New ToolStripMenuItem(Form1.Subs1ToolStripMenuItem.Text)
            ' The first six drop-down items are fixed; the items at index 6 and 7 are the subtitle
            ' and audio submenus added by an earlier open, so both are removed before fresh ones
            ' are appended.
            If ΒίντεοToolStripMenuItem.DropDownItems.Count > 6 Then
                ΒίντεοToolStripMenuItem.DropDownItems.RemoveAt(6)
                ΒίντεοToolStripMenuItem.DropDownItems.RemoveAt(6)
            End If
            ΒίντεοToolStripMenuItem.DropDownItems.Add(SubtitleStream)
            ' Load Subtitle to main SubMenuItem
            Dim DisableSub As New ToolStripMenuItem(MgItem16)
            ' The disable entry goes first and, like the subtitle entries, is handled by
            ' Form1.MenuSubItem_Click.
            SubtitleStream.DropDownItems.Add(DisableSub)
            AddHandler DisableSub.Click, AddressOf Form1.MenuSubItem_Click
            ' Tracks are listed from index 1, so track 0 of SubTitles gets no entry of its own;
            ' each is named "n. name" with n its index, and a name containing the GUID string is
            ' shown as "n. Default". With a Count of 0 or 1 nothing is added.
            For i = 1 To Form1.VlcControl1.SubTitles.Count - 1
                Dim subItemname As String = i.ToString & ". " & Form1.VlcControl1.SubTitles.All.ElementAt(i).Name.ToString
                If subItemname.Contains("{645FF040-5081-101B-9F08-00AA002F954E}") Then subItemname = i.ToString & ". " & "Default"

                Dim subItem As New ToolStripMenuItem(subItemname)
                SubtitleStream.DropDownItems.Add(subItem)
                AddHandler subItem.Click, AddressOf Form1.MenuSubItem_Click
            Next

            ' Load Audio to main AudioMenuItem
            Dim AudioStream As New ToolStripMenuItem(Form1.Lang1ToolStripMenuItem.Text)
            ΒίντεοToolStripMenuItem.DropDownItems.Add(AudioStream)
            ' Audio tracks use the same index-from-1 naming but get no disable entry; clicks go to
            ' Form1.MenuSubItem1_Click.
            For i = 1 To Form1.VlcControl1.Audio.Tracks.Count - 1
                Dim subItemname As String = i.ToString & ". " & Form1.VlcControl1.Audio.Tracks.All.ElementAt(i).Name.ToString

                Dim subItem As New ToolStripMenuItem(subItemname)
                AudioStream.DropDownItems.Add(subItem)
                AddHandler subItem.Click, AddressOf Form1.MenuSubItem1_Click
            Next
            Form1.Timer2.Start()
            Timer1.Start()
            ' The volume bar here copies Form1's only while it is still at 0, so a value already
            ' set here is kept.
            If TrackBar2.Value = 0 Then TrackBar2.Value = Form1.TrackBar2.Value
            Text = Form1.Text
            If Application.OpenForms().OfType(Of Explorer1).Any Then
                Explorer1.Text = "Subs Player Explorer"
                Explorer1.LabelTitle.Text = "Subs Player Explorer"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Docks the owned helper windows to this window as it moves, only while GetActiveWindow
    ''' reports this window as active. Explorer1 sits against the right edge with tops aligned, only
    ''' with ExploDock on and neither window maximized; FormList sits directly below with left edges
    ''' aligned. Windows that are shown but not owned are not moved here.
    ''' </summary>
    Private Sub Form4_Move(sender As Object, e As EventArgs) Handles Me.Move
        If GetActiveWindow() = Me.Handle Then

            If Application.OpenForms().OfType(Of Explorer1).Any Then
                If Me.OwnedForms.OfType(Of Explorer1).Any Then
                    If Not Me.WindowState = FormWindowState.Maximized And Explorer1.Tag <> "Maximized" Then
                        If My.Settings.ExploDock = True Then
                            Explorer1.Top = Me.Top
                            Explorer1.Left = Me.Left + Me.Width
                        End If
                    End If
                End If
            End If
            If Application.OpenForms().OfType(Of FormList).Any Then
                If Me.OwnedForms.OfType(Of FormList).Any Then
                    If Not Me.WindowState = FormWindowState.Maximized And Not FormList.WindowState = FormWindowState.Maximized Then
                        FormList.Top = Me.Top + Me.Height
                        FormList.Left = Me.Left
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles Explorer1 from the menu item's check mark and saves the choice as ExpolrerCheck. It
    ''' is made an owned form only when ExploDock is on, which is what lets Form4_Move keep it
    ''' beside this window.
    ''' </summary>
    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        If ToolStripMenuItem8.Checked = False Then
            If My.Settings.ExploDock = True Then Me.AddOwnedForm(Explorer1)
            Explorer1.Show()
            ToolStripMenuItem8.Checked = True
            My.Settings.ExpolrerCheck = True
            My.Settings.Save()
        Else
            Explorer1.Close()
            ToolStripMenuItem8.Checked = False
            My.Settings.ExpolrerCheck = False
            My.Settings.Save()
        End If

    End Sub

    Private Sub ΆνοιγμαΒίντεοToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΆνοιγμαΒίντεοToolStripMenuItem.Click
        ButtonOpen_Click(sender, e)

    End Sub

    Private Sub Button7_MouseEnter(sender As Object, e As EventArgs) Handles Button7.MouseEnter
        Button7.ImageIndex = 1
    End Sub

    Private Sub Button7_MouseLeave(sender As Object, e As EventArgs) Handles Button7.MouseLeave
        Button7.ImageIndex = 0
    End Sub

    ''' <summary>
    ''' While the pointer is over Button1, image 0 becomes 2 and 1 becomes 3, and leaving reverses
    ''' this, so the play or pause state survives hovering.
    ''' </summary>
    Private Sub Button1_MouseEnter(sender As Object, e As EventArgs) Handles Button1.MouseEnter
        If Button1.ImageIndex = 0 Then
            Button1.ImageIndex = 2
        ElseIf Button1.ImageIndex = 1 Then
            Button1.ImageIndex = 3
        End If
    End Sub

    Private Sub Button1_MouseLeave(sender As Object, e As EventArgs) Handles Button1.MouseLeave
        If Button1.ImageIndex = 2 Then
            Button1.ImageIndex = 0
        ElseIf Button1.ImageIndex = 3 Then
            Button1.ImageIndex = 1
        End If
    End Sub

    Private Sub Button3_MouseEnter(sender As Object, e As EventArgs) Handles Button3.MouseEnter
        Button3.ImageIndex = 20

    End Sub

    Private Sub Button3_MouseLeave(sender As Object, e As EventArgs) Handles Button3.MouseLeave
        Button3.ImageIndex = 3

    End Sub

    ''' <summary>
    ''' Button4 keeps its mute or volume state under the pointer through the pairs 5/13, 4/16, 9/17
    ''' and 10/18.
    ''' </summary>
    Private Sub Button4_MouseEnter(sender As Object, e As EventArgs) Handles Button4.MouseEnter
        If Button4.ImageIndex = 5 Then
            Button4.ImageIndex = 13
        ElseIf Button4.ImageIndex = 4 Then
            Button4.ImageIndex = 16
        ElseIf Button4.ImageIndex = 9 Then
            Button4.ImageIndex = 17
        ElseIf Button4.ImageIndex = 10 Then
            Button4.ImageIndex = 18
        End If
    End Sub

    Private Sub Button4_MouseLeave(sender As Object, e As EventArgs) Handles Button4.MouseLeave
        If Button4.ImageIndex = 13 Then
            Button4.ImageIndex = 5
        ElseIf Button4.ImageIndex = 16 Then
            Button4.ImageIndex = 4
        ElseIf Button4.ImageIndex = 17 Then
            Button4.ImageIndex = 9
        ElseIf Button4.ImageIndex = 18 Then
            Button4.ImageIndex = 10
        End If
    End Sub

    ''' <summary>
    ''' Play/pause through Form1's Button1, which toggles Form1's player; this button then shows
    ''' Form1's image (0 play, 1 pause; 2/3 under the pointer). With nothing loaded, the file is
    ''' chosen here, as Button7 does.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The open dialog appears only when both _soundOut and the current media are empty.
        If _soundOut Is Nothing AndAlso Form1.VlcControl1.GetCurrentMedia() Is Nothing Then
            ButtonOpen_Click(sender, e)
            Exit Sub
        End If
        InvokeOnClick(Form1.Button1, e)
        ' Mod 2 folds Form1's hover images onto the plain ones: Form1 showing 3 gives 1 here;
        ' then, if the pointer is on this button, Button1_MouseEnter switches it to its hover
        ' image.
        Button1.ImageIndex = Form1.Button1.ImageIndex Mod 2
        If Button1.ClientRectangle.Contains(Button1.PointToClient(Cursor.Position)) Then Button1_MouseEnter(sender, e)
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Stop through Form1's Button3 (which also sets this window's play image); the seek bar and
    ''' times here follow at once.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        InvokeOnClick(Form1.Button3, e)
        ' Running Timer1_Tick at once updates this window without waiting for the next tick.
        Timer1_Tick(sender, e)
    End Sub

    ''' <summary>
    ''' Mute/unmute through Form1's Button4, whose image holds the mute state; this button then
    ''' shows the same state.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        InvokeOnClick(Form1.Button4, e)
        MirrorVolumeImage()
    End Sub

    ''' <summary>
    ''' Form1's volume images 10 (muted) and 4/5/6 (by volume; 11/7/8/9 under the pointer) are
    ''' 5 and 4/9/10 here, and 13/16/17/18 while the pointer is on Button4.
    ''' </summary>
    Private Sub MirrorVolumeImage()
        ' Worked numbers: Form1 image 7 is at position 5 in the array, 5 Mod 4 = 1, giving 4 here;
        ' image 10 is at position 0, giving 5. An image not in the array gives IndexOf -1, and -1
        ' Mod 4 stays -1 in VB, so Button4 is left unchanged.
        Dim i As Integer = Array.IndexOf({10, 4, 5, 6, 11, 7, 8, 9}, Form1.Button4.ImageIndex) Mod 4
        If i < 0 Then Exit Sub
        Button4.ImageIndex = {5, 4, 9, 10}(i)
        If Button4.ClientRectangle.Contains(Button4.PointToClient(Cursor.Position)) Then Button4_MouseEnter(Button4, EventArgs.Empty)
    End Sub

    Private Sub MenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MenuToolStripMenuItem.Click
        Button13_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Loads dropped files through Form1.Button5_Click_1, one call per accepted file, so with
    ''' several media files the last one processed is the path left in Form1.TextBox4. The extension
    ''' is the text from the last dot, compared in lower case; this media list has no ".opus",
    ''' unlike the open dialog's filter.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(sender As Object, e As DragEventArgs) Handles PictureBox1.DragDrop
        Try
            Form1.TextBox4.Text = ""
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop, True)
            For Each file In files
                Try
                    ' A name with no dot makes InStrRev return 0, which Mid does not accept as a
                    ' start, so the exception reaches the inner Catch, which clears the path and
                    ' stops.
                    Dim dot1 As Integer = InStrRev(file & "", ".")
                    Dim KatalogMovie2 As String = Mid(file & "", dot1)
                    If KatalogMovie2.ToLower = ".mp3" Or KatalogMovie2.ToLower = ".flac" Or KatalogMovie2.ToLower = ".m4a" Or KatalogMovie2.ToLower = ".wav" Or KatalogMovie2.ToLower = ".ogg" Or KatalogMovie2.ToLower = ".wma" Or KatalogMovie2.ToLower = ".mkv" Or KatalogMovie2.ToLower = ".mp4" Or KatalogMovie2.ToLower = ".avi" Or KatalogMovie2.ToLower = ".mpeg" Then
                        Form1.TextBox4.Text = ""
                        Form1.TextBox4.Text = file
                    ElseIf KatalogMovie2.ToLower = ".srt" Or KatalogMovie2.ToLower = ".ssa" Or KatalogMovie2.ToLower = ".ass" Then
                        If Form1.SubMenuItem.Enabled = True Then
                            Form1.Subtitle_Path = file
                            Form1.TextBox4.Text = Form1.TextBox5.Text
                        Else
                            Return
                        End If
                    Else
                        Return
                    End If

                    Form1.Button5_Click_1(sender, e)
                Catch ex As Exception
                    Form1.TextBox4.Text = ""
                    Return
                End Try
            Next
        Catch ex As Exception
            Form1.TextBox4.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect, which is what lets PictureBox1_DragDrop receive them.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(sender As Object, e As DragEventArgs) Handles PictureBox1.DragEnter
        On Error Resume Next
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Toggles FormList from the check mark and saves FormListCheck. Ownership is set before Show,
    ''' and Form4_Move moves the list only while it is owned.
    ''' </summary>
    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        If ListToolStripMenuItem.Checked = False Then
            ' FormList is docked (owned) here only when no MusicPlayer window is open, as in Shown.
            If Not Application.OpenForms().OfType(Of MusicPlayer).Any Then Me.AddOwnedForm(FormList)
            ListToolStripMenuItem.Checked = True
            My.Settings.FormListCheck = True
            My.Settings.Save()
            FormList.Show()


        Else
            FormList.Close()
            ListToolStripMenuItem.Checked = False
            My.Settings.FormListCheck = False
            My.Settings.Save()
        End If


    End Sub

    ''' <summary>
    ''' Steps to the previous list entry. The playing entry is the first ListView1 item with a blue
    ''' ForeColor; i stays 0 when none is blue, so both an unmarked list and a marked first item do
    ''' nothing. Otherwise the path in sub-item 2 of the item above is loaded through
    ''' Form1.Button5_Click, after every item is reset to black and the blue mark moved to it. On
    ''' Error Resume Next carries on past any failing statement.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        On Error Resume Next
        Dim i As Integer = 0
        For ind As Integer = 0 To FormList.ListView1.Items.Count - 1
            If FormList.ListView1.Items(ind).ForeColor = Color.Blue Then
                i = ind
                Exit For
            End If
        Next
        If i > 0 Then
            Form1.TextBox4.Text = FormList.ListView1.Items(i - 1).SubItems(2).Text
            FormList.ListView1.Focus()
            Dim cntItem As Integer = FormList.ListView1.Items.Count - 1
            Dim index As Integer
            For index = 0 To cntItem
                FormList.ListView1.Items(index).ForeColor = Color.Black
            Next index
            FormList.ListView1.Items(i - 1).Selected = True
            FormList.ListView1.Items(i - 1).EnsureVisible()
            FormList.ListView1.Items(i - 1).ForeColor = Color.Blue
            Change_Song = True
            Form1.Button5_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Steps to the next entry the same way. Because i defaults to 0, an unmarked list of three
    ''' items loads item 1, not item 0; an empty list fails the test (0 &lt; -1), and a marked last
    ''' item also does nothing.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        On Error Resume Next
        Dim i As Integer = 0
        For ind As Integer = 0 To FormList.ListView1.Items.Count - 1
            If FormList.ListView1.Items(ind).ForeColor = Color.Blue Then
                i = ind
                Exit For
            End If
        Next
        If i < FormList.ListView1.Items.Count - 1 Then
            Form1.TextBox4.Text = FormList.ListView1.Items(i + 1).SubItems(2).Text
            FormList.ListView1.Focus()
            Dim cntItem As Integer = FormList.ListView1.Items.Count - 1
            Dim index As Integer
            For index = 0 To cntItem
                FormList.ListView1.Items(index).ForeColor = Color.Black
            Next index
            FormList.ListView1.Items(i + 1).Selected = True
            FormList.ListView1.Items(i + 1).EnsureVisible()
            FormList.ListView1.Items(i + 1).ForeColor = Color.Blue
            Change_Song = True
            Form1.Button5_Click(sender, e)
        End If
    End Sub

    Private Sub Button8_MouseEnter(sender As Object, e As EventArgs) Handles Button8.MouseEnter
        Button8.ImageIndex = 14
    End Sub

    Private Sub Button8_MouseLeave(sender As Object, e As EventArgs) Handles Button8.MouseLeave
        Button8.ImageIndex = 6
    End Sub

    Private Sub Button9_MouseEnter(sender As Object, e As EventArgs) Handles Button9.MouseEnter
        Button9.ImageIndex = 15
    End Sub

    Private Sub Button9_MouseLeave(sender As Object, e As EventArgs) Handles Button9.MouseLeave
        Button9.ImageIndex = 7
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ListToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub Button10_MouseEnter(sender As Object, e As EventArgs) Handles Button10.MouseEnter
        Button10.ImageIndex = 12
    End Sub

    Private Sub Button10_MouseLeave(sender As Object, e As EventArgs) Handles Button10.MouseLeave
        Button10.ImageIndex = 8
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ToolStripMenuItem8_Click(sender, e)
    End Sub

    Private Sub Button11_MouseEnter(sender As Object, e As EventArgs) Handles Button11.MouseEnter
        Button11.ImageIndex = 19
    End Sub

    Private Sub Button11_MouseLeave(sender As Object, e As EventArgs) Handles Button11.MouseLeave
        Button11.ImageIndex = 11
    End Sub

    ''' <summary>
    ''' Clicking the picture toggles playback directly on Form1's player, but only once its Time is
    ''' above 100. Both play buttons get the same image (0 play, 1 pause), Form1.Timer2 is stopped
    ''' while paused and restarted on play, and VlcText shows "Pause" or "Play".
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        On Error Resume Next
        If Form1.VlcControl1.Time > 100 Then
            If Form1.VlcControl1.IsPlaying = True Then
                Form1.VlcControl1.Pause()
                Form1.Button1.ImageIndex = 0
                Button1.ImageIndex = 0
                VlcText.Label1.Text = "Pause"
                Form1.Timer2.Stop()
            Else
                Form1.VlcControl1.Play()
                VlcText.Label1.Text = "Play"
                Form1.Button1.ImageIndex = 1
                Button1.ImageIndex = 1
                Form1.Timer2.Start()

            End If
            ' The font is replaced only when its size is not 18, so repeated clicks do not keep
            ' creating fonts. VlcText is then shown 210 pixels in from Form1's right edge and 80
            ' below its top, and Form1.Timer5 is started.
            If VlcText.Label1.Font.Size <> 18 Then
                VlcText.Label1.Font = New Drawing.Font("Verdana", 18.0!, FontStyle.Bold)
            End If
            VlcText.Show()
            VlcText.Left = Form1.Left + Form1.Width - 210
            VlcText.Top = Form1.Top + 80
            Form1.Timer5.Start()
        End If
    End Sub
End Class
