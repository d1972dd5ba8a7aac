Imports System.Reflection
Imports CSCore
Imports CSCore.SoundOut
Imports Subs_Player_2

''' <summary>
''' The mixer (MusicPlayer, opened from Form1's SimplyMixer menu): loops, cue,
''' markers, auto-mix, playlist, devices and meters, waveform seeking and the file browser, through
''' MusicPlayer's own handlers on click tracks the tests write.
''' </summary>
Public Class MusicPlayerMixTests

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-mix")

    ''' <summary>40 s stereo 16-bit WAV at 44100 Hz: a short 1 kHz click on every beat.</summary>
    Private Shared Function Track(name As String, bpm As Double) As String
        IO.Directory.CreateDirectory(Dir)
        Dim file = Path.Combine(Dir, name)
        Const rate = 44100
        Dim n = 40 * rate, beat = CInt(rate * 60 / bpm)
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + n * 4) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(2)) : w.Write(rate)
            w.Write(rate * 4) : w.Write(CShort(4)) : w.Write(CShort(16))
            w.Write("data".ToCharArray()) : w.Write(n * 4)
            For i = 0 To n - 1
                Dim k = i Mod beat
                Dim s = If(k < 2000, CShort(20000 * Math.Exp(-k / 400.0) * Math.Sin(2 * Math.PI * 1000 * k / rate)), 0S)
                w.Write(s) : w.Write(s)
            Next
        End Using
        Return file
    End Function

    Private Shared Function Mixer() As MusicPlayer
        ' xUnit gives each test its own sync context; only a test that builds a control gets the
        ' WinForms one the program's UI thread has. Without it the Await continuations of Button5/8
        ' run on pool threads, and Mono ticks a Forms.Timer only on the thread that started it.
        If Not TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        End If
        Dim f = MainForm()
        If Not IsOpen(Of MusicPlayer)() Then f.SimplyMixer.PerformClick()
        Pump()
        Dim mp = Global.Subs_Player_2.My.MyProject.Forms.MusicPlayer
        Eject(mp)
        Return mp
    End Function

    ''' <summary>Raises a control's event as WinForms does (its protected On... method).</summary>
    Private Shared Sub Raise(c As Object, method As String, args As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(c, {args})
    End Sub

    Private Shared Function Field(mp As MusicPlayer, name As String) As Object
        Return GetType(MusicPlayer).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(mp)
    End Function

    Private Shared Sub Until(cond As Func(Of Boolean), Optional ms As Integer = 8000)
        Dim t = Date.Now.AddMilliseconds(ms)
        While Not cond() AndAlso Date.Now < t
            Pump(20)
        End While
    End Sub

    Private Shared Function Drop(data As Object) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.StringFormat, data), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    ''' <summary>Loads a track (playlist-style "path^title^bpm" drop) on deck A or B and plays it.</summary>
    Private Shared Sub LoadAndPlay(mp As MusicPlayer, deckB As Boolean, file As String, bpm As String)
        Raise(If(deckB, mp.Label2, mp.Label1), "OnDragDrop", Drop(file & "^" & Path.GetFileName(file) & "^" & bpm))
        Dim play = If(deckB, mp.Button8, mp.Button5)
        Until(Function() play.Enabled)
        play.PerformClick()
        Until(Function() If(deckB, mp._soundOutB, mp._soundOutA) IsNot Nothing AndAlso If(deckB, mp._soundOutB, mp._soundOutA).PlaybackState = PlaybackState.Playing)
    End Sub

    Private Shared Sub Eject(mp As MusicPlayer)
        mp.Button6.PerformClick() : mp.Button7.PerformClick()
        mp.ColorSlider3.Value = 1 : mp.ColorSlider3.Value = 0
        Pump(500)
    End Sub

    Private Shared Function PosMs(o As ISoundOut) As Double
        Return o.WaveSource.GetPosition().TotalMilliseconds
    End Function

    <Fact>
    Public Sub LoopLengthsCueAndMarkersInThePlaylist()
        Dim mp = Mixer()
        Dim file = Track("loop.wav", 120)
        Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        LoadAndPlay(mp, False, file, (120).ToString("F2"))
        mp.Loop1.Text = "Loop 4"
        mp.Button14.PerformClick()
        Assert.Equal("Loop 8", mp.Loop1.Text)
        mp.Button15.PerformClick() : mp.Button15.PerformClick()
        Assert.Equal("Loop 2", mp.Loop1.Text)
        mp.Loop1.PerformClick()
        Assert.Equal(Color.Red, mp.Loop1.BackColor)
        mp.Loop1.PerformClick()
        ' Start marker: the first click captures the position, "Set Start" stores it in the row.
        Pump(300)
        mp.StartA.PerformClick()
        Assert.True(mp.NumericUpDown1.Value > 0, $"start {mp.NumericUpDown1.Value} {Program.StartA1}")
        mp.StartA.PerformClick()
        Assert.Equal(Color.Crimson, mp.StartA.BackColor)
        Raise(mp.Label5, "OnClick", EventArgs.Empty)
        Dim row = mp.ListView2.Items.Cast(Of ListViewItem).First(Function(r) r.Tag.ToString() = file)
        Assert.Equal(String.Format("{0:mm\:ss\.ff}", TimeSpan.FromSeconds(mp.NumericUpDown1.Value)), row.SubItems(4).Text)
        ' Cue: holding plays, releasing pauses and goes back to the cue point.
        mp._soundOutA.Pause()
        Dim cue = PosMs(mp._soundOutA)
        Raise(mp.Button12, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Until(Function() mp._soundOutA.PlaybackState = PlaybackState.Playing)
        Pump(500)
        Assert.True(PosMs(mp._soundOutA) > cue + 200, $"cue {cue} {PosMs(mp._soundOutA)}")
        Raise(mp.Button12, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Equal(PlaybackState.Paused, mp._soundOutA.PlaybackState)
        Assert.InRange(PosMs(mp._soundOutA), cue - 50, cue + 50)
        Eject(mp)
        mp.StartA.PerformClick()
    End Sub

    <Fact>
    Public Sub LoopStaysWithinItsBeats()
        Dim mp = Mixer()
        LoadAndPlay(mp, False, Track("loopbounds.wav", 120), (120).ToString("F2"))
        mp.Loop1.Text = "Loop 2"
        ' Loop 2 at 120 BPM: two beats, 1000 ms from the press; the position stays inside them.
        mp.Loop1.PerformClick()
        Dim start = Program.Loop1Start
        Dim seen As New List(Of Double)
        Dim t = Date.Now.AddMilliseconds(2500)
        While Date.Now < t
            Pump(20)
            seen.Add(PosMs(mp._soundOutA))
        End While
        mp.Loop1.PerformClick()
        Assert.True(seen.Min() >= start - 50, $"{seen.Min()} < {start}")
        ' The tick (16 ms) jumps back once the length is passed; the output reads ahead by its latency.
        Assert.True(seen.Max() <= start + 1000 + 250, $"{seen.Max()} > {start} + 1000")
        Assert.Contains(seen, Function(p) p < seen.Max() - 500)
        Eject(mp)
    End Sub

    <Fact>
    Public Sub AutoMixBothWaysAutoSyncBeatsAndProOnly()
        Dim mp = Mixer()
        Messages.Clear()
        mp.Button20.PerformClick()
        Assert.Contains("Only Pro users can use this function", Messages)
        mp.AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate"
        Raise(mp.AutoMixMode, "OnClick", EventArgs.Empty)
        Assert.Equal("AutoMix Mode:" & vbCrLf & "Extend", mp.AutoMixMode.Text)
        mp.AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
        LoadAndPlay(mp, False, Track("mixA.wav", 120), (120).ToString("F2"))
        ' Beat indicator: the notification stream feeds OnSingleBlockRead, the beat index walks.
        Until(Function() CInt(Field(mp, "beatIndexA")) >= 0)
        Assert.True(CInt(Field(mp, "beatIndexA")) >= 0)
        Raise(mp.Label2, "OnDragDrop", Drop(Track("mixB.wav", 126) & "^B^" & (126).ToString("F2")))
        Until(Function() mp.Button8.Enabled)
        mp.AutoSync.Checked = True
        mp.AutoMix2.PerformClick()
        Until(Function() mp._soundOutA Is Nothing, 10000)
        Assert.Null(mp._soundOutA)
        Assert.Equal(PlaybackState.Playing, mp._soundOutB.PlaybackState)
        Assert.Equal((120).ToString("F2"), mp.LBpm2.Text)
        ' Back from B to A.
        Raise(mp.Label1, "OnDragDrop", Drop(Track("mixA2.wav", 120) & "^A^" & (120).ToString("F2")))
        Until(Function() mp.Button5.Enabled)
        mp.AutoSync.Checked = False
        mp.AutoMix1.PerformClick()
        Until(Function() mp._soundOutB Is Nothing, 10000)
        Assert.Null(mp._soundOutB)
        Assert.Equal(PlaybackState.Playing, mp._soundOutA.PlaybackState)
        Eject(mp)
    End Sub

    <Fact>
    Public Sub AutoMixPaceFollowsTheModeAndEndsTheOldDeck()
        Dim mp = Mixer()
        For Each m In {"SpeedUp", "Immediate"}
            mp.AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & m
            LoadAndPlay(mp, False, Track("paceA.wav", 120), (120).ToString("F2"))
            Raise(mp.Label2, "OnDragDrop", Drop(Track("paceB.wav", 120) & "^B^" & (120).ToString("F2")))
            Until(Function() mp.Button8.Enabled)
            mp.AutoMix2.PerformClick()
            Until(Function() mp._soundOutB IsNot Nothing AndAlso mp._soundOutB.PlaybackState = PlaybackState.Playing)
            Dim timer = CType(Field(mp, "_TimerMixA"), Timer)
            Assert.Equal(If(m = "SpeedUp", 50, 80), timer.Interval)
            If m = "SpeedUp" Then
                Pump(600)
                Assert.InRange(CInt(mp.ColorSlider3.Value), -90, 98)
                Assert.Equal(0, (CInt(mp.ColorSlider3.Value) + 100) Mod 2)
            End If
            Until(Function() mp._soundOutA Is Nothing, 10000)
            Assert.Null(mp._soundOutA)
            Assert.False(timer.Enabled)
            Eject(mp)
        Next
    End Sub

    <Fact>
    Public Sub PlaylistDragInReorderRemoveSaveLoadAndRestart()
        Dim mp = Mixer()
        mp.ListView2.Items.Clear()
        Dim files = {Track("p1.wav", 120), Track("p2.wav", 124), Track("p3.wav", 128), Track("p4.wav", 132)}
        Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(4, mp.ListView2.Items.Count)
        ' Reorder: the selected last row dropped on the first.
        mp.ListView2.Items(3).Selected = True
        Dim target = mp.ListView2.PointToScreen(mp.ListView2.Items(0).Bounds.Location + New Size(5, 3))
        Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject("System.Windows.Forms.ListViewItem()", mp.ListView2.Items(3)), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal(files(3), mp.ListView2.Items(0).Tag)
        mp.ListView2.SelectedItems.Clear()
        mp.ListView2.Items(1).Selected = True
        mp.RemoveFromPlaylist.PerformClick()
        Assert.Equal({files(3), files(1), files(2)}, mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString()))
        ' Kept across restarts: closing stores the list, the next opening restores it.
        mp.BtnClose.PerformClick()
        Pump()
        Assert.False(IsOpen(Of MusicPlayer)())
        mp = Mixer()
        Assert.Equal({files(3), files(1), files(2)}, mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString()))
    End Sub

    ''' <summary>Three songs, the fewest a saved playlist takes, saved and loaded back alike.</summary>
    <Fact>
    Public Sub PlaylistSaveAndLoadRoundTrip()
        Dim mp = Mixer()
        mp.ListView2.Items.Clear()
        Dim files = {Track("r1.wav", 120), Track("r2.wav", 124), Track("r3.wav", 128)}
        Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        mp.ListView2.Items(2).SubItems(9).Text = "Hard"
        Dim before = mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString() & "|" & String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(s) s.Text.Trim))).ToList()
        Dim list = Path.Combine(Dir, "round.smpl")
        IO.File.Delete(list)
        Messages.Clear()
        AnswerFileDialog(list)
        mp.Button18.PerformClick()
        Assert.Contains("Playlist Saved", Messages)
        mp.ListView2.Items.Clear()
        AnswerFileDialog(list)
        mp.Button19.PerformClick()
        Dim after = mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString() & "|" & String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(s) s.Text.Trim))).ToList()
        Assert.Equal(before, after)
        mp.ListView2.Items.Clear()
    End Sub

    ''' <summary>A song without tags, and one whose tags can't be read, are named by the file name without its folder, dropped in or added from the file browser.</summary>
    <Fact>
    Public Sub UntaggedSongsAreNamedByTheirFileName()
        Dim mp = Mixer()
        Dim unreadable = Path.Combine(Dir, "unreadable.mp3")
        IO.File.WriteAllText(unreadable, "")
        Dim files = {Track("untagged.wav", 120), unreadable}
        For Each dropped In {True, False}
            mp.ListView2.Items.Clear()
            If dropped Then
                Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Else
                mp.ListView1.Items.Clear()
                mp.ListView1.Items.AddRange(files.Select(Function(f) New ListViewItem(Path.GetFileName(f)) With {.Tag = f, .Selected = True}).ToArray())
                mp.AddToPlaylistTool.PerformClick()
            End If
            Assert.Equal({"untagged", "unreadable"}, mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text))
        Next
        mp.ListView2.Items.Clear()
    End Sub

    ''' <summary>A folder among dropped files is passed over and the track still added; a plain-text drop (a stream link) adds its row.</summary>
    <Fact>
    Public Sub PlaylistDropTakesFilesBesideAFolderAndAPlainTextLink()
        Dim mp = Mixer()
        mp.ListView2.Items.Clear()
        Dim folder = Path.Combine(Dir, "dropfolder"), file = Track("dropped.wav", 120), link = "http://radio.example/stream"
        IO.Directory.CreateDirectory(folder)
        Messages.Clear()
        Raise(mp.ListView2, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {folder, file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.DoesNotContain("Error SM_1", Messages)
        Assert.Equal({file}, mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString()))
        ' Text dragged from a browser arrives as one String under StringFormat.
        Raise(mp.ListView2, "OnDragDrop", Drop(link))
        Assert.Equal({file, link}, mp.ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.Tag.ToString()))
        mp.ListView2.Items.Clear()
    End Sub

    ''' <summary>Types the path into the next file dialog that opens and presses its OK button, as a user does.</summary>
    Private Shared Sub AnswerFileDialog(file As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                If dlg Is Nothing Then Return
                t.Stop()
                Try
                    Dim all = Descendants(dlg).ToList()
                    all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                    all.OfType(Of Button).First(Function(b) b.Text.Contains("Save") OrElse b.Text.Contains("Open")).PerformClick()
                Catch ex As Exception
                    Messages.Add("dialog: " & ex.Message & " " & String.Join(",", Descendants(dlg).Select(Function(c) c.GetType().Name & ":" & c.Text)))
                    dlg.Close()
                End Try
            End Sub
        t.Start()
    End Sub

    Private Shared Iterator Function Descendants(c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y In Descendants(x)
                Yield y
            Next
        Next
    End Function

    <Fact>
    Public Sub DeviceMenusMicAndVuMeters()
        Dim mp = Mixer()
        For Each menu In {mp.PlaybackOutput, mp.HeadphonesOutput, mp.MicrophoneInput}
            menu.ShowDropDown()
            Pump(50)
            Assert.True(menu.DropDownItems.Count > 0, menu.Name)
            menu.DropDownItems(0).PerformClick()
            menu.HideDropDown()
        Next
        Assert.NotEqual("Default", Global.Subs_Player_2.My.MySettings.Default.Djplayback)
        Assert.NotEqual("Default", Global.Subs_Player_2.My.MySettings.Default.Djmic)
        ' With a headphone device chosen (the same stand-in as the output) deck A plays; meters move.
        LoadAndPlay(mp, False, Track("vu.wav", 120), (120).ToString("F2"))
        Until(Function() CDbl(Field(mp, "volumeLeft")) > -60)
        Assert.True(CDbl(Field(mp, "volumeLeft")) > -60, $"vu {Field(mp, "volumeLeft")} {Field(mp, "levelPercentL")}")
        Eject(mp)
        ' The mic button toggles the device's mute: muting stops the meter, unmuting starts it.
        Dim timerMic = CType(Field(mp, "_timerMic"), Timer)
        mp.Button1.PerformClick()
        If Field(mp, "micVolume").IsMuted Then mp.Button1.PerformClick()
        Assert.False(Field(mp, "micVolume").IsMuted)
        Assert.True(timerMic.Enabled)
        mp.Button1.PerformClick()
        Assert.True(Field(mp, "micVolume").IsMuted)
        Assert.False(timerMic.Enabled)
        Global.Subs_Player_2.My.MySettings.Default.Djplayback = "Default" : Global.Subs_Player_2.My.MySettings.Default.Djheadphones = "Default" : Global.Subs_Player_2.My.MySettings.Default.Djmic = "Default"
    End Sub

    <Fact>
    Public Sub SeekScrubBrowserHelpAndWindowButtons()
        Dim mp = Mixer()
        Dim file = Track("seek.wav", 120)
        ' File browser: a path dragged out of ListView1 arrives at the deck as a String().
        mp.ListView1.Items.Add(New ListViewItem(Path.GetFileName(file)) With {.Tag = file})
        Raise(mp.Label1, "OnDragDrop", Drop({file}))
        Until(Function() mp.Button5.Enabled)
        Assert.Equal(file, mp.SongA)
        mp.Button5.PerformClick()
        Until(Function() mp._soundOutA IsNot Nothing AndAlso mp._soundOutA.PlaybackState = PlaybackState.Playing)
        Pump(300)
        ' Overview click at three quarters seeks to three quarters of the track (40 s -> 30 s).
        Raise(mp.pictureBoxTop, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, mp.pictureBoxTop.Width * 3 \ 4, 10, 0))
        Assert.InRange(PosMs(mp._soundOutA), 29000, 31500)
        ' Drag on the beat strip moves the position.
        Dim before = PosMs(mp._soundOutA)
        Raise(mp.PictureBox4, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 400, 20, 0))
        Raise(mp.PictureBox4, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 300, 20, 0))
        Raise(mp.PictureBox4, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 300, 20, 0))
        Assert.True(Math.Abs(PosMs(mp._soundOutA) - before) > 100)
        Eject(mp)
        ' Keyboard help opens Form2 with the key list.
        Dim help As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f2 = Application.OpenForms.OfType(Of Form2).FirstOrDefault()
                               If f2 Is Nothing Then Return
                               t.Stop() : help = f2.TextBox1.Text : f2.Close()
                           End Sub
        t.Start()
        mp.KeyboardTool.PerformClick()
        Assert.Contains("NumPad1 = Play A", help)
        ' Window buttons.
        Dim top = mp.TopMost
        mp.OnTop.PerformClick()
        Assert.NotEqual(top, mp.TopMost)
        mp.OnTop.PerformClick()
    End Sub

    ''' <summary>A folder under the browse folder, with the files (empty) it is given.</summary>
    Private Shared Function Folder(name As String, files As Integer) As String
        Dim d = Path.Combine(Dir, "browse", name)
        IO.Directory.CreateDirectory(d)
        For i = 1 To files
            IO.File.WriteAllText(Path.Combine(d, $"{i:000}.wav"), "")
        Next
        Return d
    End Function

    ''' <summary>Double-clicks the file browser's row of a folder and waits until its listing is done.</summary>
    Private Shared Sub OpenFolder(mp As MusicPlayer, folder As String)
        mp.ListView1.SelectedItems.Clear()
        mp.ListView1.Items.Cast(Of ListViewItem).First(Function(r) r.Text = Path.GetFileName(folder)).Selected = True
        Raise(mp.ListView1, "OnDoubleClick", EventArgs.Empty)
        Until(Function() mp.ListView1.Enabled, 20000)
    End Sub

    ''' <summary>A folder of 300 files, opened after one of 5 entries, lists and paints with nothing thrown.</summary>
    <Fact>
    Public Sub FileBrowserListsABigFolderAfterASmallOne()
        Dim mp = Mixer()
        Dim small = Folder("small", 4), big = Folder(Path.Combine("small", "big"), 300)
        ' Mono hands an exception thrown while a control paints to Application.ThreadException.
        Dim thrown As New List(Of Exception)
        Dim record As Threading.ThreadExceptionEventHandler = Sub(s, e) thrown.Add(e.Exception)
        AddHandler Application.ThreadException, record
        Try
            ' The folder's row as the listing of its parent shows it.
            mp.ListView1.Items.Add(New ListViewItem({"small", "Folder"}) With {.Tag = small & Path.DirectorySeparatorChar})
            OpenFolder(mp, small)
            Assert.Equal(5, mp.ListView1.Items.Count)
            OpenFolder(mp, big)
            ' Painted with the layout of the 5 rows, the list threw IndexOutOfRangeException.
            mp.ListView1.Refresh()
            Pump()
        Finally
            RemoveHandler Application.ThreadException, record
        End Try
        Assert.Empty(thrown)
        Assert.Equal(300, mp.ListView1.Items.Count)
    End Sub

    ''' <summary>Back lists the parent of the folder shown, with that folder selected.</summary>
    <Fact>
    Public Sub BackListsTheParentFolder()
        Dim parent = Folder("parent", 2), child = Folder(Path.Combine("parent", "child"), 1)
        ' The tree holds the folders that were there when the mixer opened.
        Mixer().BtnClose.PerformClick()
        Pump()
        Dim mp = Mixer()
        mp.ListView1.Items.Add(New ListViewItem({"parent", "Folder"}) With {.Tag = parent & Path.DirectorySeparatorChar})
        OpenFolder(mp, parent)
        OpenFolder(mp, child)
        Assert.Single(mp.ListView1.Items)
        mp.BackTool.PerformClick()
        Assert.Equal(3, mp.ListView1.Items.Count)
        Assert.Equal("child", mp.ListView1.SelectedItems(0).Text)
    End Sub

    ''' <summary>With the tree focused (a folder clicked in it), Back lists the folder it goes to and nothing else.</summary>
    <Fact>
    Public Sub BackFromTheTreeListsOnlyThatFolder()
        Dim parent = Folder("treeparent", 2), child = Folder(Path.Combine("treeparent", "child"), 1)
        ' The tree holds the folders that were there when the mixer opened.
        Mixer().BtnClose.PerformClick()
        Pump()
        Dim mp = Mixer()
        mp.ListView1.Items.Add(New ListViewItem({"treeparent", "Folder"}) With {.Tag = parent & Path.DirectorySeparatorChar})
        OpenFolder(mp, parent)
        OpenFolder(mp, child)
        mp.TreeView1.Focus()
        mp.TreeView1.SelectedNode = mp.TreeView1.SelectedNode.Parent
        Until(Function() mp.ListView1.Enabled AndAlso mp.ListView1.Items.Count = 3)
        Assert.True(mp.TreeView1.Focused)
        mp.BackTool.PerformClick()
        Pump(1000)
        Assert.Equal({"001.wav", "002.wav", "child"}, mp.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text).OrderBy(Function(t) t))
    End Sub

End Class
