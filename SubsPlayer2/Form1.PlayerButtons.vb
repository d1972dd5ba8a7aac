' Event handlers of the main player form for its transport buttons, mouse actions over the video,
' menu toggles and the VLC start-up options. There are two playback paths: when the CSCore output
' _soundOut exists it is driven directly, and otherwise VlcControl1 is, so most handlers test
' _soundOut first to pick a path. Button1's ImageIndex holds the visible play state (0 paused or
' stopped, 1 playing, 2 and 3 their hover images), and Timer2 is started or stopped along with it.
' In full screen, MouseMove and Timer4 use the last pointer position Zx/Zy to show and hide
' ControlBar and the pointer. Next and previous work through FormList.ListView1, where the item
' coloured blue is the current track.
Imports System.ComponentModel
Imports CSCore
Imports CSCore.SoundOut
Imports Vlc.DotNet.Forms
Imports System.IO
Imports TagLib
Imports System.Text
Imports System.Media
Imports SMixer
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits Form


    ''' <summary>
    ''' The same handler serves the video surface and both subtitle labels, so a double click
    ''' anywhere over the picture toggles play/pause and then full screen.
    ''' </summary>
    Private Sub VlcControl1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles VlcControl1.MouseDoubleClick, Text71.MouseDoubleClick, Text7.MouseDoubleClick
        On Error Resume Next
        ' Checking OpenForms first means the default VlcText instance is closed only when it is
        ' open, and is not created just to be closed.
        If Application.OpenForms.OfType(Of VlcText)().Any() Then
            VlcText.Close()
        End If
        If _soundOut IsNot Nothing Then
            ' With the CSCore path, only the Playing and Paused states toggle. Any other state
            ' leaves playback alone, but full screen is still toggled below.
            If _soundOut.PlaybackState = PlaybackState.Playing Then
                _soundOut.Pause()
                Button1.ImageIndex = 0
                Timer2.Stop()
            ElseIf _soundOut.PlaybackState = PlaybackState.Paused Then
                _soundOut.Resume()
                Button1.ImageIndex = 1
                Timer2.Start()
            End If
            FullScToolStripMenuItem_Click(sender, e)
        Else
            ' This skips the pause toggle while VLC has barely started. Full screen is still
            ' toggled at the end of this branch whatever the time is.
            If VlcControl1.Time > 100 Then
                If VlcControl1.IsPlaying = True Then
                    VlcControl1.Pause()
                    ' The message loop is pumped for about 10 ms so VLC can update its state.
                    ' IsPlaying is then read again, because the image must follow the real state
                    ' and not the requested one.
                    Dim Stop_Time__1 As DateTime = DateTime.Now.AddSeconds(0.01)
                    Do While DateTime.Now <= Stop_Time__1
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    If VlcControl1.IsPlaying = True Then
                        Button1.ImageIndex = 1
                    Else
                        Button1.ImageIndex = 0
                        Timer2.Stop()
                    End If
                Else
                    VlcControl1.Play()
                    Button1.ImageIndex = 1
                    Timer2.Start()
                End If
            End If
            FullScToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Private Sub VlcControl1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles VlcControl1.MouseMove, Text71.MouseMove, Text7.MouseMove
        If FullScreenSt = True Then
            ' The control bar appears only when it is not pinned (PanelBarToolStripMenuItem
            ' unchecked) and the pointer, now or at its last position, is within 10 px above
            ' Panel1's top.
            If (PanelBarToolStripMenuItem.Checked = False) And (e.Location.Y >= Panel1.Location.Y - 10 Or Zy >= Panel1.Location.Y - 10) Then
                ' This puts the bar along the bottom of the window, with the border difference
                ' added and 5 px kept free. For example, Top 0, Height 1080 and ClientSize.Height
                ' 1080 give 1080 - ControlBar.Height - 5.
                ControlBar.Top = Me.Top + Me.Height + (Me.Height - Me.ClientSize.Height) - ControlBar.Height - 5
                ControlBar.Left = Me.Left
                ControlBar.Width = VlcControl1.Width
                ControlBar.Show()
                Timer3.Dispose()
                Timer4.Stop()
                ShowCursor()
            Else
                ' Both coordinates must differ from the last position, so a move purely along one
                ' axis does not show the cursor or restart the hide timer.
                If (e.Location.X <> Zx) And (e.Location.Y <> Zy) Then
                    Timer3.Dispose()
                    ShowCursor()
                    Timer4.Start()
                End If
            End If
        End If
        ' Zx/Zy keep this position for the next move and for Timer4_Tick's bottom-edge test.
        Zx = e.Location.X
        Zy = e.Location.Y
    End Sub
    Private Sub VlcControl1_VlcLibDirectoryNeeded(ByVal sender As Object, ByVal e As VlcLibDirectoryNeededEventArgs) Handles VlcControl1.VlcLibDirectoryNeeded
        Try
            Dim TpaxosR As String
            ' A setting of "0" means no output device is stored yet. In that case the id is read
            ' once from output.tri under the folder given by Dir_Path, and then saved.
            If My.Settings.Hxos = "0" Then
                If IO.File.Exists(Environment.GetFolderPath(Dir_Path) + "\SubsPlayer\output.tri") Then
                    TpaxosR = IO.File.ReadAllText(Environment.GetFolderPath(Dir_Path) + "\SubsPlayer\output.tri", Encoding.UTF8)
                    My.Settings.Hxos = TpaxosR
                    My.Settings.Save()
                    Dim Stop_Time__1 As DateTime = DateTime.Now.AddSeconds(0.1)
                    Do While DateTime.Now <= Stop_Time__1
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                End If
            End If

            ' IntPtr.Size is 4 only in a 32-bit process, so the libvlc folder next to the program
            ' matches the process bitness.
            Dim Spix As String = New DirectoryInfo(Path.Combine(Application.StartupPath, If(IntPtr.Size = 4, "win-x86", "win-x64"))).ToString()

            e.VlcLibDirectory = New DirectoryInfo(Spix)

            Dim vIdOutput As String = ""

            ' The stored device id is used only if some render endpoint's Id ends with it.
            ' Otherwise vIdOutput stays empty and the default device is looked up below.
            For Each Pix In AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
                If Pix.Id.EndsWith(My.Settings.Hxos) Then
                    vIdOutput = My.Settings.Hxos
                    Exit For
                End If
            Next
            If My.Settings.AudioSetOut = "Default" Then vIdOutput = ""
            If vIdOutput = "" Then
                ' The default console render device is matched to the endpoint list by friendly
                ' name. Its id is then cut from the last "{" on, braces included, so an Id ending
                ' in ".{x}" gives "{x}".
                Dim wasapiEndpoint = CSCore.CoreAudioAPI.MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                For Each Pix In AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
                    If Pix.FriendlyName = wasapiEndpoint.FriendlyName Then
                        ' If the Id has no "{", InStrRev gives 0 and Mid then throws, which lands
                        ' in the Catch below.
                        Dim Posix As Integer = InStrRev(Pix.Id, "{", -1, CompareMethod.Binary)
                        vIdOutput = Mid(Pix.Id, Posix)
                        Exit For
                    End If
                Next
            End If
            ' Passthrough is "2" when the HD codec setting is on and "1" when it is off.
            Dim Tpaxos = "2"
            If My.Settings.HDCodec = False Then Tpaxos = "1"

            ' The stored gain is in tenths, and invariant culture keeps a dot as the separator
            ' whatever the locale, so 15 gives "1.5" for --gain.
            Dim Gn As String = (My.Settings.GainIxos / 10).ToString(System.Globalization.CultureInfo.InvariantCulture)

            ' When WASAPI is available, audio goes through mmdevice with the WASAPI backend,
            ' addressed both by the mmdevice id and by the DirectX device id. Otherwise only
            ' DirectSound with vIdOutput is used.
            If CSCore.SoundOut.WasapiOut.IsSupportedOnCurrentPlatform Then
                VlcControl1.VlcMediaplayerOptions = {"--vout=direct3d11", "--avcodec-hw=d3d11va", "--avcodec-threads=0", "--file-caching=1000", "--network-caching=2000", "--subsdec-encoding=UTF-8", "--no-osd", "--freetype-font=" & My.Settings.SubFont & "", "--freetype-outline-thickness=" & My.Settings.SubPaxos & "", "--sub-text-scale=" & My.Settings.SubText & "", "--sub-margin=" & My.Settings.SubMarg & "", "--no-sub-autodetect-file", "--sub-language=" & My.Settings.LangVlc & "", "--aout=mmdevice", "--mmdevice-backend=wasapi", "--mmdevice-passthrough=" & Tpaxos & "", "--mmdevice-audio-device={0.0.0.00000000}." & vIdOutput & "", "--directx-audio-device=" & vIdOutput & "", "--clock-jitter=0", "--gain=" & Gn & "", "--audio-language=eng,br,ger,fr"}
            Else
                VlcControl1.VlcMediaplayerOptions = {"--vout=direct3d11", "--avcodec-hw=d3d11va", "--avcodec-threads=0", "--file-caching=1000", "--network-caching=2000", "--subsdec-encoding=UTF-8", "--no-osd", "--freetype-font=" & My.Settings.SubFont & "", "--freetype-outline-thickness=" & My.Settings.SubPaxos & "", "--sub-text-scale=" & My.Settings.SubText & "", "--sub-margin=" & My.Settings.SubMarg & "", "--no-sub-autodetect-file", "--sub-language=" & My.Settings.LangVlc & "", "--aout=directsound", "--directx-audio-device=" & vIdOutput & "", "--gain=" & Gn & "", "--audio-language=eng,br,ger,fr"}
            End If
        Catch
            ' Any failure while building the options, including the device lookup, shows a message
            ' and ends the application, because the player cannot start without these options.
            MsgBox("Error 4", , "Subs Player")
            Application.Exit()
        End Try
    End Sub

    Private Sub Exo1ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles exo1ToolStripMenuItem.Click
        MenuToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub Timer4_Tick(sender As System.Object, e As System.EventArgs) Handles Timer4.Tick
        If FullScreenSt = True Then
            ' When the pointer and its last position are both above the bottom zone, the bar is
            ' hidden. When either is in the zone, the bar is shown. A pinned bar (menu item
            ' checked) is never touched here.
            If (PanelBarToolStripMenuItem.Checked = False) And (Cursor.Position.Y < Panel1.Location.Y - 10 Or Zy < Panel1.Location.Y - 10) Then
                ControlBar.Hide()
                If _soundOut IsNot Nothing Then
                    ' Volume is re-applied from TrackBar2 on each hide. CSCore takes 0 to 1, so
                    ' for example a track value of 100 becomes 0.8, while VLC takes the track
                    ' value as it is.
                    _soundOut.Volume = TrackBar2.Value / 125
                Else
                    VlcControl1.Audio.Volume = TrackBar2.Value
                End If
            ElseIf (PanelBarToolStripMenuItem.Checked = False) And (Cursor.Position.Y >= Panel1.Location.Y - 10 Or Zy >= Panel1.Location.Y - 10) Then
                ControlBar.Show()
            End If
            Timer3.Start()
            ' Once the pointer is hidden, this timer stops itself until MouseMove starts it again.
            If Is_CursorVisible_1 = False Then
                Timer4.Stop()
                Timer4.Dispose()
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The pointer is made visible so the menu can be used in full screen after the cursor has
        ' been hidden.
        Subs_Player_2.ShowCursor()
    End Sub

    Private Sub VlcControl1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles VlcControl1.DragEnter, Text7.DragEnter, Text71.DragEnter, Label5.DragEnter
        On Error Resume Next
        ' Only file drops get the Copy effect. Any other data keeps the default effect, so it
        ' cannot be dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub EmfaToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles EmfaToolStripMenuItem.Click
        On Error Resume Next
        If FullScreenSt = True Then
            ' The video height is compared with the height it has when the panels are shown, to
            ' tell which layout is active. When they match, the panels are hidden and the video
            ' fills the whole form. Otherwise the framed layout, with 1 px side margins, is
            ' restored.
            If VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height Then
                Panel1.Hide()
                PanelTitleBar.Hide()
                VlcControl1.Top = 0
                VlcControl1.Height = Me.Height
                VlcControl1.Left = 0
                VlcControl1.Width = Me.Width
                EmfaToolStripMenuItem.Checked = False
                Timer3.Start()
            Else
                VlcControl1.Top = MenuStrip1.Height + PanelTitleBar.Height
                VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height
                VlcControl1.Left = 1
                VlcControl1.Width = Me.Width - 2
                Panel1.Show()
                PanelTitleBar.Show()
                PanelTitleBar.BackColor = SystemColors.GradientInactiveCaption
                EmfaToolStripMenuItem.Checked = True
                Timer3.Start()
            End If
        End If
    End Sub

    Private Sub Button1_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button1.MouseEnter
        ' Hover images are the resting ones plus 2, so 0 becomes 2 and 1 becomes 3. MouseLeave
        ' maps them back, and other indices are left unchanged.
        If Button1.ImageIndex = 0 Then
            Button1.ImageIndex = 2
        Else
            If Button1.ImageIndex = 1 Then
                Button1.ImageIndex = 3
            End If
        End If
    End Sub

    Private Sub Button1_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button1.MouseLeave
        If Button1.ImageIndex = 2 Then
            Button1.ImageIndex = 0
        Else
            If Button1.ImageIndex = 3 Then
                Button1.ImageIndex = 1
            End If
        End If
    End Sub

    Private Sub Button5_MouseEnter(sender As Object, e As System.EventArgs) Handles Button5.MouseEnter
        Button5.ImageIndex = 1
    End Sub

    Private Sub Button5_MouseLeave(sender As Object, e As System.EventArgs) Handles Button5.MouseLeave
        Button5.ImageIndex = 0
    End Sub

    Private Sub Button3_MouseEnter(sender As Object, e As System.EventArgs) Handles Button3.MouseEnter
        Button3.ImageIndex = 9
    End Sub

    Private Sub Button3_MouseLeave(sender As Object, e As System.EventArgs) Handles Button3.MouseLeave
        Button3.ImageIndex = 8
    End Sub

    Private Sub Button4_MouseEnter(sender As Object, e As System.EventArgs) Handles Button4.MouseEnter
        ' The mute image 10 has its hover image at 11, and the level images 4, 5 and 6 have theirs
        ' at 7, 8 and 9. MouseLeave reverses exactly this mapping.
        If Button4.ImageIndex = 10 Then
            Button4.ImageIndex = 11
        ElseIf Button4.ImageIndex = 4 Then
            Button4.ImageIndex = 7
        ElseIf Button4.ImageIndex = 5 Then
            Button4.ImageIndex = 8
        ElseIf Button4.ImageIndex = 6 Then
            Button4.ImageIndex = 9
        End If
    End Sub

    Private Sub Button4_MouseLeave(sender As Object, e As System.EventArgs) Handles Button4.MouseLeave
        If Button4.ImageIndex = 11 Then
            Button4.ImageIndex = 10
        ElseIf Button4.ImageIndex = 7 Then
            Button4.ImageIndex = 4
        ElseIf Button4.ImageIndex = 8 Then
            Button4.ImageIndex = 5
        ElseIf Button4.ImageIndex = 9 Then
            Button4.ImageIndex = 6
        End If
    End Sub

    ''' <summary>
    ''' Play/pause, as a click on the picture toggles it. With nothing loaded, the last file
    ''' (TextBox5) is opened again, or the file dialog when there is none.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Something is loaded when either the CSCore output exists or VLC holds a media. The click
        ' is then handed to VlcControl1_MouseClick with Nothing as event args, so that handler
        ' must accept a missing e.
        If _soundOut IsNot Nothing OrElse VlcControl1.GetCurrentMedia() IsNot Nothing Then
            VlcControl1_MouseClick(sender, Nothing)
        Else
            ' TextBox4 receives the last file before Button5_Click_1 runs, which opens from
            ' TextBox4.
            TextBox4.Text = TextBox5.Text
            Button5_Click_1(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Stop: the sequence Timer2_Tick runs when nothing follows the last track. TextBox5 keeps
    ''' the file, so Button1 plays it again from the start.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' VLC is stopped and reset first, then any running task is cancelled through Tok1, and
        ' only then is the stream it may read from disposed.
        VlcControl1.Stop()
        VlcControl1.ResetMedia()
        If Tok1 IsNot Nothing Then Tok1.Cancel() : Tok1 = Nothing
        If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
        If _soundOut IsNot Nothing Then
            _soundOut.Stop() : _soundOut.Dispose() : _soundOut = Nothing
            ' The equalizer is released only along with _soundOut, since it belongs to the CSCore
            ' chain.
            If _equalizer IsNot Nothing Then _equalizer.Dispose() : _equalizer = Nothing
        End If
        SubMenuItem.Enabled = False
        Timer2.Stop()
        TrackBar1.Value = 0
        Label3.Text = ""
        Label7.Text = ""
        Button1.ImageIndex = 0
        ' The other play buttons are reset only on forms that are open, so no default instance is
        ' created just to change an image.
        If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
        If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
    End Sub

    ''' <summary>
    ''' Mute/unmute. Image 10 (11 under the pointer) means muted. Unmuting gives back TrackBar2's
    ''' volume and level image, as a move of TrackBar2 does.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        If Button4.ImageIndex = 10 Or Button4.ImageIndex = 11 Then
            VlcControl1.Audio.IsMute = False
            TrackBar2_Scroll(sender, e)
        Else
            VlcControl1.Audio.IsMute = True
            ' Muting VLC does not reach the CSCore output, so its volume is set to 0 separately.
            If _soundOut IsNot Nothing Then _soundOut.Volume = 0
            Button4.ImageIndex = 10
        End If
        ' The pointer is still on the button, so the new image takes its hover version.
        If Button4.ClientRectangle.Contains(Button4.PointToClient(Cursor.Position)) Then Button4_MouseEnter(sender, e)
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ListToolStripMenuItem.Click
        If ListToolStripMenuItem.Checked = False Then
            ' The playlist becomes an owned form of this window. Its shown or hidden state is
            ' saved in FormListCheck after each toggle.
            Me.AddOwnedForm(FormList)
            FormList.Show()
            ListToolStripMenuItem.Checked = True
            My.Settings.FormListCheck = True
            My.Settings.Save()
        Else
            FormList.Close()
            ListToolStripMenuItem.Checked = False
            My.Settings.FormListCheck = False
            My.Settings.Save()
        End If
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        Dim Posix As Integer = 0
        ' The current track is the first item painted blue. Posix stays 0 when none is blue. On
        ' Error Resume Next hides any failure from FormList.
        For i As Integer = 0 To FormList.ListView1.Items.Count - 1
            If FormList.ListView1.Items(i).ForeColor = Color.Blue Then
                Posix = i
                Exit For
            End If
        Next
        ' A following item must exist. With 5 items and blue at index 2, item 3 becomes current
        ' and plays; with blue at index 4, nothing happens. An empty list gives Count - 1 = -1, so
        ' nothing happens either.
        If Posix < FormList.ListView1.Items.Count - 1 Then
            FormList.ListView1.Focus()
            For i As Integer = 0 To FormList.ListView1.Items.Count - 1
                ' Every item is painted black first, so only the new item ends up blue and the
                ' next search finds it.
                FormList.ListView1.Items(i).ForeColor = Color.Black
            Next
            FormList.ListView1.Items(Posix + 1).Selected = True
            FormList.ListView1.Items(Posix + 1).Focused = True
            FormList.ListView1.Items(Posix + 1).ForeColor = Color.Blue
            FormList.ListView1.Items(Posix + 1).Selected = True
            FormList.ListView1.Items(Posix + 1).EnsureVisible()
            ' Playback starts by calling the playlist's double-click handler, after the new item
            ' has been selected and marked.
            FormList.ListView1_DoubleClick(sender, e)
        End If
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim Posix As Integer = 0
        For i As Integer = 0 To FormList.ListView1.Items.Count - 1
            If FormList.ListView1.Items(i).ForeColor = Color.Blue Then
                Posix = i
                Exit For
            End If
        Next
        ' A previous item must exist. With blue at index 0, or no blue item at all, nothing
        ' happens. With blue at index 3, item 2 plays.
        If Posix > 0 Then
            FormList.ListView1.Focus()
            For i As Integer = 0 To FormList.ListView1.Items.Count - 1
                FormList.ListView1.Items(i).ForeColor = Color.Black
            Next
            FormList.ListView1.Items(Posix - 1).Selected = True
            FormList.ListView1.Items(Posix - 1).Focused = True
            FormList.ListView1.Items(Posix - 1).ForeColor = Color.Blue
            FormList.ListView1.Items(Posix - 1).Selected = True
            FormList.ListView1.Items(Posix - 1).EnsureVisible()
            FormList.ListView1_DoubleClick(sender, e)
        End If
    End Sub

    Private Sub Button6_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button6.MouseEnter
        Button6.ImageIndex = 5
    End Sub

    Private Sub Button6_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button6.MouseLeave
        Button6.ImageIndex = 4
    End Sub

    Private Sub Button7_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button7.MouseEnter
        Button7.ImageIndex = 7
    End Sub

    Private Sub Button7_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button7.MouseLeave
        Button7.ImageIndex = 6
    End Sub

    Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        ' The playlist button does the same as the menu item, so the check mark and the saved
        ' setting stay in step.
        ListToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub Button8_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button8.MouseEnter
        Button8.ImageIndex = 3
    End Sub

    Private Sub Button8_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button8.MouseLeave
        Button8.ImageIndex = 2
    End Sub

    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        ToolStripMenuItem8_Click(sender, e)
    End Sub

    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        ToolStripMenuItem4_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        If ToolStripMenuItem8.Checked = False Then
            ' Explorer1 is made an owned form only when ExploDock is set. Its shown state is saved
            ' in ExpolrerCheck.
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

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        If ToolStripMenuItem4.Checked = False Then
            ' Dialog1 is always owned. Its shown state is kept only in the check mark and is not
            ' saved.
            Me.AddOwnedForm(Dialog1)
            Dialog1.Show()
            ToolStripMenuItem4.Checked = True
        Else
            Dialog1.Close()
            ToolStripMenuItem4.Checked = False
        End If
    End Sub

    Private Sub Button9_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button9.MouseEnter
        Button9.ImageIndex = 13
    End Sub

    Private Sub Button9_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button9.MouseLeave
        Button9.ImageIndex = 12
    End Sub

    Private Sub Button10_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Button10.MouseEnter
        Button10.ImageIndex = 11
    End Sub

    Private Sub Button10_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Button10.MouseLeave
        Button10.ImageIndex = 10
    End Sub

    Private Sub StreamToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles StreamToolStripMenuItem.Click
        ' Turning streaming on also selects the first method as the default. Turning it off clears
        ' all seven method items.
        If StreamToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth1ToolStripMenuItem.Checked = True
        Else
            StreamToolStripMenuItem.Checked = False
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth3ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub GetipToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GetipToolStripMenuItem.Click
        ' GetIPv4Address fills mem, and mem is then shown as the address on port 8080.
        GetIPv4Address()
        MsgBox(MgItem9 + vbCrLf + "http://" + mem + ":8080/SubsPlayer", , "Subs Player")
    End Sub

    Private Sub Meth1ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Meth1ToolStripMenuItem.Click
        ' Each method item works like a radio button: clicking an unchecked one checks it and
        ' streaming, and clears the others. Clicking the item that is already checked changes
        ' nothing.
        If Meth1ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth1ToolStripMenuItem.Checked = True
            Meth2ToolStripMenuItem.Checked = False
            Meth3ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Meth2ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Meth2ToolStripMenuItem.Click
        If Meth2ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth2ToolStripMenuItem.Checked = True
            Meth1ToolStripMenuItem.Checked = False
            Meth3ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Meth3ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Meth3ToolStripMenuItem.Click
        If Meth3ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth3ToolStripMenuItem.Checked = True
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Every running process with one of these three names is killed when the form closes.
        Dim ProcessName() = {"SubsPlayer", "SubsPlayer2x64", "SubsPlayer2x86"}
        For Each item In ProcessName
            Dim AppProcess() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName(item)
            For Each p As System.Diagnostics.Process In AppProcess
                p.Kill()
            Next
        Next
    End Sub

    Private Sub OnTopToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles OnTopToolStripMenuItem.Click
        If OnTopToolStripMenuItem.Checked = False Then
            Me.TopMost = True
            OnTopToolStripMenuItem.Checked = True
        Else
            Me.TopMost = False
            OnTopToolStripMenuItem.Checked = False
        End If
    End Sub

    Sub Button5_Click_1(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim neyde As Integer
        Dim NeydeMime As String
        ' The position is saved only while VLC is playing. After that, the switch to the next item
        ' always happens.
        If VlcControl1.IsPlaying Then
            Dim Get_CurrentMedia As String = VlcControl1.GetCurrentMedia.Mrl
            If Get_CurrentMedia.Contains("http") Then
                NeydeMime = Get_CurrentMedia
                ' The extension is taken from the last "." onward. A URL without a dot is compared
                ' as a whole.
                If Get_CurrentMedia.Contains(".") Then
                    neyde = InStrRev(Get_CurrentMedia, ".", -1, CompareMethod.Binary)
                    NeydeMime = Mid(Get_CurrentMedia, neyde)
                End If
                ' Stream formats (.m3u8, .ts, .2ts, .mpd, or any URL containing .m3u8) get no
                ' saved position.
                If NeydeMime.ToLower <> ".m3u8" And NeydeMime.ToLower <> ".ts" And NeydeMime.ToLower <> ".2ts" And NeydeMime.ToLower <> ".mpd" And Get_CurrentMedia.Contains(".m3u8") = False Then
                    ' The URL is shortened with placeholder tokens before it is stored and looked
                    ' up, so the key is the same each time.
                    Get_CurrentMedia = Get_CurrentMedia.Replace("nftstorage", "ThisSite1").Replace("ipfs", "ThisSite").Replace("link", "ThisSite2").Replace("https://dl.dropboxusercontent.com/scl/fi", "ThisSite3").Replace("?raw=1&rlkey=","ThisSite4").Replace("https://dl.dropbox.com/","ThisSite5").Replace("&st=","ThisSite6")
                    ' PlPosExpl and PlayPos hold "key^time" entries, each ended by a no-break
                    ' space (ChrW(160)), with at most ten kept.
                    If My.Settings.PlPosExpl.Contains(ChrW(160)) Then
                        Dim words As String() = My.Settings.PlPosExpl.Split(New Char() {ChrW(160)})
                        Dim II As Integer = 0
                        Dim V_txtBox1 As String = ""
                        For Each word As String In words
                            ' Every entry whose text contains the key is blanked, so an entry that
                            ' only contains it as a substring is dropped too.
                            If word.Contains(Get_CurrentMedia) Then
                                word = ""
                            End If
                            V_txtBox1 = V_txtBox1 & word & ChrW(160)
                            II = II + 1
                            ' Splitting on the final separator leaves an empty last piece, which
                            ' is skipped here. For example, "a^5 b^7 " splits into three pieces
                            ' and only the first two are rebuilt.
                            If II = words.Length - 1 Then Exit For
                        Next
                        ' Blanked entries leave doubled separators, which are collapsed, and a
                        ' leading separator is trimmed.
                        V_txtBox1 = V_txtBox1.Replace(ChrW(160) & ChrW(160), ChrW(160)).TrimStart(ChrW(160))
                        My.Settings.PlPosExpl = V_txtBox1
                        If My.Settings.PlPosExpl.Split(New Char() {ChrW(160)}, StringSplitOptions.RemoveEmptyEntries).Length < 10 Then
                            My.Settings.PlPosExpl &= Get_CurrentMedia & "^" & VlcControl1.Time.ToString & ChrW(160)
                        Else
                            Dim Pis As Integer = InStr(My.Settings.PlPosExpl, ChrW(160), CompareMethod.Binary)
                            ' At ten entries Pis points at the first separator, so Mid drops the
                            ' oldest entry before the new one is appended.
                            My.Settings.PlPosExpl = Mid(My.Settings.PlPosExpl, Pis + 1)
                            My.Settings.PlPosExpl &= Get_CurrentMedia & "^" & VlcControl1.Time.ToString & ChrW(160)
                        End If
                    Else
                        My.Settings.PlPosExpl &= Get_CurrentMedia & "^" & VlcControl1.Time.ToString & ChrW(160)
                    End If
                End If
            Else
                ' Local files use TextBox5.Text as the key in PlayPos. For example, "a^500 b^900 "
                ' with file "a" at time 1200 becomes "b^900 a^1200 ".
                If My.Settings.PlayPos.Contains(ChrW(160)) Then
                    Dim words As String() = My.Settings.PlayPos.Split(New Char() {ChrW(160)})
                    Dim II As Integer = 0
                    Dim V_txtBox1 As String = ""
                    For Each word As String In words
                        If word.Contains(TextBox5.Text) Then
                            word = ""
                        End If
                        V_txtBox1 = V_txtBox1 & word & ChrW(160)
                        II = II + 1
                        If II = words.Length - 1 Then Exit For
                    Next
                    V_txtBox1 = V_txtBox1.Replace(ChrW(160) & ChrW(160), ChrW(160)).TrimStart(ChrW(160))
                    My.Settings.PlayPos = V_txtBox1
                    If My.Settings.PlayPos.Split(New Char() {ChrW(160)}, StringSplitOptions.RemoveEmptyEntries).Length < 10 Then
                        My.Settings.PlayPos &= TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                    Else
                        Dim Pis As Integer = InStr(My.Settings.PlayPos, ChrW(160), CompareMethod.Binary)
                        My.Settings.PlayPos = Mid(My.Settings.PlayPos, Pis + 1)
                        My.Settings.PlayPos &= TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                    End If
                Else
                    My.Settings.PlayPos &= TextBox5.Text & "^" & VlcControl1.Time.ToString & ChrW(160)
                End If
            End If
            My.Settings.Save()
        End If
        ' Change_Song is set before Button5_Click, so that handler knows a song change is under
        ' way.
        Change_Song = True
        Button5_Click(sender, e)
        List_Form_Full()
    End Sub

    Private Sub Timer5_Tick(sender As System.Object, e As System.EventArgs) Handles Timer5.Tick
        ' This is a one-shot timer: it closes the subtitle overlay if it is open, then stops and
        ' disposes itself.
        If System.Windows.Forms.Application.OpenForms().OfType(Of VlcText)().Any Then
            VlcText.Close()
        End If
        Timer5.Stop()
        Timer5.Dispose()
    End Sub

    ''' <summary>
    ''' Started when a video has begun to play. Once that play is over (ended or stopped), the
    ''' USB-export message (Label1, shown for an export) is taken away and the timer stops.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' The state is compared by its name. Error and NothingSpecial also count as the end of
        ' play.
        Select Case VlcControl1.State.ToString
            Case "Ended", "Stopped", "Error", "NothingSpecial"
                Label1.Visible = False
                Timer1.Stop()
        End Select
    End Sub

    Private Sub PanelBarToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PanelBarToolStripMenuItem.Click
        ' The two menu items are two views of one pinned-bar setting. Clicking either one flips
        ' both, so they never disagree.
        If PanelBarToolStripMenuItem.Checked = False Then
            PanelBarToolStripMenuItem.Checked = True
            PanBarToolStripMenuItem.Checked = True
        Else
            PanelBarToolStripMenuItem.Checked = False
            PanBarToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub PanBarToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PanBarToolStripMenuItem.Click
        If PanBarToolStripMenuItem.Checked = False Then
            PanelBarToolStripMenuItem.Checked = True
            PanBarToolStripMenuItem.Checked = True
        Else
            PanelBarToolStripMenuItem.Checked = False
            PanBarToolStripMenuItem.Checked = False
        End If
    End Sub

End Class
