' Runs a compact player window that drives and mirrors the playback held by Form1, either Form1's
' VLC control or, when _soundOut is set, a CSCore sound output. Timer1_Tick copies Form1's seek
' bar, time labels and volume into this window, while this window's seek bar, volume slider, keys
' and buttons write back to Form1's controls and player. The seek bar works in seconds: a scroll
' mutes and seeks, and the volume comes back on the next differing value or when the pointer
' leaves the bar. When shown, the window docks the list and explorer windows to itself, and when
' closed it hands them back to Form1.
Imports Vlc.DotNet.Core
Imports CSCore.Effects
Imports CSCore.Codecs.WAV
Imports System.Numerics
Imports CSCore
Imports CSCore.Win32
Imports CSCore.Streams.Effects
Imports CSCore.SoundOut
Imports CSCore.Codecs
Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values match the Windows DWM window-corner preference constants: system default, square,
    ''' round and small round.
    ''' </summary>
    Private Enum DwmWindowCornerPreference
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum
    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        ' Errors from any step are skipped so the handler still reaches Button13_Click.
        On Error Resume Next
        ' The speed and play/pause overlay is closed before the toggle.
        If Application.OpenForms.OfType(Of VlcText)().Any Then
            VlcText.Close()
        End If
        ' Play/pause toggles only once VLC time (in milliseconds) is past 100. Both play buttons
        ' and Form1's Timer2 are switched together so the two windows agree.
        If Form1.VlcControl1.Time > 100 Then
            If Form1.VlcControl1.IsPlaying = True Then
                Form1.VlcControl1.Pause()
                Form1.Button1.ImageIndex = 0
                Me.Button1.ImageIndex = 0
                Form1.Timer2.Stop()
            Else
                Form1.VlcControl1.Play()
                Form1.Button1.ImageIndex = 1
                Me.Button1.ImageIndex = 1
                Form1.Timer2.Start()
            End If
        End If
        ' Runs whether or not the toggle happened.
        Button13_Click(sender, e)
    End Sub
    Private Sub TrackBar2_MouseLeave(sender As Object, e As EventArgs) Handles TrackBar2.MouseLeave
        TrackBar2.ThumbInnerColor = Color.FromArgb(0, 70, 20)
        TrackBar2.ThumbOuterColor = Color.FromArgb(190, 190, 190)
    End Sub
    Private Sub Form4_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' FormList is docked flush under this window at the same width unless a MusicPlayer window
        ' is open. It is shown in either case.
        If My.Settings.FormListCheck = True Then
            If Not Application.OpenForms.OfType(Of MusicPlayer)().Any Then
                Me.AddOwnedForm(FormList)
                FormList.Top = Me.Top + Me.Height
                FormList.Left = Me.Left
                FormList.Width = Me.Width

            End If
            FormList.Show()
            ListToolStripMenuItem.Checked = True
        Else
            ListToolStripMenuItem.Checked = False
        End If
        If My.Settings.ExpolrerCheck = True Then
            ToolStripMenuItem8.Checked = True
            ' Explorer1 is docked to the right edge only if it is already open, not tagged
            ' "Maximized", and docking is on. Its height adds Panel2's height to this window's
            ' height.
            If Application.OpenForms.OfType(Of Explorer1)().Any And Explorer1.Tag <> "Maximized" Then
                If My.Settings.ExploDock = True Then
                    Me.AddOwnedForm(Explorer1)
                    Explorer1.Top = Me.Top
                    Explorer1.Left = Me.Left + Me.Width
                    Explorer1.Height = Me.Height + Explorer1.Panel2.Height
                End If
            End If
            Explorer1.Show()
        Else
            ToolStripMenuItem8.Checked = False
        End If
    End Sub

    Private Sub Form4_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' On close, the list and explorer windows become owned by Form1 again and are re-placed
        ' there. FormList sits 2 pixels below Form1, unlike the flush placement under this window.
        Module1.CenterForm(Form1, Nothing)
        If My.Settings.ExpolrerCheck = True Then
            If My.Settings.ExploDock = True Then
                Form1.AddOwnedForm(Explorer1)
            End If
            Form1.ToolStripMenuItem8.Checked = True
            Explorer1.Show()
        End If
        If My.Settings.FormListCheck = True Then
            If Not Application.OpenForms.OfType(Of MusicPlayer)().Any Then
                Form1.AddOwnedForm(FormList)
                FormList.Top = Form1.Top + Form1.Height + 2
                FormList.Left = Form1.Left
                FormList.Width = Form1.Width
            End If
            Form1.ListToolStripMenuItem.Checked = True
            FormList.Show()
        End If
    End Sub

    Private Sub Form4_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Application.OpenForms.OfType(Of Explorer1)().Any Then
            If Explorer1.Tag <> "Maximized" Then
                If My.Settings.ExploDock = True Then
                    Explorer1.Top = Me.Top
                    Explorer1.Left = Me.Left + Me.Width
                End If
            End If
        End If
        ' FormList is moved only while this window owns it, so a list left unowned because a
        ' MusicPlayer was open stays where it is.
        If Application.OpenForms.OfType(Of FormList)().Any AndAlso Me.OwnedForms.OfType(Of FormList)().Any Then
            FormList.Top = Me.Top + Me.Height
            FormList.Left = Me.Left
            FormList.Width = Me.Width
        End If
    End Sub
    Private Sub TrackBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles TrackBar1.Scroll
        ' Only a user drag counts: the bar has focus while the pointer is over it, and Timer1
        ' updates leave it alone then.
        If Me.TrackBar1.Focused Then
            If _soundOut IsNot Nothing Then
                ' PosScroll records the seek target so ValueChanged can tell this seek's own value
                ' change from a later one.
                PosScroll = e.NewValue
                Dim tS As New TimeSpan
                ' The bar is in seconds. For example, value 90 seeks to 90000 ms, or 1:30.
                tS = TimeSpan.FromMilliseconds((TrackBar1.Value * 1000))

                ' Sound is muted during the seek. ValueChanged or MouseLeave restores it.
                _soundOut.Volume = 0
                CSCore.Extensions.SetPosition(_soundOut.WaveSource, tS)


            Else
                PosScroll = e.NewValue
                Form1.VlcControl1.Audio.Volume = 0
                Form1.VlcControl1.Time = (TrackBar1.Value * 1000)
            End If
        End If
    End Sub

    Private Sub TrackBar2_MouseEnter(sender As Object, e As EventArgs) Handles TrackBar2.MouseEnter
        TrackBar2.ThumbInnerColor = Color.FromArgb(0, 170, 70)
        TrackBar2.ThumbOuterColor = Color.FromArgb(0, 170, 70)
    End Sub

    Private Sub TrackBar1_MouseLeave(sender As Object, e As EventArgs) Handles TrackBar1.MouseLeave
        Try
            ' Brings the bar back from the 8-pixel hover height and restores the volume muted by a
            ' seek. Image 5 on Button4 means muted, so the volume is then left alone.
            TrackBar1.PenHeight = 6
            TrackBar1.ThumbSize = New Size(1, 6)
            If Button4.ImageIndex = 5 Then

            Else
                If _soundOut IsNot Nothing Then
                    ' The CSCore volume runs from 0 to 1, so the 0-125 slider value is divided by
                    ' 125.
                    _soundOut.Volume = CSng(TrackBar2.Value / 125)
                Else
                    Form1.VlcControl1.Audio.Volume = TrackBar2.Value
                End If
            End If
        Catch : End Try
    End Sub
    Private Sub TrackBar1_MouseMove(sender As Object, e As MouseEventArgs) Handles TrackBar1.MouseMove
        ' Focusing the bar lets the Scroll and ValueChanged handlers act and keeps Timer1 from
        ' overwriting it.
        TrackBar1.Focus()
        ' The tooltip shows the time under the pointer. For example, 3725 seconds shows as
        ' 01:02:05.
        Dim tS As TimeSpan = TimeSpan.FromMilliseconds(TrackBar1.MouseValue * 1000)
        ToolTip1.SetToolTip(TrackBar1, String.Format("{0:D2}:{1:D2}:{2:D2}", tS.Hours, tS.Minutes, tS.Seconds))
    End Sub

    Private Sub AdjustSubsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdjustSubsToolStripMenuItem.Click
        Me.AddOwnedForm(Form7)
        Form7.Show()

    End Sub

    Private Sub TrackBar1_MouseEnter(sender As Object, e As EventArgs) Handles TrackBar1.MouseEnter

        TrackBar1.PenHeight = 8
        TrackBar1.ThumbSize = New Size(1, 8)

    End Sub
    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged
        If Me.TrackBar1.Focused Then
            If _soundOut IsNot Nothing Then
                ' A change to the value just sought to keeps the seek mute. Any other value
                ' restores the volume, unless Button4 shows mute (image 5).
                If PosScroll <> TrackBar1.Value AndAlso Button4.ImageIndex <> 5 Then
                    _soundOut.Volume = CSng(TrackBar2.Value / 125)
                End If
            Else
                If PosScroll <> TrackBar1.Value AndAlso Button4.ImageIndex <> 5 Then
                    Form1.VlcControl1.Audio.Volume = TrackBar2.Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each second this window follows Form1's player, whose Timer2 keeps Form1's seek bar (in
    ''' seconds) and times: the seek bar (left alone while it has the focus, as a drag needs it),
    ''' "elapsed  - remaining / total", the play/pause image and the volume.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        TrackBar1.Maximum = Form1.TrackBar1.Maximum
        If Not TrackBar1.Focused Then TrackBar1.Value = Form1.TrackBar1.Value
        Label3.Text = Form1.Label7.Text & "  " & Form1.Label3.Text
        ' The playing state comes from whichever backend is active.
        Dim playing As Boolean = If(_soundOut IsNot Nothing, _soundOut.PlaybackState = PlaybackState.Playing, Form1.VlcControl1.IsPlaying)
        ' The button keeps its current pair of images, 0-1 or 2-3, and picks the odd one while
        ' playing. For example, image 2 while playing becomes 3.
        Button1.ImageIndex = If(playing, 1, 0) + If(Button1.ImageIndex > 1, 2, 0)
        TrackBar2.Value = Form1.TrackBar2.Value
        MirrorVolumeImage()
    End Sub

    ''' <summary>
    ''' Volume, as Form1's TrackBar2 sets it (0-125; a value above 0 clears the mute), on
    ''' Form1's slider and player; the images follow the bands 0, 1-40, 41-80, 81-125.
    ''' </summary>
    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll
        ToolTip1.SetToolTip(TrackBar2, CStr(TrackBar2.Value))
        Form1.TrackBar2.Value = TrackBar2.Value
        If _soundOut IsNot Nothing Then
            ' For example, slider value 100 gives a CSCore volume of 0.8.
            _soundOut.Volume = TrackBar2.Value / 125
        Else
            Form1.VlcControl1.Audio.Volume = Convert.ToInt32(TrackBar2.Value)
        End If
        ' The band is the rounded-up fortieth, capped at 3. For example, 0→0, 1 and 40→1, 41 and
        ' 80→2, 81→3, and 125 gives 4, which is capped to 3.
        Dim band As Integer = Math.Min(3, (TrackBar2.Value + 39) \ 40)
        If band > 0 Then Form1.VlcControl1.Audio.IsMute = False
        ' Each form indexes its own image list, so the same band maps to different indexes here
        ' and on Form1.
        Form1.Button4.ImageIndex = {10, 4, 5, 6}(band)
        Button4.ImageIndex = {5, 4, 9, 10}(band)
    End Sub
    Private Sub Form4_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Exceptions from any key action are swallowed.
        Try
            ' Ctrl+N, Ctrl+B and Ctrl+M act only while VLC is playing. They reset the rate to 1x,
            ' lower it by 0.1 down to a floor of 0.1, or raise it by 0.1 with no cap. Each shows
            ' the rate, for example "Speed:1.10x", on the overlay near Form1's top-right corner
            ' and starts Form1's Timer5.
            If e.Control = True AndAlso e.KeyCode = Keys.N Then
                If Form1.VlcControl1.IsPlaying = True Then
                    Form1.VlcControl1.Rate = 1
                    VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", Form1.VlcControl1.Rate) & "x"
                    If VlcText.Label1.Font.Size <> 18 Then
                        VlcText.Label1.Font = New System.Drawing.Font("Verdana", 18, FontStyle.Bold)
                    End If
                    VlcText.Show()
                    VlcText.Left = Form1.Left + Form1.Width - 210
                    VlcText.Top = Form1.Top + 80
                    Form1.Timer5.Start()
                    e.Handled = True
                End If
            End If
            If e.Control = True AndAlso e.KeyCode = Keys.B Then
                If Form1.VlcControl1.IsPlaying = True Then
                    Form1.VlcControl1.Rate = Math.Max(0.1, Form1.VlcControl1.Rate - 0.1)
                    VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", Form1.VlcControl1.Rate) & "x"
                    If VlcText.Label1.Font.Size <> 18 Then
                        VlcText.Label1.Font = New System.Drawing.Font("Verdana", 18, FontStyle.Bold)
                    End If
                    VlcText.Show()
                    VlcText.Left = Form1.Left + Form1.Width - 210
                    VlcText.Top = Form1.Top + 80
                    Form1.Timer5.Start()
                    e.Handled = True
                End If
            End If
            If e.Control = True AndAlso e.KeyCode = Keys.M Then
                If Form1.VlcControl1.IsPlaying = True Then
                    Form1.VlcControl1.Rate += 0.1
                    VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", Form1.VlcControl1.Rate) & "x"
                    If VlcText.Label1.Font.Size <> 18 Then
                        VlcText.Label1.Font = New System.Drawing.Font("Verdana", 18, FontStyle.Bold)
                    End If
                    VlcText.Show()
                    VlcText.Left = Form1.Left + Form1.Width - 210
                    VlcText.Top = Form1.Top + 80
                    Form1.Timer5.Start()
                    e.Handled = True
                End If
            End If
            ' Space toggles play/pause on whichever backend is active. The CSCore path changes no
            ' button images and shows no overlay. The VLC path keeps the same 100 ms guard as the
            ' double-click. Space is marked handled in every case.
            If e.KeyCode = Keys.Space Then
                If _soundOut IsNot Nothing Then
                    If _soundOut.PlaybackState = PlaybackState.Playing Then
                        _soundOut.Pause()
                    Else
                        _soundOut.Play()
                    End If
                Else
                    If Form1.VlcControl1.Time > 100 Then
                        If Form1.VlcControl1.IsPlaying = True Then
                            Form1.VlcControl1.Pause()
                            Me.Button1.ImageIndex = 0
                            Form1.Button1.ImageIndex = 0
                            VlcText.Label1.Text = "Pause"
                            Form1.Timer2.Stop()
                        Else
                            Form1.VlcControl1.Play()
                            VlcText.Label1.Text = "Play"
                            Me.Button1.ImageIndex = 1
                            Form1.Button1.ImageIndex = 1
                            Form1.Timer2.Start()
                        End If
                        If VlcText.Label1.Font.Size <> 18 Then
                            VlcText.Label1.Font = New System.Drawing.Font("Verdana", 18, FontStyle.Bold)
                        End If
                        VlcText.Show()
                        VlcText.Left = Form1.Left + Form1.Width - 210
                        VlcText.Top = Form1.Top + 80
                        Form1.Timer5.Start()
                    End If
                End If
                e.Handled = True
            End If
        Catch : End Try
    End Sub
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        ' Any pointer movement over the picture or the form gives Form1 the focus.
        Form1.Focus()
    End Sub
    Private Sub Form4_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Form1.Focus()
    End Sub

    Private Sub Button14_MouseEnter(sender As Object, e As EventArgs) Handles Button14.MouseEnter
        Me.Button14.ImageIndex = 24
    End Sub

    Private Sub Button14_MouseLeave(sender As Object, e As EventArgs) Handles Button14.MouseLeave
        Me.Button14.ImageIndex = 23
    End Sub

    Private Sub Button15_MouseEnter(sender As Object, e As EventArgs) Handles Button15.MouseEnter
        Me.Button15.ImageIndex = 22
    End Sub

    Private Sub Button15_MouseLeave(sender As Object, e As EventArgs) Handles Button15.MouseLeave
        Me.Button15.ImageIndex = 21
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' Each click moves the subtitle delay by 100000 units of VLC's delay, which the label
        ' counts as 0.1 second. The label text is converted to a number, changed and stored back
        ' as text.
        Form1.VlcControl1.SubTitles.Delay += 100000
        Label9.Text += 0.1
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Form1.VlcControl1.SubTitles.Delay -= 100000
        Label9.Text -= 0.1
    End Sub

    Private Sub Label9_DoubleClick(sender As Object, e As EventArgs) Handles Label9.DoubleClick
        ' Double-click clears the delay, and the label is reset to match.
        Form1.VlcControl1.SubTitles.Delay = 0
        Label9.Text = "0,0"
    End Sub

    Private Sub Button13_MouseEnter(sender As Object, e As EventArgs) Handles Button13.MouseEnter
        Me.Button13.ImageIndex = 26
    End Sub

    Private Sub Button13_MouseLeave(sender As Object, e As EventArgs) Handles Button13.MouseLeave
        Me.Button13.ImageIndex = 25
    End Sub
End Class
