Imports System.Reflection
Imports CSCore.SoundOut
Imports Subs_Player_2

''' <summary>
''' The mixer's decks run through MusicPlayer's own handlers, on click tracks
''' the tests write (the BPM detector needs more than one 18 s window).
''' </summary>
Public Class MusicPlayerDeckTests

    Private Shared ReadOnly TestDir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-mixer")

    ''' <summary>Stereo 16-bit WAV of a click (150 Hz + 2 kHz burst) every beat.</summary>
    Private Shared Function Track(bpm As Integer, Optional seconds As Integer = 24) As String
        Directory.CreateDirectory(TestDir)
        Const rate = 44100
        Dim file = Path.Combine(TestDir, $"click{bpm}_{seconds}.wav")
        If System.IO.File.Exists(file) Then Return file
        Dim n = seconds * rate, beat = rate * 60 / bpm
        Using w As New BinaryWriter(System.IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + n * 4) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(2)) : w.Write(rate)
            w.Write(rate * 4) : w.Write(CShort(4)) : w.Write(CShort(16))
            w.Write("data".ToCharArray()) : w.Write(n * 4)
            For i = 0 To n - 1
                Dim t = i Mod beat
                Dim s = If(t < 0.03 * rate, Math.Exp(-t / (0.008 * rate)) * (0.6 * Math.Sin(2 * Math.PI * 150 * t / rate) + 0.3 * Math.Sin(2 * Math.PI * 2000 * t / rate)), 0)
                w.Write(CShort(s * 32767)) : w.Write(CShort(s * 32767))
            Next
        End Using
        Return file
    End Function

    ''' <summary>The mixer as a user opens it: Form1's SimplyMixer menu.</summary>
    Private Shared Function Mixer() As MusicPlayer
        Dim f = MainForm()
        ' Each test may run on another thread than the last one, and a form's timers tick on the
        ' thread that pumps it: the mixer is closed and reopened from this test's thread.
        If IsOpen(Of MusicPlayer)() Then Global.Subs_Player_2.My.MyProject.Forms.MusicPlayer.Close()
        f.SimplyMixer.PerformClick()
        Pump()
        Return Global.Subs_Player_2.My.MyProject.Forms.MusicPlayer
    End Function

    ''' <summary>Runs one of MusicPlayer's (private) event handlers as its control's event would.</summary>
    Private Shared Sub Raise(mp As MusicPlayer, handler As String, sender As Object, e As EventArgs)
        GetType(MusicPlayer).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mp, {sender, e})
    End Sub

    Private Shared Function Field(mp As MusicPlayer, name As String) As Object
        Return GetType(MusicPlayer).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(mp)
    End Function

    Private Shared Sub PumpUntil(condition As Func(Of Boolean), Optional ms As Integer = 20000, Optional state As Func(Of String) = Nothing, Optional modal As Boolean = False)
        Dim until = Date.Now.AddMilliseconds(ms)
        If modal Then Wait(condition, ms)
        While Not condition() AndAlso Date.Now < until
            Pump(20)
        End While
        Assert.True(condition(), "timed out; messages: " & String.Join("|", Messages) & " " & state?.Invoke())
    End Sub

    Private Shared Sub Wait(condition As Func(Of Boolean), ms As Integer)
        ' A modal loop takes one message at a time, so it ends even while both decks' timers keep
        ' the queue full (Mono's DoEvents returns only once the queue is empty); it is slower for
        ' the rest, so only waits with both decks open use it.
        Dim until = Date.Now.AddMilliseconds(ms)
        Using waiter As New Form With {.ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .Location = New Point(-2000, -2000), .Size = New Size(1, 1)},
              check As New Timer With {.Interval = 20}
            AddHandler check.Tick, Sub()
                                       If condition() OrElse Date.Now > until Then check.Stop() : waiter.Close()
                                   End Sub
            check.Start()
            If Not condition() Then waiter.ShowDialog()
        End Using
    End Sub

    Private Shared Function Playing(output As ISoundOut) As Boolean
        Return output IsNot Nothing AndAlso output.PlaybackState = PlaybackState.Playing
    End Function

    Private Shared Function Drop(data As IDataObject) As DragEventArgs
        Return New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
    End Function

    ''' <summary>Ejects both decks, as the Stop buttons do.</summary>
    Private Shared Sub Eject(mp As MusicPlayer)
        ' Stop is pressed only on an open deck.
        If mp._soundOutA IsNot Nothing Then mp.Button6.PerformClick()
        If mp._soundOutB IsNot Nothing Then mp.Button7.PerformClick()
        Pump(100)
    End Sub

    ''' <summary>Deck A from the playlist (drop files in, double-click the row), deck B by a drop on its label.</summary>
    Private Shared Sub LoadBoth(mp As MusicPlayer, a As String, b As String)
        Eject(mp)
        mp.ListView2.Items.Clear()
        Raise(mp, "ListView2_DragDrop", mp.ListView2, Drop(New DataObject(DataFormats.FileDrop, {a})))
        mp.ListView2.Items(0).Selected = True
        Raise(mp, "ListView2_DoubleClick", mp.ListView2, EventArgs.Empty)
        PumpUntil(Function() mp.Button5.Enabled AndAlso mp.SongA = a, 20000, Function() $"{mp.ListView2.Items.Count} {mp.SongA} {mp.LBpm1.Text} {mp.Button5.Enabled} {mp.ButtonEnabled}")
        Raise(mp, "Label2_DragDrop", mp.Label2, Drop(New DataObject(DataFormats.StringFormat, b)))
        PumpUntil(Function() mp.Button8.Enabled AndAlso mp.SongB = b)
    End Sub

    <Fact>
    Public Sub LoadDrawsWaveformDetectsBpmAndEnablesPlay()
        Dim mp = Mixer()
        LoadBoth(mp, Track(120), Track(100))
        Assert.InRange(CDbl(mp.LBpm1.Text), 118, 122)
        Assert.InRange(CDbl(mp.LBpm2.Text), 98, 102)
        Assert.NotNull(mp.pictureBoxTop.Image)
        Assert.NotNull(mp.pictureBoxTop2.Image)
        Assert.NotNull(Field(mp, "_extwaveformBitmapA"))
    End Sub

    ''' <summary>While a long track loads on deck A, the mixer's timers keep ticking (the waveform is drawn off the UI thread).</summary>
    <Fact>
    Public Sub TheMixerStaysResponsiveWhileADeckLoads()
        Dim mp = Mixer()
        Dim a = Track(120, 240), ticks = 0
        Eject(mp)
        Using clock As New Timer With {.Interval = 20}
            AddHandler clock.Tick, Sub() ticks += 1
            clock.Start()
            Raise(mp, "Label1_DragDrop", mp.Label1, Drop(New DataObject(DataFormats.StringFormat, a & "^A^" & Bpm(120))))
            PumpUntil(Function() mp.Button5.Enabled AndAlso mp.SongA = a, 60000)
        End Using
        Assert.InRange(ticks, 10, Integer.MaxValue)
    End Sub

    Private Shared Function Key(k As Keys) As KeyEventArgs
        Return New KeyEventArgs(k)
    End Function

    ''' <summary>A BPM as the playlist column shows it (two decimals, the user's culture).</summary>
    Private Shared Function Bpm(value As Double) As String
        Return String.Format("{0:F2}", value)
    End Function

    ''' <summary>A short track on each deck, dropped from the playlist as "path^title^bpm" (no detection).</summary>
    Private Shared Sub LoadShort(mp As MusicPlayer, a As String, b As String)
        Eject(mp)
        Raise(mp, "Label1_DragDrop", mp.Label1, Drop(New DataObject(DataFormats.StringFormat, a & "^A^" & Bpm(120))))
        PumpUntil(Function() mp.Button5.Enabled AndAlso mp.SongA = a, 20000, Function() $"A {mp.SongA} {mp.Button5.Enabled} {mp.ButtonEnabled}")
        Raise(mp, "Label2_DragDrop", mp.Label2, Drop(New DataObject(DataFormats.StringFormat, b & "^B^" & Bpm(100))))
        PumpUntil(Function() mp.Button8.Enabled AndAlso mp.SongB = b, 20000, Function() $"B {mp.SongB} {mp.Button8.Enabled} {mp.ButtonEnabled}")
    End Sub

    <Fact>
    Public Sub PlayPauseStopAndEndOfTrack()
        Dim mp = Mixer()
        LoadShort(mp, Track(120, 3), Track(120, 5))
        ' Deck A: button, NumPad1 to pause, button to resume; it runs to its end and closes itself.
        mp.Button5.PerformClick()
        PumpUntil(Function() mp.LblTime.Text.StartsWith("00:00:01/00:00:03"), 3000, Function() mp.LblTime.Text)
        Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.NumPad1))
        Assert.Equal(PlaybackState.Paused, mp._soundOutA.PlaybackState)
        mp.Button5.PerformClick()
        Assert.Equal(PlaybackState.Playing, mp._soundOutA.PlaybackState)
        PumpUntil(Function() mp._soundOutA Is Nothing, 4000)
        Assert.Equal("00:00:00/00:00:00", mp.LblTime.Text)
        ' Played again after its end, deck A shows its time again.
        mp.Button5.PerformClick()
        PumpUntil(Function() mp.LblTime.Text.StartsWith("00:00:01/00:00:03"), 3000, Function() mp.LblTime.Text)
        mp.Button6.PerformClick()
        ' Deck B: NumPad2 starts it, the button pauses it, Ctrl+NumPad2 stops it.
        Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.NumPad2))
        PumpUntil(Function() mp.LblTime2.Text.StartsWith("00:00:01/00:00:05"), 3000, Function() mp.LblTime2.Text)
        mp.Button8.PerformClick()
        Assert.Equal(PlaybackState.Paused, mp._soundOutB.PlaybackState)
        Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.Control Or Keys.NumPad2))
        PumpUntil(Function() mp._soundOutB Is Nothing, 1000)
        Assert.Null(mp._soundOutB)
        Assert.Equal("00:00:00/00:00:00", mp.LblTime2.Text)
    End Sub

    Private Shared Function Scroll() As ScrollEventArgs
        Return New ScrollEventArgs(ScrollEventType.ThumbPosition, 0)
    End Function

    <Fact>
    Public Sub VolumesCrossfaderEqualizerAndHeadphoneOutput()
        Dim mp = Mixer()
        Dim settings = Global.Subs_Player_2.My.MySettings.Default
        settings.Djheadphones = "Speakers"
        Try
            LoadShort(mp, Track(120, 24), Track(100, 24))
            ' Deck B is started and paused: its output stays (with both decks playing, DoEvents was
            ' seen not to return for seconds, so the tests keep one deck playing at a time).
            mp.Button8.PerformClick()
            PumpUntil(Function() Playing(mp._soundOutB), 20000, Function() "B " & mp._soundOutB?.PlaybackState.ToString())
            mp.Button8.PerformClick()
            mp.Button5.PerformClick()
            Dim head As ISoundOut = Nothing
            PumpUntil(Function()
                          head = CType(Field(mp, "_soundOutAH"), ISoundOut)
                          Return Playing(mp._soundOutA) AndAlso Playing(head) AndAlso mp.LblTime.Text.EndsWith("/00:00:24")
                      End Function, 20000, Function() $"A {mp._soundOutA?.PlaybackState} {head?.PlaybackState} {Field(mp, "_timer").Enabled} {mp.LblTime.Text}", modal:=True)
            ' Volumes, then the crossfader: +50 halves deck A, -50 halves deck B.
            mp.ColorSlider1.Value = 60
            Raise(mp, "ColorSlider1_Scroll", mp.ColorSlider1, Scroll())
            mp.ColorSlider2.Value = 80
            Raise(mp, "ColorSlider2_Scroll", mp.ColorSlider2, Scroll())
            Assert.Equal(0.6F, mp._soundOutA.Volume, 3)
            Assert.Equal(0.6F, head.Volume, 3)
            Assert.Equal(0.8F, mp._soundOutB.Volume, 3)
            mp.ColorSlider3.Value = 50
            Assert.Equal(0.3F, mp._soundOutA.Volume, 3)
            Assert.Equal(0.8F, mp._soundOutB.Volume, 3)
            mp.ColorSlider3.Value = -50
            Assert.Equal(0.6F, mp._soundOutA.Volume, 3)
            Assert.Equal(0.4F, mp._soundOutB.Volume, 3)
            ' Back at the centre, deck B is at its own slider's level again.
            mp.ColorSlider3.Value = 0
            Assert.Equal(0.8F, mp._soundOutB.Volume, 3)
            ' Headphone mute toggles the cue output only.
            mp.Button2.PerformClick()
            Assert.Equal(0F, head.Volume)
            mp.Button2.PerformClick()
            Assert.Equal(0.6F, head.Volume, 3)
            ' EQ: bass up on A, treble down on B reach the decks' equalizers.
            Raise(mp, "Label20_Click", mp.Label20, EventArgs.Empty)
            Raise(mp, "Label34_Click", mp.Label34, EventArgs.Empty)
            Assert.Equal("1", mp.Label19.Text)
            Assert.Equal("-1", mp.Label35.Text)
            Assert.True(Module1._equalizerA.SampleFilters(0).AverageGainDB > 0)
            Assert.True(Module1._equalizerB.SampleFilters(11).AverageGainDB < 0)
        Finally
            settings.Djheadphones = "Default"
            mp.ColorSlider3.Value = 0
            Eject(mp)
        End Try
    End Sub

    <Fact>
    Public Sub TempoKeyShiftManualSyncAndBpmDoubling()
        Dim mp = Mixer()
        LoadShort(mp, Track(120, 24), Track(100, 24))
        mp.Button5.PerformClick()
        PumpUntil(Function() Playing(mp._soundOutA))
        Dim stA = CType(Field(mp, "_pitchShifterA"), SoundTouchWrapper.SoundTouchSampleSource)
        mp.PitchA.Value = 110
        Assert.Equal(1.1F, stA.Tempo, 3)
        Assert.Equal(Bpm(132), mp.LBpm1.Text)
        mp.APitch.Value = 12
        Assert.Equal(2.0F, stA.Pitch, 3)
        ' Deck A speeds up: its source runs 1.1 times as fast as real time.
        Dim p0 = stA.Position, t0 = Date.Now
        Pump(1000)
        Dim rate = (stA.Position - p0) / 2 / 48030 / (Date.Now - t0).TotalSeconds
        Assert.InRange(rate, 0.95, 1.25)
        ' SyncA brings deck A to deck B's 100 BPM.
        mp.Button10.PerformClick()
        Assert.Equal(100.0 / 120, stA.Tempo, 2)
        ' x2 and /2 on deck B's label and base.
        Raise(mp, "BX2_Click", mp.BX2, EventArgs.Empty)
        Assert.Equal(200.0, CDbl(mp.LBpm2.Text))
        Raise(mp, "Bdia2_Click", mp.Bdia2, EventArgs.Empty)
        Assert.Equal(100.0, CDbl(mp.LBpm2.Text))
        Raise(mp, "PitchA_DoubleClick", mp.PitchA, EventArgs.Empty)
        Raise(mp, "APitch_DoubleClick", mp.APitch, EventArgs.Empty)
        Eject(mp)
    End Sub

    <Fact>
    Public Sub AnalyzeKeyAndBpmFromThePlaylistMenu()
        Dim mp = Mixer()
        Eject(mp)
        mp.ListView2.Items.Clear()
        Raise(mp, "ListView2_DragDrop", mp.ListView2, Drop(New DataObject(DataFormats.FileDrop, {Track(120)})))
        mp.ListView2.Items(0).Selected = True
        mp.DetectBpmTool.PerformClick()
        PumpUntil(Function() mp.ListView2.Items(0).SubItems(2).Text <> "")
        Assert.InRange(CDbl(mp.ListView2.Items(0).SubItems(2).Text), 118, 122)
        Assert.Equal("Analyze Bpm", mp.DetectBpmTool.Text)
        mp.DetectKeyTool.PerformClick()
        PumpUntil(Function() mp.ListView2.Items(0).SubItems(3).Text <> "")
        Assert.Matches("^\d{1,2}[ABC]$", mp.ListView2.Items(0).SubItems(3).Text)
        Assert.Equal("Analyze Key", mp.DetectKeyTool.Text)
        ' With no row selected, x2 and /2 do nothing.
        mp.ListView2.SelectedItems.Clear()
        mp.BpmX2Tool.PerformClick()
        mp.Bpmdia2Tool.PerformClick()
    End Sub

    ''' <summary>A BPM run ends (button text and flag reset) even when its last row fails, and the rows before it get their BPM.</summary>
    <Fact>
    Public Sub BpmRunEndsWhenItsLastRowFails()
        Dim mp = Mixer()
        Dim bad = Path.Combine(TestDir, "unreadable.mp3")
        System.IO.File.WriteAllBytes(bad, {})
        Eject(mp)
        mp.ListView2.Items.Clear()
        Raise(mp, "ListView2_DragDrop", mp.ListView2, Drop(New DataObject(DataFormats.FileDrop, {Track(120), bad})))
        mp.ListView2.Items(0).Selected = True
        mp.ListView2.Items(1).Selected = True
        Messages.Clear()
        mp.DetectBpmTool.PerformClick()
        PumpUntil(Function() mp.DetectBpmTool.Text = "Analyze Bpm", 20000, Function() mp.DetectBpmTool.Text)
        Assert.False(CBool(Field(mp, "AddBpm")))
        Assert.InRange(CDbl(mp.ListView2.Items(0).SubItems(2).Text), 118, 122)
        Assert.Contains(Messages, Function(m) m.StartsWith("BPM detection failed"))
    End Sub

    ''' <summary>Manual sync sets the tempo to the ratio of the BPMs, so both decks then beat alike.</summary>
    <Fact>
    Public Sub SyncMakesTheTempoTheRatioOfTheBpms()
        Dim mp = Mixer()
        Dim a = Track(120, 5), b = Track(100, 5)
        Eject(mp)
        Raise(mp, "Label1_DragDrop", mp.Label1, Drop(New DataObject(DataFormats.StringFormat, a & "^A^" & Bpm(90))))
        PumpUntil(Function() mp.Button5.Enabled AndAlso mp.SongA = a)
        Raise(mp, "Label2_DragDrop", mp.Label2, Drop(New DataObject(DataFormats.StringFormat, b & "^B^" & Bpm(120))))
        PumpUntil(Function() mp.Button8.Enabled AndAlso mp.SongB = b)
        ' B (120) to A (90): tempo 0.75, so deck B beats at 90.
        mp.Button11.PerformClick()
        Assert.Equal(75, mp.PitchB.Value)
        Assert.Equal(90.0, 120 * Program.TempoB, 1)
        ' And back: A (90) to B's shown 90 stays at 1; after B is reset, A (90) to B (120) is 1.33.
        mp.Button10.PerformClick()
        Assert.Equal(100, mp.PitchA.Value)
        Raise(mp, "PitchB_DoubleClick", mp.PitchB, EventArgs.Empty)
        mp.Button10.PerformClick()
        Assert.Equal(133, mp.PitchA.Value)
        Raise(mp, "PitchA_DoubleClick", mp.PitchA, EventArgs.Empty)
    End Sub

    ''' <summary>Shift+V/F and Ctrl+V/F step the key of deck A and deck B down to -12 and up to +12 (the key sliders' bounds) and stop there.</summary>
    <Fact>
    Public Sub KeyShortcutsStopAtTheKeySlidersBounds()
        Dim mp = Mixer()
        For Each letter In {Keys.V, Keys.F}
            For i = 1 To 25
                Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.Shift Or letter))
                Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.Control Or letter))
            Next
            Dim bound = If(letter = Keys.V, -12, 12)
            Assert.Equal(bound, CInt(mp.APitch.Value))
            Assert.Equal(bound, CInt(mp.BPitch.Value))
        Next
        Raise(mp, "APitch_DoubleClick", mp.APitch, EventArgs.Empty)
        Raise(mp, "BPitch_DoubleClick", mp.BPitch, EventArgs.Empty)
    End Sub

    ''' <summary>Auto-sync at deck A's start, from 120 to deck B's 100 BPM, sets the tempo to 100/120, so deck A beats at the 100 its label shows.</summary>
    <Fact>
    Public Sub AutoSyncAtStartMakesTheTempoTheRatioOfTheBpms()
        Dim mp = Mixer()
        LoadShort(mp, Track(120, 5), Track(100, 5))
        mp.AutoSync.Checked = True
        mp.Button5.PerformClick()
        PumpUntil(Function() Playing(mp._soundOutA) AndAlso mp.LBpm1.Text = Bpm(100), 20000, Function() mp.LBpm1.Text)
        Dim tempo = CType(Field(mp, "_pitchShifterA"), SoundTouchWrapper.SoundTouchSampleSource).Tempo
        ' The base tempo carries over to the next start of deck A: it is reset before the check.
        Raise(mp, "PitchA_DoubleClick", mp.PitchA, EventArgs.Empty)
        Eject(mp)
        Assert.InRange(120 * tempo, 99, 101)
    End Sub

    ''' <summary>With BeatSync on and deck A playing, Play B starts deck B (its time runs), and so does AutoMix &gt;&gt;&gt; B, which then ends deck A.</summary>
    <Fact>
    Public Sub BeatSyncStartsDeckBWhileDeckAPlays()
        Dim mp = Mixer()
        LoadShort(mp, Track(120, 24), Track(100, 24))
        mp.AutoBeat.Checked = True
        mp.Button5.PerformClick()
        PumpUntil(Function() Playing(mp._soundOutA))
        mp.Button8.PerformClick()
        PumpUntil(Function() mp.LblTime2.Text.StartsWith("00:00:01"), 20000, Function() mp.LblTime2.Text, modal:=True)
        ' Deck B stopped, AutoMix >>> B (Hard: a fade of about 3 s) starts it again and ends deck A.
        mp.Button7.PerformClick()
        mp.AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
        mp.AutoMix2.PerformClick()
        PumpUntil(Function() mp._soundOutA Is Nothing, 20000, modal:=True)
        Assert.True(Playing(mp._soundOutB))
        Eject(mp)
    End Sub

    ''' <summary>BeatSync turned off while both decks play gives each deck its base tempo back.</summary>
    <Fact>
    Public Sub BeatSyncOffRestoresTheBaseTempos()
        Dim mp = Mixer()
        LoadShort(mp, Track(120), Track(100))
        mp.AutoBeat.Checked = True
        mp.Button5.PerformClick()
        PumpUntil(Function() Playing(mp._soundOutA))
        mp.Button8.PerformClick()
        Dim stA = Function() CType(Field(mp, "_pitchShifterA"), SoundTouchWrapper.SoundTouchSampleSource)
        Dim stB = Function() CType(Field(mp, "_pitchShifterB"), SoundTouchWrapper.SoundTouchSampleSource)
        PumpUntil(Function() stB() IsNot Nothing AndAlso (stA().Tempo <> Program.TempoA OrElse stB().Tempo <> Program.TempoB), 20000, Function() $"{stA().Tempo} {stB()?.Tempo}", modal:=True)
        mp.AutoBeat.Checked = False
        Wait(Function() False, 300)
        Assert.Equal(Program.TempoA, stA().Tempo)
        Assert.Equal(Program.TempoB, stB().Tempo)
        Eject(mp)
    End Sub

    ''' <summary>AutoMix onto a paused deck resumes it as its Play/Pause does, and the fade ends the other deck in its time; both ways.</summary>
    <Fact>
    Public Sub AutoMixResumesAPausedDeck()
        Dim mp = Mixer()
        mp.AutoBeat.Checked = False
        mp.AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
        For Each deckB In {True, False}
            LoadShort(mp, Track(120), Track(100))
            mp.Button5.PerformClick()
            PumpUntil(Function() Playing(mp._soundOutA))
            mp.Button8.PerformClick()
            PumpUntil(Function() mp.LblTime2.Text.StartsWith("00:00:01"), 20000, Function() mp.LblTime2.Text, modal:=True)
            Call If(deckB, mp.Button8, mp.Button5).PerformClick()
            Dim clock = Stopwatch.StartNew()
            Call If(deckB, mp.AutoMix2, mp.AutoMix1).PerformClick()
            ' Hard fades in 40 ticks of 80 ms; the frozen mixer slept seconds on each frame it drew.
            PumpUntil(Function() If(deckB, mp._soundOutA, mp._soundOutB) Is Nothing, 20000, modal:=True)
            Assert.InRange(clock.ElapsedMilliseconds, 0, 10000)
            Assert.True(Playing(If(deckB, mp._soundOutB, mp._soundOutA)))
            ' Its waveform moves on with it.
            Assert.True(If(deckB, Program._visualClockB, Program._visualClockA).IsRunning)
            Eject(mp)
        Next
    End Sub

End Class
