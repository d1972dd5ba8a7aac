' Drives the main window's video area. It covers the volume slider, layout of the video surface
' and its companion windows when the form resizes, crop and aspect-ratio menu choices, fullscreen
' toggling with cursor hiding, and drag-drop and click-to-pause on the video. Audio goes through
' the CSCore output whenever _soundOut is not Nothing; otherwise VLC is driven directly, and every
' handler here branches on that. The window mode is kept as the strings "Maximized" or "Normal" in
' Tag, alongside the FullScreenSt flag. The checked aspect item is read again whenever the video
' size changes, so layout must be set before the ratio.
Imports Windows.Foundation
Imports Vlc.DotNet.Core.Interops
Imports Vlc.DotNet.Forms
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports CSCore.Streams.Effects
Imports System.Runtime.InteropServices
Imports CSCore.Codecs.MP3
Imports CSCore.Tags
Imports SMixer
Imports System.Management
Imports TagLib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Applies the same volume as the Scroll handler, so keyboard changes take effect too. The
    ''' Scroll handler treats 125 as the top, so dividing by 125 gives CSCore a 0 to 1 scale (100
    ''' becomes 0.8), while VLC gets the raw integer.
    ''' </summary>
    Private Sub TrackBar2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TrackBar2.KeyUp
        If _soundOut IsNot Nothing Then
            _soundOut.Volume = TrackBar2.Value / 125
        Else
            VlcControl1.Audio.Volume = Convert.ToInt32(TrackBar2.Value)
        End If

    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll

        ' The tooltip shows the raw slider value, not the scaled one.
        ToolTip1.SetToolTip(TrackBar2, CStr(TrackBar2.Value))
        If _soundOut IsNot Nothing Then
            _soundOut.Volume = TrackBar2.Value / 125
        Else
            VlcControl1.Audio.Volume = Convert.ToInt32(TrackBar2.Value)
        End If

        ' Picks the speaker icon by band: 0 gives 10, 1 to 40 gives 4, 41 to 80 gives 5, and 81 to
        ' 125 gives 6. Any non-zero value unmutes VLC, but zero leaves VLC's mute flag unchanged;
        ' a value above 125 changes no icon.
        If TrackBar2.Value = 0 Then
            Button4.ImageIndex = 10
        ElseIf TrackBar2.Value < 41 Then
            VlcControl1.Audio.IsMute = False
            Button4.ImageIndex = 4
        ElseIf TrackBar2.Value >= 41 And TrackBar2.Value < 81 Then
            VlcControl1.Audio.IsMute = False
            Button4.ImageIndex = 5
        ElseIf TrackBar2.Value >= 81 And TrackBar2.Value <= 125 Then
            VlcControl1.Audio.IsMute = False
            Button4.ImageIndex = 6
        End If
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' A failure in any statement, such as Explorer1.Tag being Nothing when ToString is called,
        ' moves on to the next statement instead of ending the layout.
        On Error Resume Next
        ' Tag is Nothing before any mode has been set, and that case is handled like "Maximized".
        ' Companion windows are hidden and Dialog1 and MusicPlayer are closed, and no
        ' repositioning happens.
        If Me.Tag Is Nothing OrElse Me.Tag.ToString = "Maximized" Then
            If Application.OpenForms.OfType(Of Explorer1)().Any Then
                Explorer1.Hide()
            End If
            If Application.OpenForms.OfType(Of FormList)().Any Then
                FormList.Hide()
            End If
            If Application.OpenForms.OfType(Of Dialog1)().Any Then
                Dialog1.Close()
            End If
            If Application.OpenForms.OfType(Of MusicPlayer)().Any Then
                MusicPlayer.Close()
            End If
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            If Application.OpenForms.OfType(Of Explorer1)().Any Then
                Explorer1.Hide()
            End If
            If Application.OpenForms.OfType(Of FormList)().Any Then
                FormList.Hide()
            End If
            If Application.OpenForms.OfType(Of Dialog1)().Any Then
                Dialog1.Close()
            End If
        Else


        'Resize
        If Application.OpenForms.OfType(Of Explorer1)().Any Then
            ' When docking is on and the explorer is not itself maximized, it becomes an owned
            ' form so it follows the main window. The OwnedForms check stops it being added again
            ' on every resize.
            If My.Settings.ExploDock And Explorer1.Tag.ToString <> "Maximized" Then
                If Not Me.OwnedForms.OfType(Of Explorer1)().Any Then
                    Me.AddOwnedForm(Explorer1)
                End If

            End If
            If My.Settings.ExploDock Then

                If Explorer1.Tag.ToString <> "Maximized" And Explorer1.WindowState <> FormWindowState.Minimized Then

                    ' Docks the explorer top-aligned, 2 px to the right of the main form's right
                    ' edge.
                    Explorer1.Top = Me.Top
                    Explorer1.Left = Me.Left + Me.Width + 2

                End If
            End If
            If Not Explorer1.Visible Then
                Explorer1.Show()
            End If
            Explorer1.BringToFront()

            ' The explorer is raised first and then the main form, so the main form ends up on
            ' top.
            Me.BringToFront()
        End If
        If Application.OpenForms.OfType(Of FormList)().Any Then
            If Not FormList.Visible Then
                FormList.Show()
            End If
            ' FormList is only moved when it is owned: 2 px below the form, with the same left
            ' edge and width.
            If Me.OwnedForms.OfType(Of FormList)().Any Then
                FormList.Top = Me.Top + Me.Height + 2
                FormList.Left = Me.Left
                FormList.Width = Me.Width
            End If
        End If
        If Application.OpenForms.OfType(Of VlcText)().Any Then
            ' Same overlay offsets as the click handler: 210 px in from the right edge and 80 px
            ' down.
            VlcText.Left = Me.Left + Me.Width - 210
            VlcText.Top = Me.Top + 80
        End If
        ' The video fills the gap between the menu and title bar above and Panel1 below. For
        ' example, a form height of 600 with menu 24, title 30 and panel 60 gives top 54 and
        ' height 486.
        VlcControl1.Top = MenuStrip1.Height + PanelTitleBar.Height
        VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height
        Text7.Left = 2
        ' The text overlay sits over the video, starting below Label5 and sized to the rest of the
        ' video area.
        Text7.Top = VlcControl1.Top + Label5.Height
        Text7.Width = VlcControl1.Width - 2
        Text7.Height = VlcControl1.Height - Label5.Height
        Text71.Width = Text7.Width
        End If
        ' Runs in every window state, after any layout change. The first checked item wins; item
        ' 15 uses the control's current pixel size, so an 800 by 450 control gives "800:450".
        If ToolStripMenuItem15.Checked Then
            VlcControl1.Video.AspectRatio = $"{VlcControl1.Width}:{VlcControl1.Height}" & ""
        ElseIf ToolStripMenuItem10.Checked Then
            VlcControl1.Video.AspectRatio = $"16:9"
        ElseIf ToolStripMenuItem11.Checked Then
            VlcControl1.Video.AspectRatio = $"16:10"
        ElseIf ToolStripMenuItem12.Checked Then
            VlcControl1.Video.AspectRatio = $"4:3"
        ElseIf ToolStripMenuItem13.Checked Then
            VlcControl1.Video.AspectRatio = $"5:4"
        ElseIf ToolStripMenuItem14.Checked Then
            VlcControl1.Video.AspectRatio = $"14:10"
        End If
    End Sub
    ''' <summary>
    ''' The seven crop items act as one radio group: each handler sets the crop string and checks
    ''' only its own item. "0:0" stands for no crop here.
    ''' </summary>
    Private Sub NoneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NoneToolStripMenuItem.Click
        VlcControl1.Video.CropGeometry = "0:0"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = True
    End Sub

    Private Sub ToolStripMenuItem16_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem16.Click
        VlcControl1.Video.CropGeometry = "16:9"
        ToolStripMenuItem16.Checked = True
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = False
    End Sub

    Private Sub ToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem17.Click
        VlcControl1.Video.CropGeometry = "16:10"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = True
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = False
    End Sub
    Private Sub ToolStripMenuItem18_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem18.Click
        VlcControl1.Video.CropGeometry = "4:3"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = True
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = False
    End Sub

    Private Sub ToolStripMenuItem19_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem19.Click
        VlcControl1.Video.CropGeometry = "5:4"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = True
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = False
    End Sub

    Private Sub ToolStripMenuItem20_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem20.Click
        ' "221:100" expresses 2.21:1 with integers, and "335:100" below does the same for 3.35:1.
        VlcControl1.Video.CropGeometry = "221:100"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = True
        ToolStripMenuItem21.Checked = False
        NoneToolStripMenuItem.Checked = False
    End Sub
    Private Sub ToolStripMenuItem21_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem21.Click
        VlcControl1.Video.CropGeometry = "335:100"
        ToolStripMenuItem16.Checked = False
        ToolStripMenuItem17.Checked = False
        ToolStripMenuItem18.Checked = False
        ToolStripMenuItem19.Checked = False
        ToolStripMenuItem20.Checked = False
        ToolStripMenuItem21.Checked = True
        NoneToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' In fullscreen with no Form4 open the cursor is hidden, otherwise shown. The timer keeps
    ''' ticking until Is_CursorVisible_1 already matches the wanted state, and the Hide or Show call
    ''' still runs on that last tick.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        If FullScreenSt And Not Application.OpenForms.OfType(Of Form4).Any() Then
            If Not Is_CursorVisible_1 Then
                Timer3.Stop()
            End If
            HideCursor()
        Else
            If Is_CursorVisible_1 Then
                Timer3.Stop()
            End If
            ShowCursor()
        End If
    End Sub

    Private Sub FullScToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullScToolStripMenuItem.Click
        ' Any error in the toggle is swallowed by the outer Catch, which can leave the layout
        ' partly switched.
        Try


            If Not FullScreenSt Then

                ' A maximized window is first restored to Normal, so it passes through Normal
                ' before the borderless maximize below.
                If CStr(Me.Tag) = "Maximized" Then
                    Me.WindowState = FormWindowState.Normal
                    Me.Tag = "Normal"
                End If
                FullScreenSt = True
                ' Sets the window corner preference value, 1 on entering fullscreen and 2 on
                ' leaving. Errors from the call are ignored so the toggle still goes ahead.
                Try
                    Dim intPreference As Integer = 1
                    DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, intPreference, Marshal.SizeOf(intPreference))
                Catch ex As Exception

                End Try
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.BackColor = Color.FromArgb(30, 30, 30)

                Me.WindowState = FormWindowState.Maximized
                Me.Tag = "Maximized"

                ' The video takes the whole form, because the panels are hidden right after.
                VlcControl1.Top = 0
                VlcControl1.Height = Me.Height
                VlcControl1.Left = 0
                VlcControl1.Width = Me.Width

                Panel1.Hide()
                PanelTitleBar.Hide()
                If Application.OpenForms.OfType(Of MusicPlayer).Any() Then
                    MusicPlayer.Close()
                End If
                ' Must come after the resize above, so that item 15 takes the fullscreen pixel
                ' size as its ratio.
                If ToolStripMenuItem15.Checked Then
                    VlcControl1.Video.AspectRatio = $"{VlcControl1.Width}:{VlcControl1.Height}" & ""
                ElseIf ToolStripMenuItem10.Checked Then
                    VlcControl1.Video.AspectRatio = $"16:9"
                ElseIf ToolStripMenuItem11.Checked Then
                    VlcControl1.Video.AspectRatio = $"16:10"
                ElseIf ToolStripMenuItem12.Checked Then
                    VlcControl1.Video.AspectRatio = $"4:3"
                ElseIf ToolStripMenuItem13.Checked Then
                    VlcControl1.Video.AspectRatio = $"5:4"
                ElseIf ToolStripMenuItem14.Checked Then
                    VlcControl1.Video.AspectRatio = $"14:10"
                End If
                FullScToolStripMenuItem.Text = MgItem7
                MenuToolStripMenuItem.Enabled = False
                exo1ToolStripMenuItem.Enabled = False
                Label5.Font = New Font("Verdana", 13, FontStyle.Regular)
                Timer3.Start()
                If Application.OpenForms.OfType(Of Explorer1).Any() Then
                    Explorer1.Hide()
                End If
                If Application.OpenForms.OfType(Of FormList).Any() Then
                    FormList.Hide()
                End If
                ' Centers Label1 over the video, shifted 60 px down. With video top 0, height 1080
                ' and label height 20, top becomes 60 + 530 = 590. The Double result is rounded
                ' when assigned to the Integer property.
                Label1.Top = ((VlcControl1.Top + 60) + (VlcControl1.Height - Label1.Height) / 2)
                Label1.Left = (VlcControl1.Width - Label1.Width) / 2
                ' Show followed by Hide loads the ControlBar instance without leaving it visible.
                ' When EmfaToolStripMenuItem is checked, the normal chrome is restored and the
                ' title bar recolored while the window stays maximized.
                If Not EmfaToolStripMenuItem.Checked Then
                    ControlBar.Show()
                    ControlBar.Hide()
                Else
                    VlcControl1.Top = MenuStrip1.Height + PanelTitleBar.Height
                    VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height
                    Panel1.Show()
                    PanelTitleBar.Show()
                    PanelTitleBar.BackColor = Color.FromArgb(202, 222, 240)
                    Timer3.Start()
                End If

            Else

                FullScreenSt = False
                Try
                    Dim intPreference As Integer = 2
                    DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, intPreference, Marshal.SizeOf(intPreference))
                Catch ex As Exception

                End Try
                Panel1.Show()
                PanelTitleBar.Show()
                VlcControl1.Top = MenuStrip1.Height + PanelTitleBar.Height
                Me.BackColor = SystemColors.GradientInactiveCaption
                VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height
                VlcControl1.Left = 1
                VlcControl1.Width = Me.Width - 2
                ' The border stays None when leaving fullscreen too, so windowed mode is also
                ' borderless.
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.WindowState = FormWindowState.Normal
                Me.Tag = "Normal"
                FullScToolStripMenuItem.Text = MgItem8
                ' These two menu items are enabled only when more than one screen is attached.
                If Screen.AllScreens.Length > 1 Then
                    MenuToolStripMenuItem.Enabled = True
                    exo1ToolStripMenuItem.Enabled = True
                Else
                    MenuToolStripMenuItem.Enabled = False
                    exo1ToolStripMenuItem.Enabled = False
                End If
                Timer3.Start()

                ' ControlBar is closed on exit, which matches it being prepared on entry.
                ControlBar.Close()

                ' After centering, the form moves up 150 px to leave room for FormList below, and
                ' left 150 px to leave room for a docked explorer on the right.
                CenterForm(Me, Nothing)
                If Application.OpenForms.OfType(Of FormList).Any Then
                    Me.Top -= 150
                End If
                If Application.OpenForms.OfType(Of Explorer1).Any Then
                    If My.Settings.ExploDock Then
                        Me.Left -= 150
                    End If
                End If

                ' Re-owns and re-docks the explorer, which entering fullscreen had hidden, using
                ' the same 2 px offsets as the resize handler.
                If Application.OpenForms.OfType(Of Explorer1).Any() Then
                    If My.Settings.ExploDock Then
                        Me.AddOwnedForm(Explorer1)
                    End If
                    Explorer1.Show()
                    If My.Settings.ExploDock Then
                        Explorer1.Top = Me.Top
                        Explorer1.Left = Me.Left + Me.Width + 2
                    End If
                End If
                If Application.OpenForms.OfType(Of FormList).Any() Then

                    FormList.Show()
                    FormList.Top = Me.Top + Me.Height + 2
                    FormList.Left = Me.Left
                    FormList.Width = Me.Width
                End If
                Label1.Top = ((VlcControl1.Top + 60) + (VlcControl1.Height - Label1.Height) / 2)
                Label1.Left = (VlcControl1.Width - Label1.Width) / 2
                Label5.Font = New Font("Verdana", 10, FontStyle.Regular)
                Me.Focus()
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the video and its text overlays. TextBox4 is cleared first, so any error path
    ''' leaves it empty.
    ''' </summary>
    Private Sub VlcControl1_DragDrop(sender As Object, e As DragEventArgs) Handles VlcControl1.DragDrop, Label5.DragDrop, Text7.DragDrop, Text71.DragDrop

        Try
            TextBox4.Text = ""
            ' If the drop carries no file list, the For Each fails and the outer Catch clears
            ' TextBox4.
            Dim fileDragDrop() As String = e.Data.GetData(DataFormats.FileDrop, True)
            For Each strFile As String In fileDragDrop
                Try
                    ' The extension runs from the last dot to the end. With no dot, InStrRev
                    ' returns 0 and Mid rejects a start of 0, so the inner Catch clears TextBox4
                    ' and the drop ends.
                    Dim Partsx As Integer = InStrRev(If(strFile, ""), ".")
                    Dim Typ As String = Mid(If(strFile, ""), Partsx)
                    ' Media files put their path in TextBox4. Subtitles are accepted only while
                    ' SubMenuItem is enabled: they store Subtitle_Path and reload the path already
                    ' held in TextBox5. Any other extension ends the whole drop, including files
                    ' after it.
                    If Typ.ToLower = ".mp3" Or Typ.ToLower = ".opus" Or Typ.ToLower = ".flac" Or Typ.ToLower = ".m4a" Or Typ.ToLower = ".wav" Or Typ.ToLower = ".ogg" Or Typ.ToLower = ".wma" Or Typ.ToLower = ".mkv" Or Typ.ToLower = ".mp4" Or Typ.ToLower = ".avi" Or Typ.ToLower = ".mpeg" Then
                        TextBox4.Text = "" : TextBox4.Text = strFile

                    ElseIf (Typ.ToLower = ".srt" Or Typ.ToLower = ".ssa" Or Typ.ToLower = ".ass") AndAlso SubMenuItem.Enabled Then
                        Subtitle_Path = strFile
                        TextBox4.Text = TextBox5.Text

                    Else
                        Exit Sub
                    End If
                    ' The CSCore output is stopped and released before playback restarts, and the
                    ' equalizer is released only on this path.
                    If _soundOut IsNot Nothing Then
                        _soundOut.Stop()
                        _soundOut.Dispose()
                        _soundOut = Nothing
                        If _equalizer IsNot Nothing Then
                            _equalizer.Dispose()
                            _equalizer = Nothing
                        End If
                    End If

                    ' Called once for each accepted file in turn, with the current TextBox4 path.
                    Button5_Click_1(sender, e)
                Catch
                    TextBox4.Text = ""
                    Exit Sub
                End Try
            Next

        Catch
            TextBox4.Text = ""
            Exit Sub
        End Try

    End Sub


    Private Sub VlcControl1_MouseClick(sender As Object, e As MouseEventArgs) Handles VlcControl1.MouseClick, Text7.MouseClick, Text71.MouseClick
        On Error Resume Next
        ' On the CSCore path only the CSCore output is toggled, and Exit Sub skips the VLC branch.
        ' A stopped output changes no playback but still shows the overlay.
        If _soundOut IsNot Nothing Then
            If _soundOut.PlaybackState = PlaybackState.Playing Then

                _soundOut.Pause()
                Button1.ImageIndex = 0
                If Application.OpenForms.OfType(Of ControlBar).Any Then
                    ControlBar.Button1.ImageIndex = 0
                End If
                ' VlcText shows the new state as text beside the video, at the same offsets the
                ' resize handler uses.
                VlcText.Label1.Text = "Pause"
                Timer2.Stop()
            ElseIf _soundOut.PlaybackState = PlaybackState.Paused Then

                _soundOut.Resume()
                VlcText.Label1.Text = "Play"
                Button1.ImageIndex = 1
                If Application.OpenForms.OfType(Of ControlBar).Any Then
                    ControlBar.Button1.ImageIndex = 1
                End If
                Timer2.Start()
            End If
            ' A new font is made only when the size differs, so repeated clicks don't create one
            ' each time.
            If VlcText.Label1.Font.Size <> 18 Then
                VlcText.Label1.Font = New Font("Verdana", 18, FontStyle.Bold)
            End If
            Me.AddOwnedForm(VlcText)
            VlcText.Show()
            VlcText.Left = Me.Left + Me.Width - 210
            VlcText.Top = Me.Top + 80
            VlcText.BringToFront()
            Timer5.Start()
            If Application.OpenForms.OfType(Of ControlBar).Any Then
                ControlBar.Focus()
            End If
            Exit Sub
        End If

        ' Clicks are ignored until VLC reports more than 100 ms of playback time.
        If VlcControl1.Time > 100 Then
            If VlcControl1.IsPlaying = True Then


                ' Pause is followed by a busy wait of about 10 ms that pumps messages, so
                ' IsPlaying is read again after VLC has had time to update. If it still reports
                ' playing, the icons show Play.
                VlcControl1.Pause()
                Dim dateTimeHere As DateTime = System.DateTime.Now.AddSeconds(0.01)

                While System.DateTime.Now <= dateTimeHere
                    System.Windows.Forms.Application.DoEvents()
                End While
                If VlcControl1.IsPlaying = True Then
                    Button1.ImageIndex = 1
                    If Application.OpenForms.OfType(Of ControlBar).Any Then
                        ControlBar.Button1.ImageIndex = 1
                    End If
                    VlcText.Label1.Text = "Play"
                Else
                    Button1.ImageIndex = 0
                    If Application.OpenForms.OfType(Of ControlBar).Any Then
                        ControlBar.Button1.ImageIndex = 0
                    End If
                    VlcText.Label1.Text = "Pause"
                    Timer2.Stop()
                End If
            Else
                ' A VLC control that is not playing is started again and the position timer
                ' resumes.
                VlcControl1.Play()
                VlcText.Label1.Text = "Play"
                Button1.ImageIndex = 1
                If Application.OpenForms.OfType(Of ControlBar).Any Then
                    ControlBar.Button1.ImageIndex = 1
                End If
                Timer2.Start()

            End If
            If VlcText.Label1.Font.Size <> 18 Then
                VlcText.Label1.Font = New Font("Verdana", 18, FontStyle.Bold)
            End If
            Me.AddOwnedForm(VlcText)
            VlcText.Show()
            VlcText.Left = Me.Left + Me.Width - 210
            VlcText.Top = Me.Top + 80
            VlcText.BringToFront()
            Timer5.Start()
        End If

        ' Hands focus back to the control bar when it is open.
        If Application.OpenForms.OfType(Of ControlBar).Any Then
            ControlBar.Focus()
        End If
    End Sub
End Class
