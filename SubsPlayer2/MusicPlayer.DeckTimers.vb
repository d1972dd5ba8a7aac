' Two per-tick handlers drive decks A and B. Each one smooths that deck's level meters and shares
' master peak bars with the other deck. It applies beat-length loops, redraws the progress bar,
' blinks a colour near the end of the track, starts the other deck through auto-mix or the
' playlist, and closes the deck when the track finishes. The form's load and closing handlers set
' up the window and controls, then later stop and dispose every timer, audio output and background
' task before saving the playlist to application settings.
Imports CSCore
Imports CSCore.SoundOut
Imports CSlider
Imports CSCore.Streams.Effects
Imports CSCore.CoreAudioAPI
Imports CSCore.Streams
Imports CSCore.SoundIn
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Runtime.CompilerServices
Imports SoundTouchWrapper
Imports System.Collections.Concurrent

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Attribute id that MusicPlayer_Load passes to DwmSetWindowAttribute to ask for rounded window
    ''' corners.
    ''' </summary>
    Private Const DWMWA_WINDOW_CORNER_PREFERENCE As Integer = 33


    ''' <summary>
    ''' Deck A tick: updates the meters first, then does all playback work only while _soundOutA
    ''' exists, so with no track loaded only the meters keep falling.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The mono meter reads lastValue, while the left and right meters read
        ' volumeLeft/volumeRight under their own locks, since those are written elsewhere.
        Dim timerParameter = lastValue
        Dim intRight As Integer, intLeft As Integer, CurrentBpm As Double
        Dim CurrentPlayBackTime As Double, TotalSongTime As Double
        SyncLock valueLockR
            intRight = CInt(volumeRight)
        End SyncLock

        SyncLock valueLockL
            intLeft = CInt(volumeLeft)
        End SyncLock

        ' Falling values drop by only 2 per tick, while rising values jump at once, giving a
        ' fast-attack, slow-release meter; from 0 to -20, the display takes 10 ticks to get there.
        If timerParameter < displayedValue Then
            displayedValue -= 2
        Else
            displayedValue = timerParameter
        End If

        ' Utilisation de CSng pour convertir la valeur en Single
        Dim value As Single = CSng(displayedValue)

        ' Clamp the value
        If value < -60 Then
            value = -60
        End If
        ' Only the local copy is clamped to -60..0; the displayedValue field itself keeps the
        ' unclamped number for the next tick's comparison.
        If value > 0 Then
            value = 0
        End If

        ' Mise à jour des valeurs gauche
        If intLeft < displayedValueL Then
            displayedValueL -= 2
        Else
            displayedValueL = intLeft
        End If

        Dim valueLeft As Single = CSng(displayedValueL)

        ' Clamp the left value
        If valueLeft < -60 Then
            valueLeft = -60
        End If
        If valueLeft > 0 Then
            valueLeft = 0
        End If

        ' Mise à jour des valeurs droites
        If intRight < displayedValueR Then
            displayedValueR -= 2
        Else
            displayedValueR = intRight
        End If

        Dim valueRight As Single = CSng(displayedValueR)

        ' Clamp the right value
        If valueRight < -60 Then
            valueRight = -60
        End If
        If valueRight > 0 Then
            valueRight = 0
        End If

        ' Mise à jour du pourcentage pour les VerticalBarProgess
        Dim levelPercent As Integer = CInt(((value + 60) / 60) * 100)
        ' Maps -60..0 linearly onto 0..100 percent; -30 gives ((−30+60)/60)*100 = 50, -60 gives 0
        ' and 0 gives 100.
        levelPercentL = CInt(((valueLeft + 60) / 60) * 100)
        levelPercentR = CInt(((valueRight + 60) / 60) * 100)
        DrawVerticalProgress(VerticalBar, levelPercent, 1)

        ' levelPercentL2/R2 hold deck B's last percentages from Timer2_Tick, so each master bar is
        ' drawn by whichever deck is currently louder.
        If levelPercentL > levelPercentL2 Then
            DrawHorizontalBar(MasterPeakL, levelPercentL)
        End If

        If levelPercentR > levelPercentR2 Then
            DrawHorizontalBar(MasterPeakR, levelPercentR)
        End If


        ' Adjusted position and length come from the pitch shifter, so they follow the
        ' tempo-changed timeline rather than the raw file time.
        If _soundOutA IsNot Nothing Then
            CurrentPlayBackTime = _pitchShifterA.AdjustedPositionSeconds
            TotalSongTime = _pitchShifterA.AdjustedLength.TotalSeconds
            ' A zero length leaves the rest of the tick undone, which also keeps the progress
            ' division below from dividing by zero.
            If TotalSongTime = 0 Then Exit Sub

            ' Loop length in milliseconds comes from the deck BPM scaled by tempo; with ChangeBpmA
            ' 120 and Tempo 1, MsPerBeatA is 60000/120 = 500.
            If Loop1Enabled Then
                Dim MsConvertA = _pitchShifterA.AdjustedPositionSeconds * 1000
                CurrentBpm = ChangeBpmA * _pitchShifterA.Tempo
                Dim MsPerBeatA As Double = 60000 / CurrentBpm
                ' An unmatched caption leaves LoopA1 at its value from an earlier tick.
                Select Case Loop1.Text
                    Case "Loop 1"
                        LoopA1 = 1
                    Case "Loop 2"
                        LoopA1 = 2
                    Case "Loop 4"
                        LoopA1 = 4
                    Case "Loop 8"
                        LoopA1 = 8
                    Case "Loop 16"
                        LoopA1 = 16
                    Case "Loop 32"
                        LoopA1 = 32
                    Case "Loop 64"
                        LoopA1 = 64
                End Select
                ' With Tempo 1, Loop1Start 10000 and "Loop 4", the jump fires once the position
                ' reaches 10000 + 500*4 = 12000 ms.
                If (MsConvertA * _pitchShifterA.Tempo) >= (Loop1Start + (MsPerBeatA * LoopA1 * _pitchShifterA.Tempo)) Then
                    Dim volume = _soundOutA.Volume
                    ' Output is muted around the seek and the previous volume restored afterwards;
                    ' the second output _soundOutAH, when present, is moved to the same point so
                    ' both stay aligned.
                    _soundOutA.Volume = 0
                    _soundOutA.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Loop1Start))
                    If _soundOutAH IsNot Nothing Then
                        _soundOutAH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Loop1Start))
                    End If
                    _soundOutA.Volume = volume
                    CurrentPlayBackTime = _pitchShifterA.AdjustedPositionSeconds
                End If
            End If

            ' Progress pixel is the played fraction of BmpWid; 90 s of 180 s on an 800-pixel
            ' bitmap gives x = 400.
            _currentPlaybackX = CInt((CurrentPlayBackTime / TotalSongTime) * BmpWid)
            DrawProgress(pictureBoxTop)
            ' In the last 31000 ms of raw time, ColA toggles between White and HotPink each time
            ' the counter passes 31, i.e. every 32 ticks; any other colour never toggles.
            If _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 31000 Then
                ColCountA += 1
                If ColA = Color.White AndAlso ColCountA > 31 Then
                    ColA = Color.HotPink
                    ColCountA = 0
                ElseIf ColA = Color.HotPink AndAlso ColCountA > 31 Then
                    ColA = Color.White
                    ColCountA = 0
                End If
            End If
            ' Auto-mix is armed only while Button20 is Crimson and deck B is empty. A set end
            ' point (EndA1 in raw ms) takes priority. Otherwise the mode caption, matched exactly
            ' including its line break, picks the lead time before the end: Extend 28 s, Normal 20
            ' s, SpeedUp 15 s, Hard 12 s, Immediate 8 s.
            If EndAEnabled = True AndAlso EndA1 <> 0 Then
                If Button20.BackColor = Color.Crimson Then
                    If _pitchShifterA.GetPosition().TotalMilliseconds >= EndA1 Then
                        If _soundOutB Is Nothing Then
                            AutoMix2_Click(sender, e)
                        End If
                    End If
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 28000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
                If _soundOutB Is Nothing Then
                    AutoMix2_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 20000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
                If _soundOutB Is Nothing Then
                    AutoMix2_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 15000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
                If _soundOutB Is Nothing Then
                    AutoMix2_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 12000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
                If _soundOutB Is Nothing Then
                    AutoMix2_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 8000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate" Then
                If _soundOutB Is Nothing Then
                    AutoMix2_Click(sender, e)
                End If
            End If
            ' This test runs on every tick, so AutoPlaylist is called again on each tick for as
            ' long as the track is past 2 s, deck B is empty and AutoPlayPlaylist is set.
            If _pitchShifterA.GetPosition().TotalMilliseconds >= 2000 AndAlso _soundOutB Is Nothing AndAlso AutoPlayPlaylist = True Then
                AutoPlaylist()
            End If

            ' Within 50 ms of the raw end the deck is closed through Button6_Click, and the time
            ' label is not updated on that tick.
            If _pitchShifterA.GetPosition().TotalMilliseconds >= _pitchShifterA.GetLength().TotalMilliseconds - 50 Then
                Button6_Click(sender, e)
            Else
                ' Both times are in the adjusted timeline and shown as hh:mm:ss, for example
                ' 00:01:30/00:03:00.
                LblTime.Text = String.Format("{0:hh\:mm\:ss}/{1:hh\:mm\:ss}",
                TimeSpan.FromSeconds(CurrentPlayBackTime),
                TimeSpan.FromSeconds(TotalSongTime))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deck B mirror of Timer_Tick: same meter smoothing and the same locks, with its own _2
    ''' fields, VerticalBar2, Loop2, BmpWid2 and LblTime2.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timerParameter = lastValue2
        Dim intRight As Integer, intLeft As Integer, CurrentBpm As Double
        Dim CurrentPlayBackTime As Double, TotalSongTime As Double
        SyncLock valueLockR
            intRight = CInt(volumeRight2)
        End SyncLock

        SyncLock valueLockL
            intLeft = CInt(volumeLeft2)
        End SyncLock

        If timerParameter < displayedValue2 Then
            displayedValue2 -= 2
        Else
            displayedValue2 = timerParameter
        End If

        ' Utilisation de CSng pour convertir la valeur en Single
        Dim value2 As Single = CSng(displayedValue2)

        ' Clamp the value
        If value2 < -60 Then
            value2 = -60
        End If
        If value2 > 0 Then
            value2 = 0
        End If

        ' Mise à jour des valeurs gauche
        If intLeft < displayedValueL2 Then
            displayedValueL2 -= 2
        Else
            displayedValueL2 = intLeft
        End If

        Dim valueLeft2 As Single = CSng(displayedValueL2)

        ' Clamp the left value
        If valueLeft2 < -60 Then
            valueLeft2 = -60
        End If
        If valueLeft2 > 0 Then
            valueLeft2 = 0
        End If

        ' Mise à jour des valeurs droites
        If intRight < displayedValueR2 Then
            displayedValueR2 -= 2
        Else
            displayedValueR2 = intRight
        End If

        Dim valueRight2 As Single = CSng(displayedValueR2)

        ' Clamp the right value
        If valueRight2 < -60 Then
            valueRight2 = -60
        End If
        If valueRight2 > 0 Then
            valueRight2 = 0
        End If

        ' Mise à jour du pourcentage pour les VerticalBarProgess
        Dim levelPercent2 As Integer = CInt(((value2 + 60) / 60) * 100)
        ' These percentages are read by Timer_Tick for its master-bar comparison, so the two
        ' handlers depend on each other's last values.
        levelPercentL2 = CInt(((valueLeft2 + 60) / 60) * 100)
        levelPercentR2 = CInt(((valueRight2 + 60) / 60) * 100)
        DrawVerticalProgress(VerticalBar2, levelPercent2, 2)

        ' Deck B draws the shared master bars only when it is louder than deck A's last
        ' percentage.
        If levelPercentL2 > levelPercentL Then
            DrawHorizontalBar(MasterPeakL, levelPercentL2)
        End If

        If levelPercentR2 > levelPercentR Then
            DrawHorizontalBar(MasterPeakR, levelPercentR2)
        End If

        ' Playback work for deck B mirrors deck A, with ChangeBpmB, Loop2Start and the second
        ' output _soundOutBH.
        If _soundOutB IsNot Nothing Then
            CurrentPlayBackTime = _pitchShifterB.AdjustedPositionSeconds
            TotalSongTime = _pitchShifterB.AdjustedLength.TotalSeconds
            If TotalSongTime = 0 Then Exit Sub

            If Loop2Enabled Then
                Dim MsConvertB = _pitchShifterB.AdjustedPositionSeconds * 1000
                CurrentBpm = ChangeBpmB * _pitchShifterB.Tempo
                Dim MsPerBeatB As Double = 60000 / CurrentBpm
                Select Case Loop2.Text
                    Case "Loop 1"
                        LoopB1 = 1
                    Case "Loop 2"
                        LoopB1 = 2
                    Case "Loop 4"
                        LoopB1 = 4
                    Case "Loop 8"
                        LoopB1 = 8
                    Case "Loop 16"
                        LoopB1 = 16
                    Case "Loop 32"
                        LoopB1 = 32
                    Case "Loop 64"
                        LoopB1 = 64
                End Select
                ' Same loop test as deck A; with ChangeBpmB 128, Tempo 1 and "Loop 8", the jump
                ' comes 60000/128*8 = 3750 ms after Loop2Start.
                If (MsConvertB * _pitchShifterB.Tempo) >= (Loop2Start + (MsPerBeatB * LoopB1 * _pitchShifterB.Tempo)) Then
                    Dim volume = _soundOutB.Volume
                    _soundOutB.Volume = 0
                    _soundOutB.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Loop2Start))
                    If _soundOutBH IsNot Nothing Then
                        _soundOutBH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Loop2Start))
                    End If
                    _soundOutB.Volume = volume
                    CurrentPlayBackTime = _pitchShifterB.AdjustedPositionSeconds
                End If
            End If

            ' Uses _currentPlaybackX1 and BmpWid2, which DrawProgress2 reads for the lower deck's
            ' progress bar.
            _currentPlaybackX1 = CInt((CurrentPlayBackTime / TotalSongTime) * BmpWid2)
            DrawProgress2(pictureBoxTop2)
            ' Colour blink for deck B runs on ColB/ColCountB with the same 31000 ms window and
            ' 32-tick period.
            If _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 31000 Then
                ColCountB += 1
                If ColB = Color.White AndAlso ColCountB > 31 Then
                    ColB = Color.HotPink
                    ColCountB = 0
                ElseIf ColB = Color.HotPink AndAlso ColCountB > 31 Then
                    ColB = Color.White
                    ColCountB = 0
                End If
            End If
            ' Deck B's end point and mode lead times mirror deck A, but trigger AutoMix1_Click and
            ' require deck A to be empty.
            If EndBEnabled = True AndAlso EndB1 <> 0 Then
                If _pitchShifterB.GetPosition().TotalMilliseconds >= EndB1 Then
                    If Button20.BackColor = Color.Crimson Then
                        If _soundOutA Is Nothing Then
                            AutoMix1_Click(sender, e)
                        End If
                    End If
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 28000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
                If _soundOutA Is Nothing Then
                    AutoMix1_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 20000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
                If _soundOutA Is Nothing Then
                    AutoMix1_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 15000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
                If _soundOutA Is Nothing Then
                    AutoMix1_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 12000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
                If _soundOutA Is Nothing Then
                    AutoMix1_Click(sender, e)
                End If
            ElseIf Button20.BackColor = Color.Crimson AndAlso _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 8000 AndAlso AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate" Then
                If _soundOutA Is Nothing Then
                    AutoMix1_Click(sender, e)
                End If
            End If
            ' Playlist advance from deck B requires deck A to be empty and repeats on each tick
            ' while the conditions hold.
            If _pitchShifterB.GetPosition().TotalMilliseconds >= 2000 AndAlso _soundOutA Is Nothing AndAlso AutoPlayPlaylist = True Then
                AutoPlaylist()
            End If

            ' Reaching the last 50 ms closes deck B through Button7_Click.
            If _pitchShifterB.GetPosition().TotalMilliseconds >= _pitchShifterB.GetLength().TotalMilliseconds - 50 Then
                Button7_Click(sender, e)
            Else
                LblTime2.Text = String.Format("{0:hh\:mm\:ss}/{1:hh\:mm\:ss}",
                   TimeSpan.FromSeconds(CurrentPlayBackTime),
                   TimeSpan.FromSeconds(TotalSongTime))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by Label1 and Label2 so both accept drops.
    ''' </summary>
    Private Sub Drag_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Label2.DragEnter, Label1.DragEnter
        ' Any error while inspecting the drag data is skipped, leaving the drop effect at whatever
        ' it already was.
        On Error Resume Next
        ' Plain strings and file lists are both accepted as a copy; every other format is refused.
        If (e.Data.GetDataPresent(GetType(String)) Or e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Sets up window styling, key handling, flicker-free drawing and list sizes, and derives Hz
    ''' from the monitor refresh rate.
    ''' </summary>
    Private Sub MusicPlayer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any exception from the corner-rounding call is swallowed so loading continues with
        ' square corners.
        Try
            Dim value As Integer = DwmWindowCornerPreference.DWMWCP_ROUND
            DwmSetWindowAttribute(Handle, DWMWA_WINDOW_CORNER_PREFERENCE, value, Marshal.SizeOf(value))
        Catch ex As Exception

        End Try
        BtnClose.Text = ChrW(&HE8BB)
        BtnMinimize.Text = ChrW(&HE921)
        ' On Windows 7 the glyph captions are replaced by plain characters in Segoe UI, with the
        ' minimize sign aligned to the bottom.
        If IsWindows7() Then
            BtnClose.Font = New Font("Segoe UI", 9)
            BtnMinimize.Font = New Font("Segoe UI", 11)
            BtnMinimize.TextAlign = ContentAlignment.BottomCenter
            BtnClose.Text = "✖"
            BtnMinimize.Text = "─"
        End If
        ' Activer la prise d'événements de clavier
        Me.KeyPreview = True

        ' Custom renderer for the menu strip; KeyPreview just above lets the form see key presses
        ' before the focused control.
        MenuStrip1.Renderer = New NoHoverToolStripRenderer()
        ' Form height follows the primary screen's working area minus 12 pixels.
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height - 12
        ' Double buffering is enabled on every control that the tick handlers and drawing routines
        ' repaint, which reduces flicker.
        EnableDoubleBuffering(VerticalBar)
        EnableDoubleBuffering(VerticalBar2)
        EnableDoubleBuffering(PictureBox1)
        EnableDoubleBuffering(PictureBox2)
        EnableDoubleBuffering(PictureBox3)
        EnableDoubleBuffering(pictureBoxTop)
        EnableDoubleBuffering(pictureBoxTop2)
        EnableDoubleBuffering(PictureBox4)
        EnableDoubleBuffering(PictureBox5)
        EnableDoubleBuffering(MasterPeakL)
        EnableDoubleBuffering(MasterPeakR)
        ListView1.Height = SplitContainer2.Panel2.Height
        ListView1.Width = SplitContainer2.Panel2.Width
        ListView2.Height = SplitContainer1.Panel2.Height
        ListView2.Width = SplitContainer1.Panel2.Width
        ' Hz is the frame time in whole milliseconds; 60 Hz gives CInt(16.67) = 17 and 144 Hz
        ' gives 7. A result of 0 or less leaves Hz unchanged.
        Dim TRHz As Integer = GetMonitorRefreshRate()
        If TRHz > 0 Then
            Hz = CInt(1000 / TRHz)
        End If

    End Sub

    ''' <summary>
    ''' Stopping the timers first keeps their ticks from running against the outputs disposed below.
    ''' </summary>
    Private Sub MusicPlayer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        _timer.Stop() : _timer.Dispose()
        _timer2.Stop() : _timer2.Dispose()
        _timerA.Stop() : _timerA.Dispose()
        TimerMixA.Stop() : TimerMixA.Dispose()
        TimerMixB.Stop() : TimerMixB.Dispose()
        ' Each audio output is stopped before it is disposed, and only when it exists.
        If _soundOutA IsNot Nothing Then
            _soundOutA.Stop()
            _soundOutA.Dispose()
        End If

        If _soundOutAH IsNot Nothing Then
            _soundOutAH.Stop()
            _soundOutAH.Dispose()
        End If

        If _soundOutB IsNot Nothing Then
            _soundOutB.Stop()
            _soundOutB.Dispose()
        End If

        ' Render loops are stopped, then the FFT tasks are cancelled through their tokens before
        ' their background processing is stopped.
        StopRenderB()
        StopRenderA()

        If fftTaskCTSA IsNot Nothing Then
            fftTaskCTSA.Cancel()
            StopFFTBackgroundProcessing()
        End If

        If fftTaskCTSB IsNot Nothing Then
            fftTaskCTSB.Cancel()
            StopFFTBackgroundProcessing2()
        End If

        If _soundOutBH IsNot Nothing Then
            _soundOutBH.Stop()
            _soundOutBH.Dispose()
            _soundOutBH = Nothing
        End If

        If _equalizerA IsNot Nothing Then
            _equalizerA.Dispose()
            _equalizerA = Nothing
        End If

        If _equalizerB IsNot Nothing Then
            _equalizerB.Dispose()
            _equalizerB = Nothing
        End If

        _timerMic.Stop() : _timerMic.Dispose()
        If micVolume IsNot Nothing Then micVolume.Dispose()
        If capture1 IsNot Nothing Then
            capture1.Stop()
            capture1.Dispose()
        End If

        ' The reader thread is aborted only if it exists and is still running.
        If readThread IsNot Nothing AndAlso readThread.IsAlive Then
            readThread.Abort()
        End If

        ' The playlist is saved only when the list has items, so an empty list leaves the
        ' previously saved playlist in settings.
        If ListView2.Items.Count > 0 Then
            'Save the Playlist in data.
            ' Construire une ligne unique pour stocker toutes les données de la ligne
            Dim line As String = ""
            ' Each record holds the Tag plus subitems 1 to 9 trimmed and joined by ❋, with records
            ' separated by a non-breaking space; every item therefore needs at least ten subitems.
            For Each item As Windows.Forms.ListViewItem In ListView2.Items
                ' Entries whose Tag contains "http" are left out of the saved playlist.
                If Not item.Tag.ToString.Contains("http") Then
                    Dim listData() As String = {item.Tag.ToString, item.SubItems(1).Text.Trim, item.SubItems(2).Text.Trim, item.SubItems(3).Text.Trim, item.SubItems(4).Text.Trim, item.SubItems(5).Text.Trim, item.SubItems(6).Text.Trim, item.SubItems(7).Text.Trim, item.SubItems(8).Text.Trim, item.SubItems(9).Text.Trim}
                    ' Joindre les sous-éléments de la ligne avec ❋ comme séparateur
                    Dim joinedLine As String = String.Join("❋", listData)
                    ' Ajouter la ligne jointe à la chaîne de résultat, avec une espace insécable comme séparateur
                    line &= joinedLine & ChrW(&HA0)
                End If
            Next
            ' Écrire dans les paramètres de l'application
            My.Settings.SMPlayList = line.Trim
            ' Trim removes the trailing non-breaking space, since .NET treats it as whitespace; if
            ' every item is skipped, an empty string is saved.
            My.Settings.Save()
        End If
        ' Forces a collection and waits for finalizers, so objects released above are finalized
        ' before the form finishes closing.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Closes deck A; Timer_Tick also calls it when the track reaches its end.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ButA_Close()
    End Sub
End Class
