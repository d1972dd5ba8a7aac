Imports System.Reflection
Imports CSCore.SoundOut
Imports Subs_Player_2

''' <summary>
''' Issue 9, jobs 1-5: the mixer's decks run through MusicPlayer's own handlers, on click tracks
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

    Private Shared Sub PumpUntil(condition As Func(Of Boolean), Optional ms As Integer = 20000, Optional state As Func(Of String) = Nothing)
        Dim until = Date.Now.AddMilliseconds(ms)
        While Not condition() AndAlso Date.Now < until
            Pump(20)
        End While
        Assert.True(condition(), "timed out; messages: " & String.Join("|", Messages) & " " & state?.Invoke())
    End Sub

    Private Shared Function Drop(data As IDataObject) As DragEventArgs
        Return New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
    End Function

    ''' <summary>Ejects both decks, as the Stop buttons do.</summary>
    Private Shared Sub Eject(mp As MusicPlayer)
        mp.Button6.PerformClick()
        mp.Button7.PerformClick()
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
    Public Sub Job1_LoadDrawsWaveformDetectsBpmAndEnablesPlay()
        Dim mp = Mixer()
        LoadBoth(mp, Track(120), Track(100))
        Assert.InRange(CDbl(mp.LBpm1.Text), 118, 122)
        Assert.InRange(CDbl(mp.LBpm2.Text), 98, 102)
        Assert.NotNull(mp.pictureBoxTop.Image)
        Assert.NotNull(mp.pictureBoxTop2.Image)
        Assert.NotNull(Field(mp, "_extwaveformBitmapA"))
    End Sub

    Private Shared Function Key(k As Keys) As KeyEventArgs
        Return New KeyEventArgs(k)
    End Function

    ''' <summary>A short track on each deck, dropped from the playlist as "path^title^bpm" (no detection).</summary>
    Private Shared Sub LoadShort(mp As MusicPlayer, a As String, b As String)
        Eject(mp)
        Raise(mp, "Label1_DragDrop", mp.Label1, Drop(New DataObject(DataFormats.StringFormat, a & "^A^120.00")))
        PumpUntil(Function() mp.Button5.Enabled AndAlso mp.SongA = a)
        Raise(mp, "Label2_DragDrop", mp.Label2, Drop(New DataObject(DataFormats.StringFormat, b & "^B^120.00")))
        PumpUntil(Function() mp.Button8.Enabled AndAlso mp.SongB = b)
    End Sub

    <Fact>
    Public Sub Job2_PlayPauseStopAndEndOfTrack()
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
        ' Deck B: NumPad2 starts it, the button pauses it, Ctrl+NumPad2 stops it.
        Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.NumPad2))
        PumpUntil(Function() mp.LblTime2.Text.StartsWith("00:00:01/00:00:05"), 3000, Function() mp.LblTime2.Text)
        mp.Button8.PerformClick()
        Assert.Equal(PlaybackState.Paused, mp._soundOutB.PlaybackState)
        Raise(mp, "MusicPlayer_KeyDown", mp, Key(Keys.Control Or Keys.NumPad2))
        Pump(300)
        Assert.Null(mp._soundOutB)
        Assert.Equal("00:00:00/00:00:00", mp.LblTime2.Text)
    End Sub

End Class
