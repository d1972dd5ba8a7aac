Imports Subs_Player_2
Imports Sets = Subs_Player_2.My.MySettings

''' <summary>
''' Form1's open and play, transport and resume, and sound, through Form1's own
''' handlers on media the tests make with ffmpeg, then the rules they rest on.
''' </summary>
Public Class Form1PlayTests
    Implements IDisposable

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-play")

    ''' <summary>Makes a test file with ffmpeg once; the arguments come before the output name.</summary>
    Private Shared Function Media(name As String, args As String) As String
        Directory.CreateDirectory(Dir)
        Dim file = Path.Combine(Dir, name)
        If Not IO.File.Exists(file) Then
            Using p = Process.Start(New ProcessStartInfo("ffmpeg", "-loglevel error -y " & args & " """ & file & """") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        End If
        Return file
    End Function

    Private Shared Function Video(name As String) As String
        Return Media(name, "-f lavfi -i testsrc=size=320x240:rate=25 -f lavfi -i sine=frequency=440 -t 20 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest")
    End Function

    ''' <summary>Answers the dialog's next showing with a path, as a user types it and presses Open.</summary>
    Private Shared Sub AnswerFileDialog(dialog As FileDialog, file As String)
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                If Not CType(field("form"), Form).Visible Then Exit Sub
                t.Stop()
                CType(field("fileNameComboBox"), ComboBox).Text = file
                CType(field("openSaveButton"), Button).PerformClick()
            End Sub
        t.Start()
    End Sub

    Private Shared Sub Handler(f As Form1, name As String, e As EventArgs)
        Handler(f, name, f, e)
    End Sub

    ''' <summary>A handler the designer joins to an event, called as the event calls it.</summary>
    Private Shared Sub Handler(f As Form1, name As String, sender As Object, e As EventArgs)
        f.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {sender, e})
    End Sub

    ''' <summary>Stops whatever a test left playing, with Form1's stop button.</summary>
    Private Shared Function Fresh() As Form1
        Dim f = MainForm()
        f.Button3.PerformClick()
        Messages.Clear()
        Sets.Default.EqOn = False
        Return f
    End Function

    Private ReadOnly Title As String = MainForm().LabelTitle.Text

    ''' <summary>Each test ends with Form1 stopped and its title as found.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim f = Fresh()
        f.Text = Title : f.LabelTitle.Text = Title
    End Sub

    <Fact>
    Public Sub OpensVideoWithEncodedSubtitleMusicAndIptvList()
        Dim f = Fresh()
        ' A subtitle the program's own encoder (File menu) writes: its first line carries a marquee.
        Directory.CreateDirectory(Dir)
        Dim srt = Path.Combine(Dir, "film.srt")
        Dim cues = Enumerable.Range(1, 120).Select(Function(i) $"{i}{vbCrLf}00:00:{i Mod 60:00},000 --> 00:00:{i Mod 60:00},900{vbCrLf}Γραμμή υπότιτλου αριθμός {i}{vbCrLf}")
        IO.File.WriteAllText(srt, "Καλωσόρισμα^FF0000" & vbCrLf & String.Join(vbCrLf, cues), Text.Encoding.UTF8)
        AnswerFileDialog(f.OpenFileDialog1, srt)
        f.Prisavex.PerformClick()
        Assert.True(IO.File.Exists(Path.Combine(Dir, "film_encoded.srt")), String.Join("|", Messages))
        Assert.DoesNotContain("Καλωσόρισμα", IO.File.ReadAllText(Path.Combine(Dir, "film_encoded.srt")))
        ' File > Open, the video beside it: VLC plays it with the decoded subtitle and marquee.
        Dim film = Video("film_encoded.mp4")
        AnswerFileDialog(f.OpenFileDialog1, film)
        f.ToolStripMenuItem2.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso f.VlcControl1.SubTitles.Count > 0), f.VlcControl1.IsPlaying & f.VlcControl1.SubTitles.Count & f.TextBox5.Text & String.Join("|", Messages))
        Assert.Equal("Καλωσόρισμα", f.VlcControl1.Video.Marquee.Text)
        Assert.Contains("Res:320x240", f.LabelTitle.Text)
        Assert.DoesNotContain("Error 2", Messages)

        ' An MP3 dropped on the picture, with the equalizer on: CSCore with the equalizer, tags and cover.
        Sets.Default.EqOn = True
        Dim cover = Media("cover.png", "-f lavfi -i color=c=red:s=64x64 -frames:v 1")
        Dim song = Media("song.mp3", $"-f lavfi -i sine=frequency=330:duration=8 -i ""{cover}"" -map 0 -map 1 -c:v png -id3v2_version 3 -metadata artist=Καλλιτέχνης -metadata title=Τραγούδι -disposition:v attached_pic")
        Dim drop As New DataObject(DataFormats.FileDrop, New String() {song})
        Handler(f, "VlcControl1_DragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.True(PumpUntil(Function() _soundOut IsNot Nothing AndAlso _soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing), String.Join("|", Messages))
        Assert.NotNull(_equalizer)
        Assert.Contains("Καλλιτέχνης", f.Label5.Text)
        Assert.Contains("Τραγούδι", f.Label5.Text)
        Assert.NotNull(f.Text7.BackgroundImage)

        ' An .m3u from Button5 is kept as an IPTV list.
        Dim m3u = Path.Combine(Dir, "Κανάλια.m3u")
        IO.File.WriteAllText(m3u, "#EXTM3U" & vbLf & "#EXTINF:-1,Ένα" & vbLf & "http://example.invalid/one.m3u8" & vbLf)
        f.TextBox4.Text = m3u
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() Messages.Contains(".m3u list saved")), String.Join("|", Messages))
        Dim sptv = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "SubsPlayer", "livetv", "Κανάλια.sptv")
        Assert.Contains("example.invalid/one.m3u8", IO.File.ReadAllText(sptv))
        IO.File.Delete(sptv)

        ' A second start of the program hands its file to this one.
        Dim app = Global.Subs_Player_2.My.MyProject.Application
        app.GetType().GetMethod("MyApplication_StartupNextInstance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(app,
            {app, New Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({film}), True)})
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso _soundOut Is Nothing), String.Join("|", Messages))
        Assert.Equal(film, f.TextBox5.Text)
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub PausesSeeksStopsAndResumes()
        Dim f = Fresh()
        Dim film = Video("transport.mp4")
        Sets.Default.PlayPos = ""
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso f.VlcControl1.Time > 3500), String.Join("|", Messages))
        f.Button1.PerformClick()
        Assert.True(PumpUntil(Function() Not f.VlcControl1.IsPlaying), "pause")
        f.Button1.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying), "play")
        f.Button12.PerformClick()
        Assert.InRange(f.VlcControl1.Time, 13000, 16000)
        Assert.True(PumpUntil(Function() f.Label7.Text.StartsWith("00:00:1") AndAlso f.Label3.Text.EndsWith(" / 00:00:20") AndAlso f.TrackBar1.Value >= 13), $"{f.Label7.Text}|{f.Label3.Text}|{f.TrackBar1.Value}|{f.Timer2.Enabled}")
        f.Button11.PerformClick()
        Assert.InRange(f.VlcControl1.Time, 3000, 6000)
        f.Button12.PerformClick()
        ' Opening another file keeps where this one was; opening it again starts there.
        Dim at = f.VlcControl1.Time
        f.TextBox4.Text = Video("other.mp4")
        f.Button5.PerformClick()
        Assert.Matches(Text.RegularExpressions.Regex.Escape(film) & "\^1[3-6]\d{3}" & ChrW(160), Sets.Default.PlayPos)
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying), "again")
        Assert.InRange(f.VlcControl1.Time, at - 1000, at + 3000)
        f.Button3.PerformClick()
        Assert.Null(f.VlcControl1.GetCurrentMedia())
        Assert.Equal(0, f.TrackBar1.Value)
        Assert.Equal("", f.Label7.Text)
        Assert.Equal(0, f.Button1.ImageIndex)
        f.MemplayToolStripMenuItem.PerformClick()
        Assert.Equal("", Sets.Default.PlayPos)
        Assert.True(PumpUntil(Function() Messages.Count = 1), "cleared")
    End Sub

    <Fact>
    Public Sub VolumeMuteTracksAndOutputDevice()
        Dim f = Fresh()
        ' The gain (18 tenths) reaches VLC with a point, also under the Greek culture.
        Assert.Contains("--gain=1.8", f.VlcControl1.VlcMediaplayerOptions)
        Dim film = Media("twolang.mkv", "-f lavfi -i testsrc=size=320x240:rate=25 -f lavfi -i sine=frequency=440 -f lavfi -i sine=frequency=660 -t 10 -map 0 -map 1 -map 2 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest")
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying), String.Join("|", Messages))
        f.TrackBar2.Value = 60
        Handler(f, "TrackBar2_Scroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 60))
        Assert.Equal(60, f.VlcControl1.Audio.Volume)
        f.Button4.PerformClick()
        Assert.True(f.VlcControl1.Audio.IsMute)
        Assert.Equal(10, f.Button4.ImageIndex)
        f.Button4.PerformClick()
        Assert.False(f.VlcControl1.Audio.IsMute)
        Assert.Equal(5, f.Button4.ImageIndex)
        ' The second audio track, from the Sound menu's track list.
        Dim second = f.Lang1ToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Last()
        second.PerformClick()
        Assert.True(second.Checked)
        Assert.Equal(f.VlcControl1.Audio.Tracks.All.Last().ID, f.VlcControl1.Audio.Tracks.Current.ID)
        f.Button3.PerformClick()

        ' Output device and engine: the chosen endpoint and mode carry a CSCore play.
        Handler(f, "ΉχοςToolStripMenuItem_DropDownOpening", f.ΉχοςToolStripMenuItem, EventArgs.Empty)
        Dim device = f.exdirxToolStripMenuItem.DropDownItems(1)
        device.PerformClick()
        Assert.Equal(device.Text, Sets.Default.AudioSetOut)
        f.DirectSoundToolStripMenuItem.PerformClick()
        Sets.Default.EqOn = True
        Dim tone = Media("tone.wav", "-f lavfi -i sine=frequency=440 -t 6")
        f.TextBox4.Text = tone
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() _soundOut IsNot Nothing), String.Join("|", Messages))
        Assert.IsType(Of CSCore.SoundOut.DirectSoundOut)(_soundOut)
        f.WasapiToolStripMenuItem.PerformClick()
        f.TextBox4.Text = tone
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() TypeOf _soundOut Is CSCore.SoundOut.WasapiOut))
        f.Button3.PerformClick()

        ' The Windows default output device: Form5 from the Sound menu, through the endpoints.
        f.DefaultToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Form5)())
        Dim form5 = Global.Subs_Player_2.My.MyProject.Forms.Form5
        form5.ComboBox_EndPointDevices.SelectedIndex = form5.ComboBox_EndPointDevices.Items.Count - 1
        Dim chosen = CType(form5.ComboBox_EndPointDevices.SelectedItem, EndPointDeviceInfo).Id
        form5.Button_SetDefault.PerformClick()
        Pump()
        Assert.False(IsOpen(Of Form5)())
        Assert.Equal(chosen, AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)(0).Id)
    End Sub

    <Fact>
    Public Sub EndOfTrackLoopsPlaysTheNextItemOrStops()
        Dim f = Fresh()
        Dim a = Media("shortA.mp4", "-f lavfi -i testsrc=size=160x120:rate=25 -f lavfi -i sine=frequency=440 -t 3 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest")
        Dim b = Media("shortB.mp4", "-f lavfi -i testsrc=size=160x120:rate=25 -f lavfi -i sine=frequency=550 -t 3 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest")
        ' No playlist: the track stops.
        f.TextBox4.Text = a
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.GetCurrentMedia() Is Nothing AndAlso f.Label7.Text = ""), $"{f.VlcControl1.Time}|{f.VlcControl1.Length}|{f.VlcControl1.State}|{f.Label3.Text}|{f.Label7.Text}|{f.Timer2.Enabled}")
        ' The playlist with two items and "next" on: the second one follows the first.
        Sets.Default.CList = True
        Sets.Default.LstLoop = False
        If IsOpen(Of FormList)() Then f.ListToolStripMenuItem.Checked = True : f.ListToolStripMenuItem.PerformClick()
        f.ListToolStripMenuItem.PerformClick()
        Dim list = Global.Subs_Player_2.My.MyProject.Forms.FormList.ListView1
        list.Items.Clear()
        f.TextBox4.Text = a
        f.Button5.PerformClick()
        f.TextBox4.Text = b
        f.Button5.PerformClick()
        f.Button6.PerformClick()
        Assert.True(PumpUntil(Function() f.TextBox5.Text = a AndAlso f.VlcControl1.IsPlaying), "previous")
        Assert.Equal(2, list.Items.Count)
        Assert.True(PumpUntil(Function() f.TextBox5.Text = b AndAlso f.VlcControl1.IsPlaying), $"next {f.TextBox5.Text}|{f.VlcControl1.Time}|{f.VlcControl1.State}|{f.Label3.Text}|{f.Timer2.Enabled}|{list.SelectedItems.Count}|{list.Items(0).ForeColor}|{list.Items(1).ForeColor}")
        Assert.Equal(Color.Blue, list.Items(1).ForeColor)
        ' Loop on: the same item plays again.
        Sets.Default.LstLoop = True
        Assert.True(PumpUntil(Function() f.TextBox5.Text = b AndAlso f.VlcControl1.IsPlaying AndAlso f.VlcControl1.Time < 1000, 8), $"loop {f.TextBox5.Text}|{f.VlcControl1.Time}|{f.VlcControl1.State}|{f.Label3.Text}|{f.Timer2.Enabled}")
        Sets.Default.LstLoop = False
        ' Music from the list through the equalizer, with nothing selected in it, plays on.
        Sets.Default.EqOn = True
        list.Items.Clear()
        f.TextBox4.Text = Media("listA.mp3", "-f lavfi -i sine=frequency=330:duration=8")
        f.Button5.PerformClick()
        f.TextBox4.Text = Media("listB.mp3", "-f lavfi -i sine=frequency=550:duration=8")
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() _soundOut IsNot Nothing AndAlso _soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing), String.Join("|", Messages))
        Dim song = _soundOut
        list.SelectedItems.Clear()
        Pump(1500)
        Assert.Same(song, _soundOut)
        Sets.Default.CList = False
        f.ListToolStripMenuItem.PerformClick()
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub ResumeListKeepsTheLastTenFilesOncePerFile()
        Dim f = Fresh()
        Dim film = Video("resume.mp4")
        Dim older = String.Concat(Enumerable.Range(0, 10).Select(Function(i) $"/films/f{i}.mp4^{i}000{ChrW(160)}"))
        Sets.Default.PlayPos = older
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.Time > 1000), String.Join("|", Messages))
        f.TextBox4.Text = Video("other.mp4")
        f.Button5.PerformClick()
        Dim entries = Sets.Default.PlayPos.Split(ChrW(160))
        Assert.Equal(11, entries.Length)
        Assert.Equal("/films/f1.mp4^1000", entries(0))
        Assert.StartsWith(film & "^", entries(9))
        ' The same file again replaces its own entry instead of adding one.
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso f.TextBox5.Text = film))
        Pump(500)
        f.TextBox4.Text = Video("other.mp4")
        f.Button5.PerformClick()
        entries = Sets.Default.PlayPos.Split(ChrW(160))
        Assert.Single(entries.Where(Function(x) x.StartsWith(film & "^")))
        Assert.Equal(11, entries.Length)
        ' The oldest entry played again goes to the end; the list holds ten after the next file too.
        f.TextBox4.Text = film
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso f.TextBox5.Text = film))
        Sets.Default.PlayPos = film & "^1000" & ChrW(160) & older.Substring(older.IndexOf(ChrW(160)) + 1)
        For Each file In {Video("other.mp4"), film}
            f.TextBox4.Text = file
            f.Button5.PerformClick()
            Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying AndAlso f.TextBox5.Text = file))
        Next
        Assert.Equal(11, Sets.Default.PlayPos.Split(ChrW(160)).Length)
        f.Button3.PerformClick()
    End Sub

    ''' <summary>
    ''' A track shorter than a second shows 00:00:00 / 00:00:00 for as long as it is open: Button5
    ''' must still return, and the end of the track must still be handled.
    ''' </summary>
    <Fact>
    Public Sub TrackUnderASecondPlaysAndEnds()
        Dim f = Fresh()
        Dim hung = False
        ' Breaks a loop that would wait for a real time for ever.
        Dim guard As New Timer With {.Interval = 30000}
        AddHandler guard.Tick, Sub()
                                   guard.Stop()
                                   hung = True
                                   f.Label3.Text = "00:00:01 / 00:00:01"
                               End Sub
        guard.Start()
        f.TextBox4.Text = Media("half.mp3", "-f lavfi -i sine=frequency=440:duration=0.5")
        f.Button5.PerformClick()
        guard.Stop()
        Assert.False(hung)
        Assert.True(PumpUntil(Function() f.Button1.ImageIndex = 0 AndAlso Not f.Timer2.Enabled), $"{f.Button1.ImageIndex}|{f.Timer2.Enabled}|{f.Label3.Text}")
    End Sub

    ''' <summary>
    ''' Types a title in the tag editor (the list's Info menu) and presses Save; returns whether the
    ''' editor stayed open (it is then closed here).
    ''' </summary>
    Private Shared Function SaveTitle(list As FormList, title As String) As Boolean
        Dim stayed = False, clicked = False
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim m = Application.OpenForms.OfType(Of Mp3info).FirstOrDefault()
                               If m Is Nothing OrElse Not m.Visible Then Exit Sub
                               If clicked Then t.Stop() : stayed = True : m.Close() : Exit Sub
                               clicked = True
                               t.Interval = 3000
                               m.TextBox2.Text = title
                               m.Button1.PerformClick()
                           End Sub
        t.Start()
        list.InfoToolStripMenuItem.PerformClick()
        t.Stop()
        Return stayed
    End Function

    <Fact>
    Public Sub TagEditorSavesThePlayingSongAndTellsWhenItCannot()
        Dim f = Fresh()
        Dim song = Media("tagged.mp3", "-f lavfi -i sine=frequency=330:duration=8 -metadata artist=Καλλιτέχνης -metadata title=Παλιός")
        If IsOpen(Of FormList)() Then f.ListToolStripMenuItem.Checked = True : f.ListToolStripMenuItem.PerformClick()
        f.ListToolStripMenuItem.PerformClick()
        Dim list = Global.Subs_Player_2.My.MyProject.Forms.FormList
        list.ListView1.Items.Clear()
        ' Playing with the equalizer: the editor stops the output, saves and plays on.
        Sets.Default.EqOn = True
        f.TextBox4.Text = song
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() _soundOut IsNot Nothing AndAlso _soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing), String.Join("|", Messages))
        list.ListView1.Items(0).Selected = True
        Assert.False(SaveTitle(list, "Νέος"), String.Join("|", Messages))
        Assert.Empty(Messages)
        Assert.Equal("Καλλιτέχνης - Νέος", list.ListView1.Items(0).SubItems(1).Text)
        ' Stopped, with the file held open by another program: the editor says so and stays open.
        f.Button3.PerformClick()
        Using New FileStream(song, FileMode.Open, FileAccess.Read, FileShare.Read)
            list.ListView1.Items(0).Selected = True
            Assert.True(SaveTitle(list, "Άλλος"))
        End Using
        Assert.Single(Messages)
        list.ListView1.Items.Clear()
        f.ListToolStripMenuItem.PerformClick()
    End Sub

End Class
