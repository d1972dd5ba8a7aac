' Drives the player's once-per-tick progress display and end-of-track handling for two playback
' engines: a CSCore sound output (_soundOut) when one exists, and otherwise the VLC control.
' Timer2_Tick computes elapsed and remaining time, moves TrackBar1 and, near the end of a track,
' either replays the same file, advances through FormList's playlist, or tears playback down. The
' playlist position is kept only as the item whose ForeColor is blue, so the tick handler,
' PlayLink and FormList share that marker as state. PlayLink is the path for web addresses: it
' releases the CSCore output, starts VLC and restarts Timer2 once VLC reports a time or length.
Imports CSCore
Imports CSCore.SoundOut
Imports CSCore.CodecTags
Imports CSCore.Codecs
Imports CSCore.Streams
Imports CSCore.MediaFoundation
Imports CSCore.DSP
Imports CSCore.Tags
Imports System.Timers
Imports System.IO
Imports System
Imports System.Collections.Concurrent
Imports CSCore.Codecs.WAV
Imports System.Runtime.InteropServices
Imports TagLib
Imports System.Linq
Imports SMixer
Imports Vlc.DotNet.Core.Interops
Imports Vlc.DotNet.Core.Interops.Signatures

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every Timer2 tick. Any exception thrown anywhere in the body is caught by the outer
    ''' Catch, which treats it as the end of the track and either advances the playlist or stops
    ''' both engines.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Try
            Dim cpos As TimeSpan
            Dim rpos As TimeSpan
            If _soundOut IsNot Nothing Then
                If _soundOut.PlaybackState = PlaybackState.Playing Then

                    Try
                        ' Length comes from the CSCore source when it supports it. If GetLength
                        ' throws, TagLib reads the duration from the file named in TextBox5, the
                        ' last-played path.
                        TotalMillSec = _soundOut.WaveSource.GetLength.TotalMilliseconds
                        total = TimeSpan.FromMilliseconds(TotalMillSec)
                    Catch
                        Dim fi As TagLib.File
                        fi = TagLib.File.Create(TextBox5.Text)
                        total = TimeSpan.FromMilliseconds(fi.Properties.Duration.TotalMilliseconds)
                        TotalMillSec = fi.Properties.Duration.TotalMilliseconds
                        fi.Dispose()
                    End Try

                    cpos = TimeSpan.FromMilliseconds(_soundOut.WaveSource.GetPosition.TotalMilliseconds)

                    ' Maximum and the total-time text are refreshed only during the first 3
                    ' seconds, so a length that settles late is still picked up without redoing
                    ' the work on every tick.
                    If _soundOut.WaveSource.GetPosition.TotalMilliseconds < 3000 Then
                        TrackBar1.Maximum = total.TotalSeconds
                        TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
                    End If
                    ' Seconds are written to the bar after 600 ms, and only while the bar is below
                    ' Maximum - 1, so the assignment never goes past Maximum. For example, 65400
                    ' ms gives a value of 65.
                    If _soundOut.WaveSource.GetPosition.TotalMilliseconds > 600 And TrackBar1.Value < TrackBar1.Maximum - 1 Then TrackBar1.Value = _soundOut.WaveSource.GetPosition.TotalMilliseconds / 1000
                Else

                    cpos = TimeSpan.FromMilliseconds(_soundOut.WaveSource.GetPosition.TotalMilliseconds)

                End If

            Else

                ' The VLC branch does the same in its own units: Length and Time are in
                ' milliseconds, and the total is refreshed during the first 5 seconds.
                If VlcControl1.Time < 5000 Then
                    total = TimeSpan.FromMilliseconds(VlcControl1.Length)
                    TrackBar1.Maximum = total.TotalSeconds
                    TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
                End If
                ' Live streams (iptv) and any session with a CSCore output leave the bar alone.
                If VlcControl1.Time > 500 And TrackBar1.Value < TrackBar1.Maximum - 1 And iptv = False And _soundOut Is Nothing Then TrackBar1.Value = VlcControl1.Time / 1000
                cpos = TimeSpan.FromMilliseconds(VlcControl1.Time)

            End If
            ' Remaining time is total minus current. For example, 180000 - 65000 = 115000 ms,
            ' which shows as "- 00:01:55 / 00:03:00".
            rpos = TimeSpan.FromMilliseconds(total.TotalMilliseconds - cpos.TotalMilliseconds)
            ' A negative remainder under VLC means the cached total is stale. It is reloaded from
            ' VlcControl1.Length, and the full length is then shown as the remainder.
            If rpos.TotalMilliseconds < 0 And _soundOut Is Nothing Then
                total = TimeSpan.FromMilliseconds(VlcControl1.Length)
                rpos = TimeSpan.FromMilliseconds(total.TotalMilliseconds)
            End If
            Label7.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", cpos.Hours, cpos.Minutes, cpos.Seconds)
            Label3.Text = String.Format("- {0:D2}:{1:D2}:{2:D2} / " & TimeTr & "", rpos.Hours, rpos.Minutes, rpos.Seconds)
            If _soundOut Is Nothing Then
                If VlcControl1.IsPlaying = False And Label3.Text <> "00:00:00 / 00:00:00" And Label3.Text <> "Opening" And Label3.Text <> "NothingSpecial" And Label3.Text <> "" And Label3.Text <> " " And Label3.Text <> "Stopped" And Label3.Text <> "Playing" Then
                    ' VLC has stopped, but the track counts as finished only within 2.5 s of its
                    ' length. With Length 300000 and Time 290000, 290000 < 297500, so the handler
                    ' returns and a mid-track stop is left as it is.
                    If VlcControl1.Time < VlcControl1.Length - 2500 Then Exit Sub
                    TrackBar1.Value = 0
                    Label3.Text = ""
                    Label7.Text = ""
                    ' In loop mode the last-played path goes back into TextBox4 and FormList's
                    ' double-click handler is invoked to start it again.
                    If Application.OpenForms().OfType(Of FormList).Any And My.Settings.LstLoop = True Then
                        TrackBar1.Value = 0
                        SubMenuItem.Enabled = False
                        Timer2.Dispose()
                        Button1.ImageIndex = 0
                        TextBox4.Text = TextBox5.Text
                        FormList.ListView1_DoubleClick(sender, e)
                        Exit Sub
                    ElseIf Application.OpenForms().OfType(Of FormList).Any And FormList.ListView1.Items.Count > 1 And My.Settings.CList = True Then

                        ' When the selected entry reports index -1, VLC is stopped, its stream and
                        ' token are released, and every play button is reset.
                        If FormList.ListView1.SelectedItems(0).Index = -1 Then
                            VlcControl1.Stop()
                            VlcControl1.ResetMedia()
                            If Tok1 IsNot Nothing Then
                                Tok1.Cancel()
                                Tok1 = Nothing
                            End If
                            If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
                            SubMenuItem.Enabled = False
                            Timer2.Dispose()
                            Button1.ImageIndex = 0
                            If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
                            If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
                            Exit Sub
                        End If

                        ' The playing entry is marked by a blue ForeColor, and the first blue item
                        ' wins. currentIndex stays -1 when none is blue, and the check below then stops
                        ' playback.
                        Dim currentIndex As Integer = -1
                        For ifng = 0 To FormList.ListView1.Items.Count - 1
                            If FormList.ListView1.Items(ifng).ForeColor = Color.Blue Then
                                currentIndex = ifng
                                Exit For
                            End If
                        Next
                        ' The next entry plays only when a blue item exists and is not the last
                        ' one. With 5 items and item 2 blue, item 3 is recoloured, selected and
                        ' started. With item 4 blue, execution falls through to the full stop
                        ' below.
                        If currentIndex < FormList.ListView1.Items.Count - 1 And currentIndex <> -1 Then
                            TextBox4.Text = FormList.ListView1.Items(currentIndex + 1).SubItems(2).Text
                            FormList.ListView1.Focus()
                            For cin = 0 To FormList.ListView1.Items.Count - 1
                                FormList.ListView1.Items(cin).ForeColor = Color.Black
                            Next
                            FormList.ListView1.Items(currentIndex + 1).Selected = True
                            FormList.ListView1.Items(currentIndex + 1).EnsureVisible()
                            FormList.ListView1.Items(currentIndex + 1).ForeColor = Color.Blue
                            FormList.ListView1_DoubleClick(sender, e)
                            Exit Sub
                        End If
                    End If
                    ' This is the VLC end-of-playback teardown, reached when neither loop mode nor
                    ' continuing to the next entry applies.
                    VlcControl1.Stop()
                    VlcControl1.ResetMedia()
                    If Tok1 IsNot Nothing Then
                        Tok1.Cancel()
                        Tok1 = Nothing
                    End If
                    If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    SubMenuItem.Enabled = False
                    Timer2.Dispose()
                    Button1.ImageIndex = 0
                    If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
                    If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
                    Exit Sub
                End If
            Else
                ' This ladder decides whether the CSCore track has reached its end; every Exit Sub
                ' means "not yet". In most cases the end counts from 500 ms before TotalMillSec.
                If Application.OpenForms().OfType(Of FormList).Any Then
                    If FormList.ListView1.Items.Count > 1 Then
                        If FormList.ListView1.SelectedItems.Count > 0 Then
                            ' With a non-DirectSound output and the list continuing to a later
                            ' entry, the switch comes LstCross seconds earlier. With TotalMillSec
                            ' 200000 and LstCross 5, it happens at 200000 - 5000 - 500 = 194500
                            ' ms.
                            If My.Settings.AudioMoDefault <> "DirectSound" And _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - My.Settings.LstCross * 1000 - 500 And FormList.ListView1.SelectedItems(0).Index <> FormList.ListView1.Items.Count - 1 And My.Settings.LstLoop = False And My.Settings.CList = True Then
                                Exit Sub
                            ElseIf My.Settings.AudioMoDefault = "DirectSound" Then
                                If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 500 Then Exit Sub
                            Else
                                ' When no later entry exists, loop mode is on or CList is off, the
                                ' handler waits until 500 ms before the end.
                                If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 500 And (FormList.ListView1.SelectedItems(0).Index = FormList.ListView1.Items.Count - 1 Or My.Settings.LstLoop = True Or My.Settings.CList = False) Then
                                    Exit Sub
                                End If
                            End If
                        Else
                            If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 500 Then Exit Sub
                        End If
                    Else
                        If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 500 Then Exit Sub
                    End If
                Else
                    If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 500 Then Exit Sub
                End If
                Label3.Text = ""
                Label7.Text = ""
                ' Loop mode releases the output and equalizer and then replays the last-played
                ' path through Button5_Click.
                If Application.OpenForms().OfType(Of FormList).Any And My.Settings.LstLoop = True Then
                    TrackBar1.Value = 0
                    If _soundOut IsNot Nothing Then
                        _soundOut.Stop()
                        _soundOut.Dispose()
                        _soundOut = Nothing
                        If _equalizer IsNot Nothing Then
                            _equalizer.Dispose()
                            _equalizer = Nothing
                        End If
                    End If
                    SubMenuItem.Enabled = False
                    Timer2.Dispose()
                    Button1.ImageIndex = 0
                    TextBox4.Text = TextBox5.Text
                    Button5_Click(sender, e)
                    Exit Sub
                ElseIf Application.OpenForms().OfType(Of FormList).Any And FormList.ListView1.Items.Count > 1 And My.Settings.CList = True Then
                    ' Unlike the VLC branch, currentIndex starts at 0, so with no blue item the next entry
                    ' is item 1.
                    Dim currentIndex As Integer = 0
                    For ifng = 0 To FormList.ListView1.Items.Count - 1
                        If FormList.ListView1.Items(ifng).ForeColor = Color.Blue Then
                            currentIndex = ifng
                            Exit For
                        End If
                    Next
                    ' When the blue item is already the last entry, the else branch below stops
                    ' playback instead of wrapping around.
                    If currentIndex < FormList.ListView1.Items.Count - 1 Then
                        FormList.ListView1.Focus()
                        For cin = 0 To FormList.ListView1.Items.Count - 1
                            FormList.ListView1.Items(cin).ForeColor = Color.Black
                        Next
                        FormList.ListView1.Items(currentIndex + 1).Selected = True
                        FormList.ListView1.Items(currentIndex + 1).EnsureVisible()
                        FormList.ListView1.Items(currentIndex + 1).ForeColor = Color.Blue
                        ' Column 2 of the entry holds its location. An existing file goes to
                        ' Button5_Click, an address containing "http" goes to PlayLink with column
                        ' 1 as its name, and anything else shows the PlayTxt2 message.
                        If My.Computer.FileSystem.FileExists(FormList.ListView1.SelectedItems(0).SubItems(2).Text) Then
                            TextBox4.Text = FormList.ListView1.SelectedItems(0).SubItems(2).Text
                            Button5_Click(sender, e)
                        ElseIf FormList.ListView1.SelectedItems(0).SubItems(2).Text.Contains("http") Then
                            PlayLink(FormList.ListView1.SelectedItems(0).SubItems(2).Text, FormList.ListView1.SelectedItems(0).SubItems(1).Text)
                        Else
                            MsgBox(PlayTxt2, MsgBoxStyle.OkOnly, "Subs Player")
                        End If
                        Exit Sub
                    Else
                        TrackBar1.Value = 0
                        Label3.Text = ""
                        Label7.Text = ""
                        If _soundOut IsNot Nothing Then
                            _soundOut.Stop()
                            _soundOut.Dispose()
                            _soundOut = Nothing
                            If _equalizer IsNot Nothing Then
                                _equalizer.Dispose()
                                _equalizer = Nothing
                            End If
                        End If
                        SubMenuItem.Enabled = False
                        Timer2.Dispose()
                        Button1.ImageIndex = 0
                        If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
                        If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
                        Exit Sub
                    End If
                End If
                ' This is the CSCore end-of-track teardown used when no playlist action applies.
                ' Disposing Timer2 stops these ticks until a new playback starts it.
                TrackBar1.Value = 0
                If _soundOut IsNot Nothing Then
                    _soundOut.Stop()
                    _soundOut.Dispose()
                    _soundOut = Nothing
                    If _equalizer IsNot Nothing Then
                        _equalizer.Dispose()
                        _equalizer = Nothing
                    End If
                End If
                SubMenuItem.Enabled = False
                Timer2.Dispose()
                Button1.ImageIndex = 0
                If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
                If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
            End If
        Catch
            ' The outer Catch first tries to move to the next playlist entry, using the same
            ' blue-marker search with a start of 0.
            TrackBar1.Value = 0
            Label3.Text = ""
            Label7.Text = ""
            If Application.OpenForms().OfType(Of FormList).Any And FormList.ListView1.Items.Count > 1 And My.Settings.CList = True Then
                Dim currentIndex As Integer = 0
                For ifng = 0 To FormList.ListView1.Items.Count - 1
                    If FormList.ListView1.Items(ifng).ForeColor = Color.Blue Then
                        currentIndex = ifng
                        Exit For
                    End If
                Next
                If currentIndex < FormList.ListView1.Items.Count - 1 Then
                    For cin = 0 To FormList.ListView1.Items.Count - 1
                        FormList.ListView1.Items(cin).ForeColor = Color.Black
                    Next
                    FormList.ListView1.Items(currentIndex + 1).Selected = True
                    FormList.ListView1.Items(currentIndex + 1).EnsureVisible()
                    FormList.ListView1.Items(currentIndex + 1).ForeColor = Color.Blue
                    If My.Computer.FileSystem.FileExists(FormList.ListView1.SelectedItems(0).SubItems(2).Text) Then
                        TextBox4.Text = FormList.ListView1.SelectedItems(0).SubItems(2).Text
                        Button5_Click(sender, e)

                        ' The blue marker is reapplied after the new playback starts, so the
                        ' selected entry is the one marked as playing.
                        For cin = 0 To FormList.ListView1.Items.Count - 1
                            FormList.ListView1.Items(cin).ForeColor = Color.Black
                        Next
                        FormList.ListView1.SelectedItems(0).ForeColor = Color.Blue
                    ElseIf FormList.ListView1.SelectedItems(0).SubItems(2).Text.Contains("http") Then
                        PlayLink(FormList.ListView1.SelectedItems(0).SubItems(2).Text, FormList.ListView1.SelectedItems(0).SubItems(1).Text)

                        For cin = 0 To FormList.ListView1.Items.Count - 1
                            FormList.ListView1.Items(cin).ForeColor = Color.Black
                        Next
                        FormList.ListView1.SelectedItems(0).ForeColor = Color.Blue
                    Else
                        MsgBox(PlayTxt2, MsgBoxStyle.OkOnly, "Subs Player")
                    End If
                    Exit Sub
                Else
                    TrackBar1.Value = 0
                    Label3.Text = ""
                    Label7.Text = ""
                    If _soundOut IsNot Nothing Then
                        _soundOut.Stop()
                        _soundOut.Dispose()
                        _soundOut = Nothing
                        If _equalizer IsNot Nothing Then
                            _equalizer.Dispose()
                            _equalizer = Nothing
                        End If
                    End If
                    SubMenuItem.Enabled = False
                    Timer2.Dispose()
                    Button1.ImageIndex = 0
                    If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
                    If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
                    Exit Sub
                End If
            End If
            ' This point is reached only when the playlist condition above fails. Both engines are
            ' shut down, because the failure may have come from either of them.
            VlcControl1.Stop()
            VlcControl1.ResetMedia()
            If Tok1 IsNot Nothing Then
                Tok1.Cancel()
                Tok1 = Nothing
            End If
            If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
            SubMenuItem.Enabled = False
            If _soundOut IsNot Nothing Then
                _soundOut.Stop()
                _soundOut.Dispose()
                _soundOut = Nothing
                If _equalizer IsNot Nothing Then
                    _equalizer.Dispose()
                    _equalizer = Nothing
                End If
            End If
            Timer2.Dispose()
            Button1.ImageIndex = 0
            If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0
            If Application.OpenForms().OfType(Of ControlBar).Any Then ControlBar.Button1.ImageIndex = 0
        End Try
    End Sub

    ''' <summary>
    ''' Opens a web address in VLC and waits until it reports a time or length; mediaName names it
    ''' in the title and info label. The address becomes the last played (TextBox5), as a file
    ''' does in Button5_Click.
    ''' </summary>
    Private Sub PlayLink(link As String, mediaName As String)
        TextBox5.Text = link
        TextBox4.Text = ""
        ' Any running tick is stopped and the CSCore output is released, so only VLC plays the
        ' address.
        Timer2.Dispose()
        TrackBar1.Value = 0
        If _soundOut IsNot Nothing Then
            _soundOut.Stop()
            _soundOut.Dispose()
            _soundOut = Nothing
            If _equalizer IsNot Nothing Then
                _equalizer.Dispose()
                _equalizer = Nothing
            End If
        End If
        VlcControl1.ResetMedia()
        ' Waits 100 ms after ResetMedia while still pumping window messages, so the form stays
        ' responsive.
        Dim t As Date = DateTime.Now.AddSeconds(0.1)
        Do While DateTime.Now <= t
            Application.DoEvents()
        Loop
        Label5.Visible = False
        VlcControl1.SetMedia(link.Replace(" ", "%20").Replace("`", "%60").Replace("\", "/").Replace("|", "%7C").Replace("?", "").Replace("’", "%27").Replace("[", "%5B").Replace("]", "%5D").Replace("(", "%28").Replace(")", "%29"))
        VlcControl1.Play()
        VlcControl1.Audio.Volume = Convert.ToInt32(TrackBar2.Value)
        VlcControl1.Video.IsMouseInputEnabled = True
        VlcControl1.Video.IsKeyInputEnabled = True
        Label7.Text = ""
        ' Label3 is seeded with VLC's state name, such as "Opening", so the wait loop below starts
        ' in its waiting condition.
        Label3.Text = VlcControl1.State.ToString
        Dim timey As Date = DateTime.Now.AddSeconds(15)
        ' The loop ends once Label3 shows something other than the listed placeholders. Each pass
        ' writes "current / total", so it ends as soon as Time or Length is nonzero; while both
        ' are 0 it reads "00:00:00 / 00:00:00" and keeps waiting.
        Do Until Label3.Text <> "00:00:00 / 00:00:00" And Label3.Text <> "Opening" And Label3.Text <> "NothingSpecial" And Label3.Text <> "" And Label3.Text <> "Subs Player Explorer" And Label3.Text <> " " And Label3.Text <> "Stopped" And Label3.Text <> "Playing"
            ' Gives up after 15 seconds, restoring the play icon and leaving Timer2 stopped.
            If DateTime.Now >= timey Then
                MsgBox("Long Delay. Try again.", MsgBoxStyle.OkOnly, "Subs Player")
                Button1.ImageIndex = 0
                Exit Sub
            End If
            Dim cpos2 As TimeSpan = TimeSpan.FromMilliseconds(VlcControl1.Time)
            Dim total2 As TimeSpan = TimeSpan.FromMilliseconds(VlcControl1.Length)
            TrackBar1.Maximum = total2.TotalSeconds
            TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total2.Hours, total2.Minutes, total2.Seconds)
            Label3.Text = String.Format("{0:D2}:{1:D2}:{2:D2} / " & TimeTr & "", cpos2.Hours, cpos2.Minutes, cpos2.Seconds)
            Application.DoEvents()
        Loop
        ' The tick handler is started only after VLC reports a time or length, so its first run
        ' sees real values.
        Timer2.Start()
        Button1.ImageIndex = 1
        Text7.Visible = False
        Dim endfn As String = link
        If endfn Is Nothing Then endfn = ""
        Dim substring2 As Integer = InStrRev(endfn, "/")
        Me.Text = "Subs Player - " + mediaName + " "
        LabelTitle.Text = Me.Text
        Dim channelCount As Integer = 0
        Dim SAMPLERATE6 As Integer = 0
        Dim kindofAudio6 As String = ""
        ' When several audio tracks exist, the last one listed sets the channel count and rate.
        For Each app2 As MediaTrack In VlcControl1.GetCurrentMedia.Tracks
            If app2.Type = MediaTrackTypes.Audio Then
                Dim audio1 As AudioTrack = DirectCast(app2.TrackInfo, AudioTrack)
                channelCount = audio1.Channels
                SAMPLERATE6 = audio1.Rate
            End If
        Next
        ' Exactly two channels shows "Stereo". Any other count, including 0 when no audio track
        ' was found, shows "Joint Stereo".
        If channelCount = 2 Then kindofAudio6 = "Stereo" Else kindofAudio6 = "Joint Stereo"
        ' The info label is the name on one line and the rate and mode on the next, for example
        ' "Radio" followed by "44100 Hz  Stereo".
        Label5.Text = mediaName & vbNewLine & SAMPLERATE6 & " Hz" & "  " & kindofAudio6
        Label5.Visible = True
    End Sub

End Class
