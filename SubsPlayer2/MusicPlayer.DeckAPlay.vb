' Starts, pauses and resumes deck A of the DJ player from one button. On the first press, a song
' must be loaded and no output may exist yet. The press picks the playback device and an optional
' headphone device from settings by friendly name and builds the audio chains off the UI thread.
' It then picks a start mode from AutoBeat, deck B's state and the AutoMix mode, and applies cue
' points, BPM sync, crossfader volume, timers and the render loop. Later presses switch between
' pause and play. State is shared through Program fields and form fields such as _soundOutA,
' _pitchShifterA and deck B's output.
Imports Melanchall.DryWetMidi.Common
Imports System.Drawing.Text
Imports System.Buffers
Imports System.Numerics
Imports System.Data.SqlTypes
Imports Un4seen.Bass
Imports CSCore.SoundOut
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.CoreAudioAPI
Imports CSlider
Imports SoundTouchWrapper
Imports ListViewEmbeddedControls
Imports TagLib
Imports System.Windows.Threading
Imports System.Net.Http
Imports System.Web
Imports CSCore.DSP
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.EventArgs

Partial Public Class MusicPlayer
    Inherits Form

    ''' <summary>
    ''' Builds deck A's chain on _soundOutA: decoder at 48030 Hz, the equalizer GetEqualiserA makes,
    ''' the SoundTouch source _pitchShifterA, and the notification stream that feeds the meters and
    ''' the beat detection (OnSingleBlockRead). Button5_Click builds the headphone chain itself.
    ''' </summary>
    Private Sub InitializeDeckA()
        GetEqualiserA(SongA)
        ' The SoundTouch source sits after the equalizer, so tempo and pitch changes on
        ' _pitchShifterA act on the equalized signal, and the notification stream sees the final
        ' samples.
        notificationStream = New CSCore.Streams.SingleBlockNotificationStream(_equalizerA.AppendSource(Function(x) New SoundTouchSampleSource(x), _pitchShifterA))
        AddHandler notificationStream.SingleBlockRead, AddressOf OnSingleBlockRead
        _soundOutA.Initialize(notificationStream.ToWaveSource())
    End Sub

    ''' <summary>
    ''' Plain start: deck A's output and, if there is one, its headphone output.
    ''' </summary>
    Private Sub StartDeckA()
        _soundOutA.Play()
        If _soundOutAH IsNot Nothing Then _soundOutAH.Play()
    End Sub

    ''' <summary>
    ''' AutoBeat: while deck B plays, deck A waits for deck B's next detected beat (at most 2 s) and
    ''' starts on it; with deck B silent it starts at once.
    ''' </summary>
    Private Sub StartDeckAAutoBeat()
        If _soundOutB IsNot Nothing AndAlso _soundOutB.PlaybackState = PlaybackState.Playing Then
            ' The lambda is read again on every polling pass, so a beat counted elsewhere while
            ' this thread sleeps ends the wait.
            WaitForNextBeat(Function() beatIndexB)
        End If
        StartDeckA()
    End Sub

    ''' <summary>Waits until the other deck's detected beat count moves on, at most 2 s.</summary>
    Private Shared Sub WaitForNextBeat(beatIndex As Func(Of Integer))
        Dim beat As Integer = beatIndex()
        Dim waitBeat As Stopwatch = Stopwatch.StartNew()
        ' Polls once per millisecond. The loop ends when the count changes or after 2000 ms, so a
        ' deck B with no detected beats delays the start by at most two seconds.
        While beat = beatIndex() AndAlso waitBeat.ElapsedMilliseconds < 2000
            Threading.Thread.Sleep(1)
        End While
    End Sub

    ''' <summary>
    ''' Deck B plays: deck A starts on its beat and TimerA_Tick keeps the two beats together.
    ''' </summary>
    Private Sub StartDeckAWithBeatSync()
        Program.MixAB = True
        StartDeckAAutoBeat()
    End Sub

    ''' <summary>
    ''' Deck B plays in Immediate mode: AutoMix1_Click starts deck A and hands over from deck B.
    ''' Otherwise deck A simply starts.
    ''' </summary>
    Private Sub StartDeckAWithAutoMix()
        ' No null check is needed here, because Button5_Click calls this only inside its
        ' _soundOutB IsNot Nothing branch.
        If _soundOutB.PlaybackState = PlaybackState.Playing Then
            ' Invoke is needed because this runs on a Task.Run worker, and AutoMix1_Click touches
            ' form controls that belong to the UI thread.
            Me.Invoke(Sub() AutoMix1_Click(Me, EventArgs.Empty))
        Else
            StartDeckA()
        End If
    End Sub

    ''' <summary>
    ''' Has no summary. On the first press it builds and starts deck A. On later presses it pauses a
    ''' playing deck or resumes a paused one, and both outputs follow.
    ''' </summary>
    Private Async Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If SongA <> "" Then
            If _soundOutA Is Nothing Then
                ' The previous equalizer is disposed so that GetEqualiserA builds a fresh one for
                ' the new chain.
                If Module1._equalizerA IsNot Nothing Then
                    Module1._equalizerA.Dispose()
                    Module1._equalizerA = Nothing
                End If
                Dim device As MMDevice = Nothing
                LblTime.Text = "00:00:00/00:00:00"
                Dim devices As MMDeviceCollection = New MMDeviceEnumerator().EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)
                Dim index As Integer = -1
                Dim deviceName As String = My.Settings.Djplayback
                ' Each pass that finds no match sets the default console endpoint, so an unmatched
                ' name falls back to the default device. If no active devices exist, device stays
                ' Nothing.
                For i As Integer = 0 To devices.Count - 1
                    If devices(i).FriendlyName.Contains(deviceName) Then
                        index = i
                        device = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(index)
                        Exit For
                    End If
                    device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, Role.Console)
                Next
                Dim deviceId As String = ""
                If device IsNot Nothing Then
                    ' Keeps the text after the last "{" and strips the braces. The DirectSound
                    ' fallback needs this as a Guid.
                    Dim pos As Integer = InStrRev(device.DeviceID, "{")
                    deviceId = Mid(device.DeviceID, pos).Replace("{", "").Replace("}", "")
                End If
                If WasapiOut.IsSupportedOnCurrentPlatform Then
                    _soundOutA = New WasapiOut() With {.Device = device, .Latency = 100}
                Else
                    _soundOutA = New DirectSoundOut() With {.Device = New Guid(deviceId)}
                End If
                ' Clears loop and cue values left over from the previous song before the new
                ' markers are read.
                Program.Loop1Enabled = False
                Program.Loop1Start = 0
                Program.StartA1 = 0
                Program.EndA1 = 0
                ' A headphone chain is built only when a separate, non-default headphone device is
                ' configured. Otherwise _soundOutAH stays as it was, and later calls skip it when
                ' it is Nothing.
                If My.Settings.Djheadphones <> My.Settings.Djplayback And My.Settings.Djheadphones <> "Default" Then
                    Dim headDevice As MMDevice = Nothing
                    index = -1
                    deviceName = My.Settings.Djheadphones
                    For i As Integer = 0 To devices.Count - 1
                        If devices(i).FriendlyName.Contains(deviceName) Then
                            index = i
                            headDevice = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(index)
                            Exit For
                        End If
                        headDevice = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, Role.Console)
                    Next
                    deviceId = ""
                    If headDevice IsNot Nothing Then
                        Dim pos As Integer = InStrRev(headDevice.DeviceID, "{")
                        deviceId = Mid(headDevice.DeviceID, pos).Replace("{", "").Replace("}", "")
                    End If
                    If WasapiOut.IsSupportedOnCurrentPlatform Then
                        _soundOutAH = New WasapiOut() With {.Device = headDevice, .Latency = 100}
                    Else
                        _soundOutAH = New DirectSoundOut() With {.Device = New Guid(deviceId)}
                    End If
                    Dim Mp3 As Uri = MediaUri(SongA)
                    Await Task.Run(
Sub()
    ' Mirrors deck A's chain at the same 48030 Hz rate, but with no equalizer and no meters. Its
    ' own SoundTouch instance gets the same tempo below, so both outputs run at the same speed.
    _soundOutAH.Initialize(CodecFactory.Instance.GetCodec(Mp3).ChangeSampleRate(48030).ToSampleSource().AppendSource(Function(x) New SoundTouchSampleSource(x), _pitchShifterAH).ToWaveSource())
End Sub)
                    _pitchShifterAH.Tempo = Program.TempoA
                End If
                Await Task.Run(AddressOf InitializeDeckA)
                _pitchShifterA.Tempo = Program.TempoA
                ' PitchA stores tempo × 100. For example, a tempo of 1.05 gives 105, and the
                ' tooltip shows 105/100 − 1 = 0.05.
                PitchA.Value = CInt(_pitchShifterA.Tempo * 100)
                ToolTip1.SetToolTip(PitchA, String.Format("{0:F2}", CSng(PitchA.Value) / 100 - 1))
                APitch.Value = 0
                _pitchShifterA.Pitch = 1
                ToolTip1.SetToolTip(APitch, CStr(0))
                If AutoBeat.Checked Then
                    If _soundOutB IsNot Nothing Then
                        ' With deck B playing and the mode not Immediate, deck A starts on B's
                        ' beat under beat sync. Otherwise StartDeckAWithAutoMix decides between
                        ' AutoMix1_Click and a plain start.
                        If _soundOutB.PlaybackState = PlaybackState.Playing AndAlso AutoMixMode.Text <> String.Format("AutoMix Mode:{0}Immediate", vbCrLf) Then
                            Await Task.Run(AddressOf StartDeckAWithBeatSync)
                        Else
                            Await Task.Run(AddressOf StartDeckAWithAutoMix)
                        End If
                    Else
                        ' With no deck B output, the AutoBeat start finds nothing playing and
                        ' starts at once.
                        Await Task.Run(AddressOf StartDeckAAutoBeat)
                    End If
                Else
                    Await Task.Run(AddressOf StartDeckA)
                End If
                If CDbl(NumericUpDown1.Value) > 0 Then
                    ' The numeric boxes hold seconds, and the markers are kept in ms. For example,
                    ' 12.5 becomes 12500.
                    Program.StartA1 = CDbl(NumericUpDown1.Value * 1000)
                End If
                If CDbl(NumericUpDown2.Value) > 0 Then
                    Program.EndA1 = CDbl(NumericUpDown2.Value * 1000)
                End If
                If Program.StartAEnabled AndAlso Program.StartA1 <> 0 Then
                    ' The seek happens after playback has started, so the first moments may come
                    ' from the old position.
                    _soundOutA.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Program.StartA1))
                End If
                If _soundOutAH IsNot Nothing Then
                    ' The headphone output is started again here. Its volume is set from
                    ' ColorSlider1 and it is moved to the same cue point, so it stays aligned with
                    ' the main output.
                    _soundOutAH.Play()
                    _soundOutAH.Volume = CSng(ColorSlider1.Value / 100)
                    If Program.StartAEnabled AndAlso Program.StartA1 <> 0 Then
                        _soundOutAH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(Program.StartA1))
                    End If
                End If
                StartFFTBackgroundProcessing()
                ' The target tempo is the ratio of the BPMs. For example, LBpm2 100 and ChangeBpmA
                ' 120 give a tempo of 100 / 120 = 0.833 and PitchA 83. Differences of 50 or more
                ' are ignored.
                If AutoSync.Checked AndAlso (LBpm1.Text <> "-" And LBpm2.Text <> "-") Then
                    Dim bpmDiff As Double = CDbl(LBpm2.Text) - Program.ChangeBpmA
                    If Math.Abs(bpmDiff) < 50 Then
                        Program.TempoA = CSng(CDbl(LBpm2.Text) / Program.ChangeBpmA)
                        PitchA.Value = CInt(Program.TempoA * 100)
                        ToolTip1.SetToolTip(PitchA, String.Format("{0:F2}", CSng(PitchA.Value) / 100 - 1))
                        LBpm1.Text = String.Format("{0:F2}", CDbl(LBpm2.Text))
                        If _soundOutAH IsNot Nothing Then
                            _pitchShifterAH.Tempo = Program.TempoA
                        End If
                    End If
                End If
                ' ColorSlider3 works as a crossfader. Deck A stays at full slider volume when it
                ' is at zero or negative, and is reduced when it is positive. For example,
                ' ColorSlider1 80 and ColorSlider3 25 give 0.8 − 0.8 × 0.25 = 0.6.
                If ColorSlider3.Value <> 0 Then
                    If ColorSlider3.Value < 0 Then
                        _soundOutA.Volume = CSng(ColorSlider1.Value / 100)
                    Else
                        _soundOutA.Volume = CSng(ColorSlider1.Value / 100 - ColorSlider1.Value / 100 * (ColorSlider3.Value / 100))
                    End If
                Else
                    _soundOutA.Volume = CSng(ColorSlider1.Value / 100)
                End If
                ' _timer gets its handler and starts on every first press. _timerA is set up only
                ' if it is not already running.
                _timer.Interval = 16
                AddHandler _timer.Tick, AddressOf Timer_Tick
                _timer.Start()
                Program.CueEnabledA = False
                If Not _timerA.Enabled Then
                    _timerA.Interval = 50
                    AddHandler _timerA.Tick, AddressOf TimerA_Tick
                    _timerA.Start()
                End If
                ' Resets the visual clocks and offsets so the waveform render for deck A starts
                ' from zero with the new song.
                Program._visualBaseMsA = 0
                Program._visualOffset = 0
                Program._lastRenderTimeA = -1
                Program._visualClockA.Restart()
                Program._frameClockA.Restart()
                StartRenderA()
                ' Program.Hz sets the render interval in ms. A value of 1 falls back to 13 ms.
                If Program.Hz <> 1 Then
                    _renderTimerA.Interval = Program.Hz
                Else
                    _renderTimerA.Interval = 13
                End If
                AddHandler _renderTimerA.Tick, AddressOf OnIdleRenderA
                If ListView2.Items.Count > 0 Then
                    For Each item As ListViewItem In ListView2.Items
                        ' Marks only the first playlist row whose Tag equals the loaded path, by
                        ' coloring its second column pink.
                        If SongA = item.Tag.ToString() Then
                            item.UseItemStyleForSubItems = False
                            item.SubItems(1).ForeColor = Color.Pink
                            Exit For
                        End If
                    Next
                End If
                ' A crimson Button20 is the signal for playlist autoplay.
                If Button20.BackColor = Color.Crimson Then
                    AutoPlayPlaylist = True
                Else
                    AutoPlayPlaylist = False
                End If
            Else
                If _soundOutA.PlaybackState = PlaybackState.Playing Then
                    _soundOutA.Pause()
                    If _soundOutAH IsNot Nothing Then
                        _soundOutAH.Pause()
                    End If
                    ' Clears the meter panels and sets the levels to −60, so the meters show
                    ' silence while paused.
                    Using gfx As Graphics = VerticalBar.CreateGraphics()
                        gfx.Clear(VerticalBar.BackColor)
                    End Using
                    Using gfx As Graphics = MasterPeakL.CreateGraphics()
                        gfx.Clear(MasterPeakL.BackColor)
                    End Using
                    Using gfx As Graphics = MasterPeakR.CreateGraphics()
                        gfx.Clear(MasterPeakR.BackColor)
                    End Using
                    volumeLeft = -60
                    volumeRight = -60
                    levelPercentR = -60
                    levelPercentL = -60
                    ' Stores the paused position in ms as the visual base. CueStopA scales it by
                    ' tempo. For example, 10 s adjusted at tempo 1.2 gives 12000.
                    Program._visualBaseMsA = _pitchShifterA.AdjustedPositionSeconds * 1000
                    Program._visualClockA.Reset()
                    Program.CueEnabledA = True
                    Program.CueStopA = _pitchShifterA.AdjustedPositionSeconds * 1000 * _pitchShifterA.Tempo
                ElseIf _soundOutA.PlaybackState = PlaybackState.Paused Then
                    _soundOutA.Play()
                    If _soundOutAH IsNot Nothing Then
                        _soundOutAH.Play()
                    End If
                    ' On resume, the clocks restart and the render timer starts, so the visuals
                    ' continue from the stored base.
                    Program._visualClockA.Restart()
                    Program._frameClockA.Restart()
                    StartRenderA()
                    _renderTimerA.Start()
                End If
            End If
        End If
    End Sub

End Class
