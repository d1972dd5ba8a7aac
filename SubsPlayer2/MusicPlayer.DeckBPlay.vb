' Deck B's play button either starts the deck from scratch or toggles pause and resume. A first
' start opens the output for the configured playback device, and a second output for the headphone
' device when that setting names a different device. It builds the equalizer and SoundTouch chain
' and starts playback, either at once or on deck A's next beat. It then applies the start offset,
' the BPM sync and the volume, and starts the render and tick timers. A background loop for deck A
' turns queued samples into FFT frames and advances beatIndexA under beatlockA, which is the
' counter the deck B start waits on.
Imports System.Threading
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports CSCore.SoundOut

Partial Public Class MusicPlayer
    Inherits Form

    Private Async Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        ' With no song loaded the click does nothing at all, so it neither starts nor pauses the
        ' deck.
        If SongB = "" Then Return
        ' A missing output means deck B has not started yet, so it is built here; otherwise the
        ' Else branch toggles pause and resume.
        If _soundOutB Is Nothing Then
            ' The old equalizer is disposed and cleared so that GetEqualiserB builds a new one for
            ' this song.
            If _equalizerB IsNot Nothing Then
                _equalizerB.Dispose()
                _equalizerB = Nothing
            End If
            Dim mmdevice As CSCore.CoreAudioAPI.MMDevice = Nothing

            LblTime2.Text = "00:00:00/00:00:00"

            Dim devices As CSCore.CoreAudioAPI.MMDeviceCollection =
                        New CSCore.CoreAudioAPI.MMDeviceEnumerator().EnumAudioEndpoints(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active)

            Dim DeviceIndex As Integer = -1

            Dim StartsWith = My.Settings.Djplayback

            ' The first device whose friendly name contains the setting is taken. Each
            ' non-matching device before it sets the default console endpoint, so no match leaves
            ' the default, and an empty collection leaves mmdevice as Nothing.
            For d = 0 To devices.Count - 1
                If devices(d).FriendlyName.Contains(StartsWith) Then
                    DeviceIndex = d
                    ' The device is taken from a fresh enumeration at the same index as the match.
                    mmdevice = CSCore.CoreAudioAPI.MMDeviceEnumerator.EnumerateDevices(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active).ElementAtOrDefault(DeviceIndex)
                    Exit For
                Else
                    mmdevice = CSCore.CoreAudioAPI.MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                End If
            Next

            Dim dd = ""

            If mmdevice IsNot Nothing Then
                ' The GUID text for DirectSoundOut is cut from the last "{" of the device ID, with
                ' both braces removed.
                Dim spaceindex = InStrRev(mmdevice.DeviceID, "{")
                dd = Mid(mmdevice.DeviceID, spaceindex).Replace("{", "").Replace("}", "")
            End If

            ' WASAPI with 100 ms latency is used where the platform supports it; otherwise
            ' DirectSound is addressed by the device GUID.
            If CSCore.SoundOut.WasapiOut.IsSupportedOnCurrentPlatform Then
                _soundOutB = New CSCore.SoundOut.WasapiOut() With {
                    .Device = mmdevice,
                    .Latency = 100
                }
            Else
                _soundOutB = New CSCore.SoundOut.DirectSoundOut() With {
                    .Device = New Guid(dd)
                }

            End If

            ' The loop and start/end markers are cleared so that no values carry over from the
            ' previous song.
            Program.Loop2Enabled = False
            Program.Loop2Start = 0
            Program.StartB1 = 0
            Program.EndB1 = 0

            ' A separate headphone output is built only when the headphone setting is neither the
            ' playback device nor "Default".
            If My.Settings.Djheadphones <> My.Settings.Djplayback And My.Settings.Djheadphones <> "Default" Then

                Dim mmdevice2 As CSCore.CoreAudioAPI.MMDevice = Nothing

                Dim DeviceIndex2 As Integer = -1

                Dim StartsWith2 = My.Settings.Djheadphones

                For d = 0 To devices.Count - 1
                    If devices(d).FriendlyName.Contains(StartsWith2) Then
                        DeviceIndex2 = d
                        mmdevice2 = CSCore.CoreAudioAPI.MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(DeviceIndex2)
                        Exit For
                    Else
                        mmdevice2 = CSCore.CoreAudioAPI.MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, Role.Console)
                    End If
                Next

                Dim fff = ""

                If mmdevice2 IsNot Nothing Then
                    Dim spaceindex2 = InStrRev(mmdevice2.DeviceID, "{")
                    fff = Mid(mmdevice2.DeviceID, spaceindex2).Replace("{", "").Replace("}", "")
                End If

                If CSCore.SoundOut.WasapiOut.IsSupportedOnCurrentPlatform Then
                    _soundOutBH = New CSCore.SoundOut.WasapiOut() With {
                        .Device = mmdevice2,
                        .Latency = 100
                    }
                Else
                    _soundOutBH = New CSCore.SoundOut.DirectSoundOut() With {
                        .Device = New Guid(fff)
                    }

                End If

                Dim songUriB As Uri = MediaUri(SongB)

                ' The headphone chain decodes the file a second time, so it stays level with the
                ' main chain only because both are started, tempo-set and seeked together.
                Await Task.Run(
                Sub()
                    ' The headphone chain has its own SoundTouch source, as deck A's does.
                    _soundOutBH.Initialize(CSCore.Codecs.CodecFactory.Instance.GetCodec(songUriB).ChangeSampleRate(48030).ToSampleSource().AppendSource(Function(x) New SoundTouchWrapper.SoundTouchSampleSource(x), _pitchShifterBH).ToWaveSource())

                End Sub)

                _pitchShifterBH.Tempo = TempoB

            End If

            ' GetEqualiserB must run first because it sets _equalizerB, which the next line wraps.
            ' The block handler is attached before Initialize, and the whole setup runs off the UI
            ' thread.
            Await Task.Run(
        Sub()
            'Init soundout
            ' The same chain as deck A's (InitializeDeckA): equalizer, SoundTouch, notification stream.
            GetEqualiserB(SongB)
            notificationStream2 = New CSCore.Streams.SingleBlockNotificationStream(_equalizerB.AppendSource(Function(x) New SoundTouchWrapper.SoundTouchSampleSource(x), _pitchShifterB))
            AddHandler notificationStream2.SingleBlockRead, AddressOf OnSingleBlockRead2
            _soundOutB.Initialize(notificationStream2.ToWaveSource())
        End Sub)

            _pitchShifterB.Tempo = TempoB

            ' The slider holds tempo times 100: a tempo of 1.05 gives 105, and the tooltip then
            ' reads "0.05".
            PitchB.Value = CInt(_pitchShifterB.Tempo * 100)

            ToolTip1.SetToolTip(PitchB, String.Format("{0:F2}", (CSng(PitchB.Value) / 100) - 1.0F))

            ' Each start resets pitch to neutral (1) and its slider to 0.
            BPitch.Value = 0
            _pitchShifterB.Pitch = 1

            ToolTip1.SetToolTip(BPitch, 0)

            ' A beat-synced start needs AutoBeat checked, an existing deck A output that is
            ' playing, and a mode other than Immediate; every other path plays at once.
            If AutoBeat.Checked Then

                If _soundOutA IsNot Nothing Then

                    ' When deck A plays and the mode is not Immediate, deck B starts on deck A's
                    ' next detected beat (at most 2 s), as deck A starts on deck B's
                    ' (StartDeckAWithBeatSync), and TimerA_Tick keeps the two beats together.
                    If _soundOutA.PlaybackState = PlaybackState.Playing AndAlso AutoMixMode.Text <> "AutoMix Mode:" & vbNewLine & "Immediate" Then

                        ' MixAB is set only on the beat-synced path.
                        MixAB = True
                        Await Task.Run(
                        Sub()
                            WaitForNextBeat(Function() beatIndexA)
                            _soundOutB.Play()
                            ' The headphone output may not exist, hence the null-conditional call.
                            _soundOutBH?.Play()
                        End Sub)

                    Else

                        Await Task.Run(
                        Sub()
                            _soundOutB.Play()
                            _soundOutBH?.Play()
                        End Sub)

                    End If

                Else

                    Await Task.Run(
                    Sub()
                        _soundOutB.Play()
                        _soundOutBH?.Play()
                    End Sub)

                End If

            Else

                Await Task.Run(
                Sub()
                    _soundOutB.Play()
                    _soundOutBH?.Play()
                End Sub)

            End If

            ' The spinners hold seconds, so a value of 12.5 becomes 12500 ms.
            If NumericUpDown3.Value > 0 Then
                StartB1 = CDbl(NumericUpDown3.Value * 1000)
            End If

            If NumericUpDown4.Value > 0 Then
                EndB1 = CDbl(NumericUpDown4.Value * 1000)
            End If

            ' The seek happens after Play, and the headphone output below is moved to the same
            ' offset.
            If StartBEnabled = True AndAlso StartB1 <> 0 Then
                _soundOutB.WaveSource.SetPosition(TimeSpan.FromMilliseconds(StartB1))
            End If

            If _soundOutBH IsNot Nothing Then
                _soundOutBH.Play()
                _soundOutBH.Volume = ColorSlider2.Value / 100

                If StartBEnabled = True AndAlso StartB1 <> 0 Then
                    _soundOutBH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(StartB1))
                End If

            End If

            StartFFTBackgroundProcessing2()

        If AutoSync.Checked Then
            ' "-" in either label means that deck has no known BPM, so no sync is attempted.
            If LBpm1.Text <> "-" And LBpm2.Text <> "-" Then

                        ' The tempo is the ratio of the BPMs: deck A 128 and ChangeBpmB 120 give
                        ' TempoB 128 / 120 = 1.067.
                        Dim Diff As Double = CDbl(LBpm1.Text) - ChangeBpmB

                        ' Only BPMs less than 50 apart are synced: deck A at 128 with ChangeBpmB
                        ' at 100 gives a difference of 28, TempoB 1.28 and PitchB 128.
                        If Math.Abs(Diff) < 50 Then

                            TempoB = CSng(CDbl(LBpm1.Text) / ChangeBpmB)

                            PitchB.Value = CInt(TempoB * 100)

                            ToolTip1.SetToolTip(PitchB, String.Format("{0:F2}", (CSng(PitchB.Value) / 100) - 1.0F))

                            LBpm2.Text = String.Format("{0:F2}", CDbl(LBpm1.Text))

                    ' At this point the new TempoB is pushed only to the headphone shifter.
                    If _soundOutBH IsNot Nothing Then
                        _pitchShifterBH.Tempo = TempoB
                    End If

                End If

            End If

        End If

            ' The visual offset, base time and clocks are reset so that the waveform render starts
            ' from zero for the new song.
            _visualOffset1 = 0I
            _lastRenderTimeB = -1
            _visualBaseMsB = 0.0
            _visualClockB.Restart()
            _frameClockB.Restart()

            StartRenderB()

        ' Hz serves as the render interval in ms unless it is 1, in which case 13 ms is used.
        If Hz <> 1 Then
            _renderTimerB.Interval = Hz
        Else
            _renderTimerB.Interval = 13
        End If


        AddHandler _renderTimerB.Tick, AddressOf OnIdleRenderB

            ' A negative ColorSlider3 scales deck B down: ColorSlider2 at 80 and ColorSlider3 at
            ' -25 give 0.8 + 0.8 × -0.25 = 0.6. Zero or positive values keep the full ColorSlider2
            ' level.
            If ColorSlider3.Value <> 0 Then
                If ColorSlider3.Value < 0 Then
                    _soundOutB.Volume = (ColorSlider2.Value / 100) + ((ColorSlider2.Value / 100) * (ColorSlider3.Value / 100))
                Else
                    _soundOutB.Volume = ColorSlider2.Value / 100
                End If

            Else
                _soundOutB.Volume = ColorSlider2.Value / 100
            End If

            CueEnabledB = False

            _timer2.Interval = 16

            AddHandler _timer2.Tick, AddressOf Timer2_Tick

            _timer2.Start()

            ' _timerA is shared with deck A, so it is started here only when it is not already
            ' running.
            If _timerA.Enabled = False Then
                _timerA.Interval = 50
                AddHandler _timerA.Tick, AddressOf TimerA_Tick
                _timerA.Start()
            End If

            If ListView2.Items.Count > 0 Then

                ' The playing song is found by its Tag path, and only the first match is marked.
                ' Sub-item styling must be unlocked for the pink colour to show.
                For Each item As ListViewItem In ListView2.Items

                    If SongB = item.Tag.ToString Then
                        item.UseItemStyleForSubItems = False
                        item.SubItems(1).ForeColor = Color.Pink
                        Exit For
                    End If

                Next

            End If

            ' The Crimson colour of Button20 serves as its on state for playlist autoplay.
            If Button20.BackColor = Color.Crimson Then
                AutoPlayPlaylist = True
            Else
                AutoPlayPlaylist = False
            End If

        Else

            ' Pausing both outputs clears the meters and drops the levels to -60. It freezes the
            ' visual clock at the current position and stores the cue stop point.
            If _soundOutB.PlaybackState = PlaybackState.Playing Then

                _soundOutB.Pause()
                If _soundOutBH IsNot Nothing Then
                    _soundOutBH.Pause()
                End If

                Using GR1 = VerticalBar2.CreateGraphics()
                    GR1.Clear(VerticalBar2.BackColor)
                End Using

                Using GR1 = MasterPeakL.CreateGraphics()
                    GR1.Clear(MasterPeakL.BackColor)
                End Using

                Using GR1 = MasterPeakR.CreateGraphics()
                    GR1.Clear(MasterPeakR.BackColor)
                End Using

                volumeLeft2 = -60
                volumeRight2 = -60
                levelPercentR2 = -60
                levelPercentL2 = -60

                _visualBaseMsB = _pitchShifterB.AdjustedPositionSeconds * 1000.0
                _visualClockB.Reset()

                CueEnabledB = True
                ' The cue stop is the adjusted position scaled by tempo: 30 s at tempo 1.1 gives
                ' 33000.
                CueStopB = (_pitchShifterB.AdjustedPositionSeconds * 1000.0) * _pitchShifterB.Tempo

            ElseIf _soundOutB.PlaybackState = PlaybackState.Paused Then

                ' Resuming restarts playback, rendering and both clocks, and the headphone output
                ' follows.
                _soundOutB.Play()
                StartRenderB()
                _visualClockB.Restart()
                _frameClockB.Restart()

                If _soundOutBH IsNot Nothing Then
                    _soundOutBH.Play()
                End If

            End If

        End If

    End Sub

    'FFT BACKGROUND PROCESSING

    Private Async Sub StartFFTBackgroundProcessing()

        ' The empty Catch also absorbs the cancellation raised by Task.Delay, so cancelling ends
        ' the loop silently.
        Try

            ' Each call creates a new token source, and the loop below runs until that source is
            ' cancelled.
            fftTaskCTSA = New CancellationTokenSource

            Dim fft3token As CancellationToken = fftTaskCTSA.Token

            Await Task.Run(Async Function()

                               While Not fft3token.IsCancellationRequested

                                   Dim sample As Single

                                   ' The queue is drained completely before the provider is
                                   ' checked for a full frame.
                                   While sampleQueueA.TryDequeue(sample)
                                       Me.fftProviderA.AddSample(sample)
                                   End While

                                   If fftProviderA.IsFull Then

                                       Dim fftResults As CSCore.Utils.Complex() = fftProviderA.GetFFT()

                                       ' On a detected beat, OffsetA takes the last beat time and
                                       ' beatIndexA counts 0 to 3 and wraps, so 3 becomes 0. Both
                                       ' are updated under beatlockA because WaitForNextBeat reads
                                       ' beatIndexA from another thread.
                                       If IsBeatDetected(fftResults) Then
                                           SyncLock beatlockA
                                               OffsetA = lastBeatDetectedA
                                               beatIndexA = (beatIndexA + 1) Mod 4
                                           End SyncLock

                                       End If

                                   End If

                                   ' The loop polls every 20 ms, and the token lets it stop during
                                   ' the wait.
                                   Await Task.Delay(20, fft3token)
                               End While

                           End Function, fft3token)

        Catch

        End Try

    End Sub

End Class
