' Drives beat matching between two decks, A and B. A background loop feeds queued deck B samples
' into an FFT provider and, on each detected beat, records the beat offset and steps a
' four-position beat counter under a lock. The timer tick reads the current A–B offset from
' GetBeatOffsetMs and lights one of four labels per deck for its beat position. It also colours
' two indicator boxes by the size and sign of that offset. When AutoBeat is on and both decks
' play, it runs a background task that nudges the pitch shifters' tempos within clamps around the
' base TempoA and TempoB, and when syncing stops every shifter is set back to its base tempo and
' MixAB is cleared.
Imports System.Threading
Imports CSCore.SoundOut

Partial Public Class MusicPlayer
    Inherits Form

    ''' <summary>
    ''' Starts the deck B beat detector and returns to the caller at its first Await, while the loop
    ''' keeps running until fftTaskCTSB is cancelled. A new source is created on each call and
    ''' stored in fftTaskCTSB, which is the handle for stopping the loop.
    ''' </summary>
    Private Async Sub StartFFTBackgroundProcessing2()
        Try

            fftTaskCTSB = New CancellationTokenSource
            Dim fftToken = fftTaskCTSB.Token
            Await Task.Run(
            Async Function()
                Dim sample As Single
                While Not fftToken.IsCancellationRequested
                    ' Every queued sample is drained before fullness is checked, so samples
                    ' produced during the 20 ms sleep are consumed in one pass and the queue does
                    ' not grow between passes.
                    While sampleQueueB.TryDequeue(sample)
                        fftProviderB.AddSample(sample)
                    End While
                    ' GetFFT is taken only once the provider holds a full window; otherwise the
                    ' loop just sleeps and keeps accumulating samples.
                    If fftProviderB.IsFull Then
                        Dim fftData = fftProviderB.GetFFT()
                        If IsBeatDetected2(fftData) Then
                            ' The lock pairs OffsetB with the counter step, so readers that hold
                            ' beatlockB see the offset and the index from the same beat. Mod 4
                            ' keeps beatIndexB in 0..3 to match the four LabelB controls, so from
                            ' 3 it wraps to 0.
                            SyncLock beatlockB
                                OffsetB = lastBeatDetectedB
                                beatIndexB = (beatIndexB + 1) Mod 4
                            End SyncLock
                        End If
                    End If

                    ' Passing the token makes cancellation end the sleep at once. The resulting
                    ' cancellation exception leaves Task.Run and is swallowed by the empty Catch,
                    ' which is how the loop stops quietly.
                    Await Task.Delay(20, fftToken)
                End While
            End Function, fftToken)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on each timer tick on the UI thread. It refreshes the beat lights and offset
    ''' indicators, then under AutoBeat schedules one step of tempo correction. The offset field set
    ''' here is read by the correction task started below.
    ''' </summary>
    Private Async Sub TimerA_Tick(sender As Object, e As EventArgs)

        offset = 0
        offset = GetBeatOffsetMs()

        If _soundOutA IsNot Nothing Then
            ' Label names are built from the index as LabelA1 to LabelA4, so i = beatIndexA lights
            ' exactly the label for the current beat. A deck without output shows all four dark.
            For i = 0 To 3
                Dim lblA As Label = CType(Controls("LabelA" & (i + 1)), Label)
                If i = beatIndexA Then
                    lblA.BackColor = Color.DeepSkyBlue
                Else
                    lblA.BackColor = Color.Black
                End If
            Next
        Else
            For i = 0 To 3
                Dim lblA As Label = CType(Controls("LabelA" & (i + 1)), Label)
                lblA.BackColor = Color.Black
            Next
        End If

        If _soundOutB IsNot Nothing Then
            For i = 0 To 3
                Dim lblB As Label = CType(Controls("LabelB" & (i + 1)), Label)
                If i = beatIndexB Then
                    lblB.BackColor = Color.DeepSkyBlue
                Else
                    lblB.BackColor = Color.Black
                End If
            Next
        Else
            For i = 0 To 3
                Dim lblB As Label = CType(Controls("LabelB" & (i + 1)), Label)
                lblB.BackColor = Color.Black
            Next
        End If

        If _soundOutA IsNot Nothing AndAlso _soundOutB IsNot Nothing Then
            ' 9999 is handled as its own case before the magnitude tests: it blacks both boxes
            ' here, and the correction task below skips all work for it.
            If offset = 9999 Then
                PictureBox2.BackColor = Color.Black
                PictureBox3.BackColor = Color.Black
            ElseIf Math.Abs(offset) <= 100 Then
                PictureBox2.BackColor = Color.LimeGreen
                PictureBox3.BackColor = Color.LimeGreen
            Else
                If offset > 0 And offset > 100 Then
                    PictureBox2.BackColor = Color.Orange
                    PictureBox3.BackColor = Color.Black
                ElseIf offset <= 0 And offset < -100 Then
                    PictureBox2.BackColor = Color.Black
                    PictureBox3.BackColor = Color.Orange
                End If
            End If
        Else
            ' With only one deck producing output there is nothing to sync against. On every such
            ' tick all four shifters go straight back to base tempo and MixAB is cleared.
            PictureBox2.BackColor = Color.Black
            PictureBox3.BackColor = Color.Black

            If _pitchShifterA IsNot Nothing Then _pitchShifterA.Tempo = TempoA
            If _pitchShifterB IsNot Nothing Then _pitchShifterB.Tempo = TempoB

            If _pitchShifterAH IsNot Nothing Then _pitchShifterAH.Tempo = TempoA
            If _pitchShifterBH IsNot Nothing Then _pitchShifterBH.Tempo = TempoB

            MixAB = False
        End If


        ' AutoBeat only acts when both outputs are present. MixAB is set before the playing check,
        ' and the Else branch below clears it only when a sync source exists.
        If AutoBeat.Checked AndAlso _soundOutA IsNot Nothing AndAlso _soundOutB IsNot Nothing Then


            MixAB = True

            If _soundOutA.PlaybackState = PlaybackState.Playing AndAlso _soundOutB.PlaybackState = PlaybackState.Playing Then

                ' cancelSync is created once per sync session and reused across ticks. Its
                ' presence is what the reset branches below test, so base tempos are restored a
                ' single time.
                If cancelSync Is Nothing Then

                    If cancelSync IsNot Nothing Then
                        cancelSync.Cancel()
                    End If
                    cancelSync = New CancellationTokenSource
                End If

                Dim cancellationToken = cancelSync.Token

                If _soundOutA.PlaybackState = PlaybackState.Paused OrElse _soundOutB.PlaybackState = PlaybackState.Paused Then
                    If _pitchShifterA IsNot Nothing Then _pitchShifterA.Tempo = TempoA
                    If _pitchShifterB IsNot Nothing Then _pitchShifterB.Tempo = TempoB

                    If _pitchShifterAH IsNot Nothing Then _pitchShifterAH.Tempo = TempoA
                    If _pitchShifterBH IsNot Nothing Then _pitchShifterBH.Tempo = TempoB
                    cancelSync.Cancel()
                End If

                ' One correction step per tick runs off the UI thread, and awaiting it lets the
                ' handler return while tempos are adjusted. Each change goes to the main shifter
                ' and, when the matching H output exists, to its H twin as well, so each pair
                ' stays in step.
                Await Task.Run(
                            Async Function()

                                If Not cancellationToken.IsCancellationRequested AndAlso offset <> 9999 Then

                                    ' The BPM labels' text is converted to Double. Comparing the
                                    ' two values only decides which deck is slowed and which is
                                    ' sped up.
                                    Dim bpm1 As Double = LBpm1.Text
                                    Dim bpm2 As Double = LBpm2.Text

                                    ' Close offsets, under 80 either way, are fine-tuned on beat
                                    ' phase; larger ones get the magnitude-scaled pushes further
                                    ' down.
                                    If Math.Abs(offset) < 80 Then

                                        ' When the counters are out of step, each deck moves 0.005
                                        ' per tick in opposite directions: B down and A up, unless
                                        ' B's BPM is lower. Each result is clamped to a window
                                        ' around its base. With TempoB 1.0 the first branch allows
                                        ' B 0.97–1.02, so repeated ticks stop at the edge.
                                        If beatIndexA <> beatIndexB Then

                                            If bpm2 > bpm1 Then
                                                Dim soundTouchB = _pitchShifterB
                                                soundTouchB.Tempo -= 0.005
                                                _pitchShifterB.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterB.Tempo))
                                                If _soundOutBH IsNot Nothing Then
                                                    soundTouchB = _pitchShifterBH
                                                    soundTouchB.Tempo -= 0.005
                                                    _pitchShifterBH.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterBH.Tempo))
                                                End If
                                                Dim soundTouchA = _pitchShifterA
                                                soundTouchA.Tempo += 0.005
                                                _pitchShifterA.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterA.Tempo))
                                                If _soundOutAH IsNot Nothing Then
                                                    soundTouchA = _pitchShifterAH
                                                    soundTouchA.Tempo += 0.005
                                                    _pitchShifterAH.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterAH.Tempo))
                                                End If

                                            ElseIf bpm2 < bpm1 Then

                                                Dim soundTouchB = _pitchShifterB
                                                soundTouchB.Tempo += 0.005
                                                _pitchShifterB.Tempo = Math.Max(0.98 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterB.Tempo))
                                                If _soundOutBH IsNot Nothing Then
                                                    soundTouchB = _pitchShifterBH
                                                    soundTouchB.Tempo += 0.005
                                                    _pitchShifterBH.Tempo = Math.Max(0.98 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterBH.Tempo))
                                                End If
                                                Dim soundTouchA = _pitchShifterA
                                                soundTouchA.Tempo -= 0.005
                                                _pitchShifterA.Tempo = Math.Max(0.97 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterA.Tempo))
                                                If _soundOutAH IsNot Nothing Then
                                                    soundTouchA = _pitchShifterAH
                                                    soundTouchA.Tempo -= 0.005
                                                    _pitchShifterAH.Tempo = Math.Max(0.97 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterAH.Tempo))
                                                End If

                                            ElseIf bpm2 = bpm1 Then

                                                Dim soundTouchB = _pitchShifterB
                                                soundTouchB.Tempo -= 0.005
                                                _pitchShifterB.Tempo = Math.Max(0.98 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterB.Tempo))
                                                If _soundOutBH IsNot Nothing Then
                                                    soundTouchB = _pitchShifterBH
                                                    soundTouchB.Tempo -= 0.005
                                                    _pitchShifterBH.Tempo = Math.Max(0.98 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterBH.Tempo))
                                                End If
                                                Dim soundTouchA = _pitchShifterA
                                                soundTouchA.Tempo += 0.005
                                                _pitchShifterA.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterA.Tempo))
                                                If _soundOutAH IsNot Nothing Then
                                                    soundTouchA = _pitchShifterAH
                                                    soundTouchA.Tempo += 0.005
                                                    _pitchShifterAH.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.02 * TempoA, _pitchShifterAH.Tempo))
                                                End If

                                            End If
                                        Else

                                            ' When the counters agree, each tempo is pulled three
                                            ' quarters of the way back to base per tick. With base
                                            ' 1.0 and current 1.02, this gives 0.25·1.02 +
                                            ' 0.75·1.0 = 1.005, then 1.00125 on the next tick.
                                            _pitchShifterB.Tempo = 0.25 * _pitchShifterB.Tempo + 0.75 * TempoB
                                            If _soundOutBH IsNot Nothing Then
                                                _pitchShifterBH.Tempo = 0.25 * _pitchShifterBH.Tempo + 0.75 * TempoB
                                            End If
                                            _pitchShifterA.Tempo = 0.25 * _pitchShifterA.Tempo + 0.75 * TempoA
                                            If _soundOutAH IsNot Nothing Then
                                                _pitchShifterAH.Tempo = 0.25 * _pitchShifterAH.Tempo + 0.75 * TempoA
                                            End If

                                        End If

                                        ' Clearing lastError re-enables the negative-offset
                                        ' correction below after a positive push.
                                        lastError = False

                                    Else
                                        ' An offset of exactly 80 or −80 matches neither branch,
                                        ' so such a tick changes no tempo and only waits.
                                        If offset > 80 Then

                                            Dim inc As Double

                                            ' The step grows with the offset. For 160, which is
                                            ' not above 180 but is above 150, inc = 0.0035, so
                                            ' with TempoB 1.0 deck B moves from 1.0 to 1.0035,
                                            ' inside its 0.97–1.02 clamp.
                                            If offset > 180 Then
                                                inc = 0.005
                                            ElseIf offset > 150 Then
                                                inc = 0.0035
                                            ElseIf offset > 120 Then
                                                inc = 0.0025
                                            ElseIf offset > 80 Then
                                                inc = 0.0007
                                            End If

                                            Dim soundTouchB = _pitchShifterB
                                            soundTouchB.Tempo += inc
                                            _pitchShifterB.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterB.Tempo))
                                            If _soundOutBH IsNot Nothing Then
                                                soundTouchB = _pitchShifterBH
                                                soundTouchB.Tempo += inc
                                                _pitchShifterBH.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.02 * TempoB, _pitchShifterBH.Tempo))
                                            End If
                                            ' Only B is steered for a positive offset; A is pinned
                                            ' to its base, so the correction comes from one side.
                                            _pitchShifterA.Tempo = TempoA
                                            If _soundOutAH IsNot Nothing Then
                                                _pitchShifterAH.Tempo = TempoA
                                            End If
                                            ' Marks that the last large correction was positive.
                                            ' Negative-offset ticks are then skipped until a
                                            ' close-offset tick clears the flag.
                                            lastError = True

                                        ElseIf offset < -80 Then

                                            ' In this branch inc only slows B, and only when B's
                                            ' BPM is not below A's. A rises 0.01 per tick, clamped
                                            ' to 0.98–1.04 of TempoA, which is the widest upward
                                            ' window in this method.
                                            If Not lastError Then
                                                Dim inc As Double
                                                If offset < -180 Then
                                                    inc = 0.007
                                                ElseIf offset < -150 Then
                                                    inc = 0.005
                                                ElseIf offset < -120 Then
                                                    inc = 0.004
                                                Else
                                                    inc = 0.003
                                                End If

                                                If bpm2 >= bpm1 Then
                                                    Dim soundTouchB = _pitchShifterB
                                                    soundTouchB.Tempo -= inc
                                                    ' B's upper clamp here is 1.01 instead of 1.02, so
                                                    ' this path leaves B at or below 1.01·TempoB.
                                                    _pitchShifterB.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.01 * TempoB, _pitchShifterB.Tempo))
                                                    If _soundOutBH IsNot Nothing Then
                                                        soundTouchB = _pitchShifterBH
                                                        soundTouchB.Tempo -= inc
                                                        _pitchShifterBH.Tempo = Math.Max(0.97 * TempoB, Math.Min(1.01 * TempoB, _pitchShifterBH.Tempo))
                                                    End If

                                                End If

                                                Dim soundTouchA = _pitchShifterA
                                                soundTouchA.Tempo += 0.01
                                                _pitchShifterA.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.04 * TempoA, _pitchShifterA.Tempo))
                                                If _soundOutAH IsNot Nothing Then
                                                    soundTouchA = _pitchShifterAH
                                                    soundTouchA.Tempo += 0.01
                                                    _pitchShifterAH.Tempo = Math.Max(0.98 * TempoA, Math.Min(1.04 * TempoA, _pitchShifterAH.Tempo))
                                                End If

                                            End If
                                        End If
                                        ' The 40 ms wait only follows a large-offset step, spacing
                                        ' those pushes apart. Cancelling cancelSync ends the wait
                                        ' with a cancellation exception.
                                        Await Task.Delay(40, cancellationToken)
                                    End If
                                End If

                            End Function, cancellationToken)

            Else
                ' AutoBeat is on but the decks are not both playing, so the sync session ends.
                ' cancelSync is dropped rather than cancelled, and its absence makes this reset
                ' run only once. A later tick with both decks playing starts a fresh source.
                If cancelSync IsNot Nothing Then
                    cancelSync = Nothing
                    If _pitchShifterA IsNot Nothing Then _pitchShifterA.Tempo = TempoA
                    If _pitchShifterB IsNot Nothing Then _pitchShifterB.Tempo = TempoB
                    If _pitchShifterAH IsNot Nothing Then _pitchShifterAH.Tempo = TempoA
                    If _pitchShifterBH IsNot Nothing Then _pitchShifterBH.Tempo = TempoB
                    MixAB = False
                End If
            End If

        ElseIf cancelSync IsNot Nothing Then
            ' AutoBeat was turned off while the pair was syncing, so tempos return to base once.
            cancelSync = Nothing
            If _pitchShifterA IsNot Nothing Then _pitchShifterA.Tempo = TempoA
            If _pitchShifterB IsNot Nothing Then _pitchShifterB.Tempo = TempoB
            If _pitchShifterAH IsNot Nothing Then _pitchShifterAH.Tempo = TempoA
            If _pitchShifterBH IsNot Nothing Then _pitchShifterBH.Tempo = TempoB
            MixAB = False
        End If

    End Sub

End Class
