' Runs the crossfade between two decks and the shortcuts around it. AutoMix1 and AutoMix2 start
' the waiting deck and can sync its tempo. They then pin the crossfader ColorSlider3 at the end
' where only the playing deck is heard and start a timer that walks the fader to the other end. At
' that end the timer calls Button6_Click or Button7_Click. ColorSlider3_ValueChanged turns each
' fader position into the two deck volumes, so timers, keys and mouse all mix through it. The mix
' mode is kept only as the exact text of the AutoMix Mode button, and every handler compares
' against those strings.
Imports CSCore.SoundOut

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

#Region "AutoMix"
    ''' <summary>
    ''' Syncs deck B to deck A. Both branches do the same arithmetic, but only the first also pushes
    ''' TempoB into _pitchShifterBH. Nothing happens while either BPM label still shows "-".
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If _soundOutA IsNot Nothing And _soundOutB IsNot Nothing Then
            If Not LBpm1.Text = "-" And Not LBpm2.Text = "-" Then
                ' Manual sync of deck B to deck A's BPM. Example: deck A shows 128 and ChangeBpmB
                ' is 120, so TempoB becomes 128 / 120 = 1.0667, PitchB 107 and the tooltip 0.07.
                Dim bpmareach As Double = LBpm1.Text - ChangeBpmB
                ' The BPMs must differ by less than 50 for the sync to run. For example, 170
                ' against 120 (a difference of 50) is skipped, while 165 against 120 goes ahead.
                If Math.Abs(bpmareach) < 50 Then
                    TempoB = CDbl(LBpm1.Text) / ChangeBpmB
                    PitchB.Value = CInt(TempoB * 100)
                    ToolTip1.SetToolTip(PitchB, String.Format("{0:F2}", Convert.ToSingle(PitchB.Value) / 100 - 1))
                    ' ChangeBpmB is left untouched, so pressing the button again divides by the
                    ' same value and gives the same ratio.
                    LBpm2.Text = String.Format("{0:F2}", CDbl(LBpm1.Text))
                    If _soundOutBH IsNot Nothing Then
                        _pitchShifterBH.Tempo = TempoB
                    End If
                End If
            End If
        Else
            ' Reached when either deck output is Nothing; the BH pitch shifter is not touched on
            ' this path.
            If Not LBpm1.Text = "-" And Not LBpm2.Text = "-" Then
                Dim bpmareach As Double = LBpm1.Text - ChangeBpmB
                If Math.Abs(bpmareach) < 50 Then
                    TempoB = CDbl(LBpm1.Text) / ChangeBpmB
                    PitchB.Value = CInt(TempoB * 100)
                    ToolTip1.SetToolTip(PitchB, String.Format("{0:F2}", Convert.ToSingle(PitchB.Value) / 100 - 1))
                    LBpm2.Text = String.Format("{0:F2}", CDbl(LBpm1.Text))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cycles Normal → SpeedUp → Hard → Immediate → Extend → Normal. Text matching none of these
    ''' stays as it is. The same strings select both the pace in the timers and the interval in the
    ''' AutoMix buttons.
    ''' </summary>
    Private Sub AutoMixMode_Click(sender As Object, e As EventArgs) Handles AutoMixMode.Click
        If AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
            AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp"
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
            AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
            AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate"
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate" Then
            AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend"
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
            AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal"
        End If
    End Sub

    ''' <summary>
    ''' Steps the fader toward +100, where only deck B is heard. The other timer is stopped first so
    ''' the two never move the fader against each other, and the timer stops itself if either deck
    ''' output is missing.
    ''' </summary>
    Private Sub TimerMixA_Tick(sender As Object, e As EventArgs) Handles TimerMixA.Tick
        TimerMixB.Stop()
        If _soundOutA Is Nothing Or _soundOutB Is Nothing Then
            TimerMixA.Stop()
            Exit Sub
        End If
        ' Pace per tick: 1 for Normal and Extend, 2 for SpeedUp, 5 for Hard. Immediate keeps the
        ' default of 1.
        Dim AutoMixPaceA As Integer = 1
        If AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
            AutoMixPaceA = 1
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
            AutoMixPaceA = 1
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
            AutoMixPaceA = 2
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
            AutoMixPaceA = 5
        End If
        ' The test is strict, so the timer never sets 100 itself. In Hard mode from -100 the fader
        ' goes -95 … 95 in 39 ticks, and the 40th tick (95+5=100) ends the mix. At 80 ms per tick
        ' that takes about 3.2 s. Normal takes about 200 ticks × 60 ms = 12 s.
        If ColorSlider3.Value + AutoMixPaceA < 100 Then
            ColorSlider3.Value += AutoMixPaceA
        Else
            TimerMixA.Stop()
            Call Button6_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of TimerMixA_Tick: moves toward -100, where only deck A is heard, and ends by calling
    ''' Button7_Click.
    ''' </summary>
    Private Sub TimerMixB_Tick(sender As Object, e As EventArgs) Handles TimerMixB.Tick
        TimerMixA.Stop()
        If _soundOutA Is Nothing Or _soundOutB Is Nothing Then
            TimerMixB.Stop()
            Exit Sub
        End If
        Dim AutoMixPace As Integer = 1
        If AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
            AutoMixPace = 1
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
            AutoMixPace = 1
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
            AutoMixPace = 2
        ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
            AutoMixPace = 5
        End If
        ' The bound is strict here too. From +100 at pace 2 (SpeedUp) the fader stops at -98 after
        ' 99 ticks, and the 100th tick calls Button7_Click, about 5 s at 50 ms.
        If ColorSlider3.Value - AutoMixPace > -100 Then
            ColorSlider3.Value -= AutoMixPace
        Else
            TimerMixB.Stop()
            Call Button7_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Brings deck A in over a playing deck B. It needs both song names set and deck B in the
    ''' Playing state; otherwise nothing happens. The fade ends through TimerMixB and Button7_Click.
    ''' </summary>
    Private Sub AutoMix1_Click(sender As Object, e As EventArgs) Handles AutoMix1.Click
        If Not SongA = "" And Not SongB = "" Then
            If Not _soundOutB Is Nothing Then
                If _soundOutB.PlaybackState = PlaybackState.Playing Then
                    If Not _soundOutA Is Nothing AndAlso _soundOutA.PlaybackState <> PlaybackState.Paused Then
                        ' _soundOutAH, when present, is started together with _soundOutA so both
                        ' run from the same moment.
                        _soundOutA.Play()
                        If Not _soundOutAH Is Nothing Then
                            _soundOutAH.Play()
                        End If
                    Else
                        ' Button5_Click runs when deck A has no output yet, and resumes a paused
                        ' deck A as its Play/Pause does (the render clocks restart with it).
                        Call Button5_Click(sender, e)
                    End If
                    ' With AutoSync off, deck A keeps its own tempo and only the volumes are
                    ' mixed.
                    If AutoSync.Checked Then
                        If Not LBpm1.Text = "-" And Not LBpm2.Text = "-" Then
                            ' Syncs deck A to deck B, using the same rule as Button11_Click with
                            ' the decks swapped: the tempo is the ratio of the BPMs.
                            Dim bpmareach As Double = LBpm2.Text - ChangeBpmA
                            If Math.Abs(bpmareach) < 50 Then
                                TempoA = CDbl(LBpm2.Text) / ChangeBpmA
                                PitchA.Value = CInt(TempoA * 100)
                                ToolTip1.SetToolTip(PitchA, String.Format("{0:F2}", Convert.ToSingle(PitchA.Value) / 100 - 1))
                                LBpm1.Text = String.Format("{0:F2}", CDbl(LBpm2.Text))
                                If Not _soundOutAH Is Nothing Then
                                    _pitchShifterAH.Tempo = TempoA
                                End If
                            End If
                        End If
                    End If

                    ' Setting 100 fires ValueChanged, which scales deck A by 1 - 100/100 = 0, so
                    ' the newly started deck begins silent. With ColorSlider1 at 80, deck A's
                    ' volume is 0.8 - 0.8 = 0.
                    ColorSlider3.Value = 100
                    ' Tick interval per mode: Normal 60 ms, Extend 80, SpeedUp 50, Hard 80,
                    ' Immediate 80. If the mode text matches none of these, no timer starts and
                    ' the fader stays at 100.
                    If AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
                        TimerMixB.Interval = 60
                        TimerMixB.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
                        TimerMixB.Interval = 80
                        TimerMixB.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
                        TimerMixB.Interval = 50
                        TimerMixB.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
                        TimerMixB.Interval = 80
                        TimerMixB.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate" Then
                        ' Immediate jumps straight to -100. The first tick then finds -100 - 1 not
                        ' above -100 and calls Button7_Click about 80 ms later.
                        ColorSlider3.Value = -100
                        TimerMixB.Interval = 80
                        TimerMixB.Start()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of AutoMix1_Click: brings deck B in over a playing deck A. It pins the fader at -100
    ''' and lets TimerMixA carry it to +100, ending with Button6_Click.
    ''' </summary>
    Private Sub AutoMix2_Click(sender As Object, e As EventArgs) Handles AutoMix2.Click
        If Not SongA = "" And Not SongB = "" Then
            If Not _soundOutA Is Nothing Then
                If _soundOutA.PlaybackState = PlaybackState.Playing Then
                    If Not _soundOutB Is Nothing AndAlso _soundOutB.PlaybackState <> PlaybackState.Paused Then
                        _soundOutB.Play()
                        If Not _soundOutBH Is Nothing Then
                            _soundOutBH.Play()
                        End If
                    Else
                        ' Used when deck B has no output yet or is paused.
                        Call Button8_Click(sender, e)
                    End If
                    If AutoSync.Checked Then
                        If Not LBpm1.Text = "-" And Not LBpm2.Text = "-" Then
                            ' Same sync rule as Button11_Click, applied only when AutoSync is
                            ' checked.
                            Dim bpmareach As Double = LBpm1.Text - ChangeBpmB
                            If Math.Abs(bpmareach) < 50 Then
                                TempoB = CDbl(LBpm1.Text) / ChangeBpmB
                                PitchB.Value = CInt(TempoB * 100)
                                ToolTip1.SetToolTip(PitchB, String.Format("{0:F2}", Convert.ToSingle(PitchB.Value) / 100 - 1))
                                LBpm2.Text = String.Format("{0:F2}", CDbl(LBpm1.Text))
                                If Not _soundOutBH Is Nothing Then
                                    _pitchShifterBH.Tempo = TempoB
                                End If
                            End If
                        End If
                    End If

                    ' At -100, deck B's volume is v + v × (-1) = 0, so deck B starts silent.
                    ColorSlider3.Value = -100
                    If AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal" Then
                        TimerMixA.Interval = 60
                        TimerMixA.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend" Then
                        TimerMixA.Interval = 80
                        TimerMixA.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp" Then
                        TimerMixA.Interval = 50
                        TimerMixA.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard" Then
                        TimerMixA.Interval = 80
                        TimerMixA.Start()
                    ElseIf AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate" Then
                        ' Immediate: at 100 the first TimerMixA tick finds 100 + 1 not below 100
                        ' and calls Button6_Click at once.
                        ColorSlider3.Value = 100
                        TimerMixA.Interval = 80
                        TimerMixA.Start()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the fader's -100..100 onto volumes. Below 0, deck A plays at its own slider level and
    ''' deck B is scaled by (1 + value/100). Above 0, deck B is full and deck A is scaled by (1 -
    ''' value/100). For example, ColorSlider2 = 80 and fader -25 give deck B 0.8 + 0.8 × (-0.25) =
    ''' 0.6. Any exception from a volume set is caught and dropped.
    ''' </summary>
    Private Sub ColorSlider3_ValueChanged(sender As Object, e As EventArgs) Handles ColorSlider3.ValueChanged
        Try

            ' At exactly 0 both decks are set to the full level of their own volume sliders.
            If Not ColorSlider3.Value = 0 Then
                If ColorSlider3.Value < 0 Then
                    If Not _soundOutA Is Nothing Then
                        _soundOutA.Volume = ColorSlider1.Value / 100
                    End If
                    If Not _soundOutB Is Nothing Then
                        _soundOutB.Volume = ColorSlider2.Value / 100 + ((ColorSlider2.Value / 100) * (ColorSlider3.Value / 100))
                    End If
                Else
                    If Not _soundOutB Is Nothing Then
                        _soundOutB.Volume = ColorSlider2.Value / 100
                    End If
                    If Not _soundOutA Is Nothing Then
                        _soundOutA.Volume = ColorSlider1.Value / 100 - ((ColorSlider1.Value / 100) * (ColorSlider3.Value / 100))
                    End If
                End If
            Else
                If Not _soundOutA Is Nothing Then
                    _soundOutA.Volume = ColorSlider1.Value / 100
                End If
                If Not _soundOutB Is Nothing Then
                    _soundOutB.Volume = ColorSlider2.Value / 100
                End If
            End If

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Keyboard shortcuts for the form. The checks are independent Ifs, so one key event can match
    ''' more than one block.
    ''' </summary>
    Private Sub MusicPlayer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.NumPad1 AndAlso Not e.Control Then
                Call Button5_Click(sender, e)
                e.Handled = True
            End If

            ' While isLongPress is True, auto-repeated KeyDown events from a held Z key do not
            ' call CueA_Down again. X does the same for deck B with isLongPress1.
            If e.KeyCode = Keys.Z Then
                If isLongPress = False Then
                    isLongPress = True
                    Call CueA_Down()
                End If
                e.Handled = True
            End If

            ' B runs Button5_Click, the same handler as plain NumPad1, with any modifier held.
            If e.KeyCode = Keys.B Then
                Call Button5_Click(sender, e)
                e.Handled = True
            End If

            If e.KeyCode = Keys.X Then
                If isLongPress1 = False Then
                    isLongPress1 = True
                    Call CueB_Down()
                End If
                e.Handled = True
            End If

            If e.KeyCode = Keys.NumPad2 AndAlso Not e.Control Then
                Call Button8_Click(sender, e)
                e.Handled = True
            End If

            ' Plain NumPad1 and NumPad2 above skip Ctrl, so Ctrl+NumPad1 runs only Button6_Click
            ' and Ctrl+NumPad2 runs only Button7_Click.
            If e.Control Then
                If e.KeyCode = Keys.NumPad1 Then
                    Call Button6_Click(sender, e)
                    e.Handled = True
                End If
            End If
            If e.Control Then
                If e.KeyCode = Keys.NumPad2 Then
                    Call Button7_Click(sender, e)
                    e.Handled = True
                End If
            End If

            ' NumPad4 and NumPad6 nudge the fader by 1 within -100..100, and each nudge runs
            ' ValueChanged. A running mix timer is not stopped, so its next tick carries on from
            ' the nudged value.
            If e.KeyCode = Keys.NumPad4 Then
                If Not ColorSlider3.Value - 1 < -100 Then
                    ColorSlider3.Value -= 1.0
                End If
                e.Handled = True
            End If
            If e.KeyCode = Keys.NumPad6 Then
                If Not ColorSlider3.Value + 1 > 100 Then
                    ColorSlider3.Value += 1.0
                End If
                e.Handled = True
            End If
            ' Centres the fader. The +1/-1 pass makes ValueChanged run again around the centre.
            If e.KeyCode = Keys.NumPad5 Then
                ColorSlider3.Value = 0
                If Not ColorSlider3.Value + 1 > 100 Then
                    ColorSlider3.Value += 1.0
                End If
                If Not ColorSlider3.Value - 1 < -100 Then
                    ColorSlider3.Value -= 1.0
                End If
                e.Handled = True
            End If

            ' Pitch shortcuts step by 1: tempo (D/C) within 50..150, key (F/V) within the key
            ' sliders' own bounds. Shift acts on PitchA and APitch, Ctrl on PitchB and BPitch.
            If e.Shift Then
                If e.KeyCode = Keys.D Then
                    If Not PitchA.Value + 1 > 150 Then
                        PitchA.Value += 1.0
                    End If
                    e.Handled = True
                End If
            End If
            If e.Shift Then
                If e.KeyCode = Keys.C Then
                    If Not PitchA.Value - 1 < 50 Then
                        PitchA.Value -= 1.0
                    End If
                    e.Handled = True
                End If
            End If
            ' Ctrl+D and Ctrl+C do for PitchB what Shift+D and Shift+C do for PitchA. Without a
            ' modifier, D and C do nothing.
            If e.Control Then
                If e.KeyCode = Keys.D Then
                    If Not PitchB.Value + 1 > 150 Then
                        PitchB.Value += 1.0
                    End If
                    e.Handled = True
                End If
            End If
            If e.Control Then
                If e.KeyCode = Keys.C Then
                    If Not PitchB.Value - 1 < 50 Then
                        PitchB.Value -= 1.0
                    End If
                    e.Handled = True
                End If
            End If

            If e.Shift Then
                If e.KeyCode = Keys.F Then
                    If Not APitch.Value + 1 > APitch.Maximum Then
                        APitch.Value += 1.0
                    End If
                    e.Handled = True
                End If
            End If
            If e.Shift Then
                If e.KeyCode = Keys.V Then
                    If Not APitch.Value - 1 < APitch.Minimum Then
                        APitch.Value -= 1.0
                    End If
                    e.Handled = True
                End If
            End If
            If e.Control Then
                If e.KeyCode = Keys.F Then
                    If Not BPitch.Value + 1 > BPitch.Maximum Then
                        BPitch.Value += 1.0
                    End If
                    e.Handled = True
                End If
            End If
            If e.Control Then
                If e.KeyCode = Keys.V Then
                    If Not BPitch.Value - 1 < BPitch.Minimum Then
                        BPitch.Value -= 1.0
                    End If
                    e.Handled = True
                End If
            End If
            ' Ctrl+Enter passes the key event to ListView2_DoubleClick as if the list had been
            ' double-clicked.
            If e.Control Then
                If e.KeyCode = Keys.Enter Then
                    Call ListView2_DoubleClick(sender, e)
                    e.Handled = True
                End If
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Arms a loop on deck A by recording the current position in milliseconds as adjusted position
    ''' × 1000 × tempo. For example, 30 s at tempo 1.1 gives 33000. Turning the loop off clears only
    ''' the flag and colour; Loop1Start keeps its value.
    ''' </summary>
    Private Sub Loop1_Click(sender As Object, e As EventArgs) Handles Loop1.Click
        If Loop1Enabled = False Then
            If Not _soundOutA Is Nothing Then
                Loop1Enabled = True
                Loop1.BackColor = Color.Red
                Loop1Start = _pitchShifterA.AdjustedPositionSeconds * 1000 * _pitchShifterA.Tempo
            End If
        Else
            Loop1Enabled = False
            Loop1.BackColor = Color.FromArgb(40, 40, 40)
        End If
    End Sub

    ''' <summary>
    ''' With deck A loaded and no start mark yet, the first press only captures the position into
    ''' StartA1 and NumericUpDown1 (in seconds) and returns. Later presses toggle StartAEnabled.
    ''' Enabling reloads StartA1 from the box (×1000), so edits made in the box take effect.
    ''' </summary>
    Private Sub StartA_Click(sender As Object, e As EventArgs) Handles StartA.Click
        If Not _soundOutA Is Nothing And Not _pitchShifterA Is Nothing Then
            If StartA1 = 0 OrElse StartA1 = Nothing Then
                ' Example: 12.5 s at tempo 1 gives 12500 ms, shown as 12.5. A mark captured at
                ' exactly 0 counts as unset, so the next press captures again.
                StartA1 = _pitchShifterA.AdjustedPositionSeconds * 1000 * _pitchShifterA.Tempo
                NumericUpDown1.Value = StartA1 / 1000
                Exit Sub
            End If
        End If
        If StartAEnabled = False Then
            StartAEnabled = True
            StartA.BackColor = Color.Crimson
            If Not _soundOutA Is Nothing And Not _pitchShifterA Is Nothing Then
                StartA1 = NumericUpDown1.Value * 1000
                Exit Sub
            End If
        Else
            StartAEnabled = False
            StartA.BackColor = Color.FromArgb(60, 60, 60)
        End If
    End Sub

    ''' <summary>
    ''' Same capture-then-toggle pattern as StartA_Click, for the end mark EndA1 and NumericUpDown2.
    ''' </summary>
    Private Sub EndA_Click(sender As Object, e As EventArgs) Handles EndA.Click
        If Not _soundOutA Is Nothing And Not _pitchShifterA Is Nothing Then
            If EndA1 = 0 Then
                EndA1 = _pitchShifterA.AdjustedPositionSeconds * 1000 * _pitchShifterA.Tempo
                NumericUpDown2.Value = EndA1 / 1000
                Exit Sub
            End If
        End If
        If EndAEnabled = False Then
            EndAEnabled = True
            EndA.BackColor = Color.Crimson
            If Not _soundOutA Is Nothing And Not _pitchShifterA Is Nothing Then
                EndA1 = NumericUpDown2.Value * 1000
                Exit Sub
            End If
        Else
            EndAEnabled = False
            EndA.BackColor = Color.FromArgb(60, 60, 60)
        End If
    End Sub

    ''' <summary>
    ''' Loop arm for deck B, same as Loop1_Click.
    ''' </summary>
    Private Sub Loop2_Click(sender As Object, e As EventArgs) Handles Loop2.Click
        If Loop2Enabled = False Then
            If Not _soundOutB Is Nothing Then
                Loop2Enabled = True
                Loop2.BackColor = Color.Red
                Loop2Start = _pitchShifterB.AdjustedPositionSeconds * 1000 * _pitchShifterB.Tempo
            End If
        Else
            Loop2Enabled = False
            Loop2.BackColor = Color.FromArgb(40, 40, 40)
        End If
    End Sub

    ''' <summary>
    ''' Same capture-then-toggle pattern as StartA_Click, for deck B's StartB1 and NumericUpDown3.
    ''' </summary>
    Private Sub StartB_Click(sender As Object, e As EventArgs) Handles StartB.Click
        If Not _soundOutB Is Nothing And Not _pitchShifterB Is Nothing Then
            If StartB1 = 0 Then
                StartB1 = _pitchShifterB.AdjustedPositionSeconds * 1000 * _pitchShifterB.Tempo
                NumericUpDown3.Value = StartB1 / 1000
                Exit Sub
            End If
        End If
        If StartBEnabled = False Then
            StartBEnabled = True
            StartB.BackColor = Color.Crimson
            If Not _soundOutB Is Nothing And Not _pitchShifterB Is Nothing Then
                StartB1 = NumericUpDown3.Value * 1000
                Exit Sub
            End If
        Else
            StartBEnabled = False
            StartB.BackColor = Color.FromArgb(60, 60, 60)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as EndA_Click, for deck B's EndB1 and NumericUpDown4.
    ''' </summary>
    Private Sub EndB_Click(sender As Object, e As EventArgs) Handles EndB.Click
        If Not _soundOutB Is Nothing And Not _pitchShifterB Is Nothing Then
            If EndB1 = 0 Then
                EndB1 = _pitchShifterB.AdjustedPositionSeconds * 1000 * _pitchShifterB.Tempo
                NumericUpDown4.Value = EndB1 / 1000
                Exit Sub
            End If
        End If
        If EndBEnabled = False Then
            EndBEnabled = True
            EndB.BackColor = Color.Crimson
            If Not _soundOutB Is Nothing And Not _pitchShifterB Is Nothing Then
                EndB1 = NumericUpDown4.Value * 1000
                Exit Sub
            End If
        Else
            EndBEnabled = False
            EndB.BackColor = Color.FromArgb(60, 60, 60)
        End If
    End Sub

    ''' <summary>
    ''' Grabbing the fader stops any mix timer, so the drag is not overwritten. The fade then never
    ''' reaches the call to Button6_Click or Button7_Click.
    ''' </summary>
    Private Sub ColorSlider3_MouseDown(sender As Object, e As MouseEventArgs) Handles ColorSlider3.MouseDown
        If TimerMixA.Enabled Then
            TimerMixA.Stop()
        End If
        If TimerMixB.Enabled Then
            TimerMixB.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Hover colours for the menu items. The text stays dark only while the mouse is over SetTool
    ''' or its drop-down is open.
    ''' </summary>
    Private Sub SetTool_MouseEnter(sender As Object, e As EventArgs) Handles SetTool.MouseEnter
        SetTool.ForeColor = Color.Black
        OnTopWin.ForeColor = Color.White
    End Sub

    Private Sub SetTool_MouseLeave(sender As Object, e As EventArgs) Handles SetTool.MouseLeave
        If SetTool.DropDown.Visible = False Then
            SetTool.ForeColor = Color.White
        End If
    End Sub

    Private Sub MenuStrip1_MouseEnter(sender As Object, e As EventArgs) Handles MenuStrip1.MouseEnter
        SetTool.ForeColor = Color.White
        OnTopWin.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Doubles deck A's BPM and stores it in ChangeBpmA, the divisor used when deck A is synced to
    ''' deck B. For example, with deck A at 70 and deck B at 140, the difference of 70 blocks the
    ''' sync. After doubling, ChangeBpmA is 140 and the tempo works out to 1.
    ''' </summary>
    Private Sub AX2_Click(sender As Object, e As EventArgs) Handles AX2.Click
        If Not LBpm1.Text = "-" Then
            Dim bpmareacX2 As Double = LBpm1.Text
            bpmareacX2 = bpmareacX2 * 2
            LBpm1.Text = String.Format("{0:F2}", bpmareacX2)
            ChangeBpmA = String.Format("{0:F2}", bpmareacX2)
        End If
    End Sub

    ''' <summary>
    ''' Halves deck A's BPM, the reverse of AX2_Click. The value passes through the two-decimal
    ''' string, so 99.99 becomes 49.995 and is shown as 50.00.
    ''' </summary>
    Private Sub Adia2_Click(sender As Object, e As EventArgs) Handles Adia2.Click
        If Not LBpm1.Text = "-" Then
            Dim bpmareacX2 As Double = LBpm1.Text
            bpmareacX2 = bpmareacX2 / 2
            LBpm1.Text = String.Format("{0:F2}", bpmareacX2)
            ChangeBpmA = String.Format("{0:F2}", bpmareacX2)
        End If
    End Sub

    ''' <summary>
    ''' Doubles deck B's BPM into ChangeBpmB, which Button11_Click and AutoMix2_Click divide by.
    ''' </summary>
    Private Sub BX2_Click(sender As Object, e As EventArgs) Handles BX2.Click
        If Not LBpm2.Text = "-" Then
            Dim bpmareacX2 As Double = LBpm2.Text
            bpmareacX2 = bpmareacX2 * 2
            LBpm2.Text = String.Format("{0:F2}", bpmareacX2)
            ChangeBpmB = String.Format("{0:F2}", bpmareacX2)
        End If
    End Sub

    ''' <summary>
    ''' Halves deck B's BPM into ChangeBpmB.
    ''' </summary>
    Private Sub Bdia2_Click(sender As Object, e As EventArgs) Handles Bdia2.Click
        If Not LBpm2.Text = "-" Then
            Dim bpmareacX2 As Double = LBpm2.Text
            bpmareacX2 = bpmareacX2 / 2
            LBpm2.Text = String.Format("{0:F2}", bpmareacX2)
            ChangeBpmB = String.Format("{0:F2}", bpmareacX2)
        End If
    End Sub

    ''' <summary>
    ''' Lets a left-button drag on the picture box or the peak meters move the window. Releasing
    ''' capture and sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat the press as a press
    ''' on the title bar.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown,
        MasterPeakL.MouseDown, MasterPeakR.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        ReleaseCapture()
        SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

#End Region

End Class
