Imports System.Reflection
Imports Subs_Player_2

''' <summary>
''' Form1's subtitles, video, companion windows, language, help and exit, and LAN, USB, update and
''' Pro, through Form1's own handlers on media the tests make, then the rules they rest on.
''' </summary>
Public Class Form1ViewTests
    Implements IDisposable

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-form1view")
    Private Shared ReadOnly Property Forms As Global.Subs_Player_2.My.MyProject.MyForms = Global.Subs_Player_2.My.MyProject.Forms
    Private Shared ReadOnly Property Settings As Global.Subs_Player_2.My.MySettings = Global.Subs_Player_2.My.MySettings.Default
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A test video (made once) with a one-cue .srt beside it.</summary>
    Private Shared Function Video(name As String, Optional seconds As Integer = 6) As String
        Dim mp4 = Path.Combine(Dir, name & ".mp4")
        If Not System.IO.File.Exists(mp4) Then
            Directory.CreateDirectory(Dir)
            Using p = Process.Start(New ProcessStartInfo("ffmpeg", $"-y -loglevel error -f lavfi -i testsrc=size=320x240:rate=25 -f lavfi -i sine=frequency=440 -t {seconds} -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest ""{mp4}""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
            System.IO.File.WriteAllText(Path.ChangeExtension(mp4, ".srt"), "1" & vbCrLf & "00:00:00,500 --> 00:00:05,000" & vbCrLf & "Γεια σου κόσμε" & vbCrLf)
        End If
        Return mp4
    End Function

    ''' <summary>Opens a file as Button5 does with a path given, and waits until VLC plays it.</summary>
    Private Shared Function Play(file As String) As Form1
        Dim f = MainForm()
        Messages.Clear()
        f.TextBox4.Text = file
        f.Button5.PerformClick()
        Assert.True(PumpUntil(Function() f.VlcControl1.IsPlaying OrElse Messages.Count > 0), "not playing")
        Assert.True(f.VlcControl1.IsPlaying, "not playing: " & String.Join("|", Messages))
        Return f
    End Function

    ''' <summary>Answers the next open/folder dialog as a user does: the path typed (or preselected), then OK.</summary>
    Private Shared Sub Answer(dialog As CommonDialog, file As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim form = CType(GetType(CommonDialog).GetField("form", Flags).GetValue(dialog), Form)
                If form Is Nothing OrElse Not form.Visible Then Exit Sub
                t.Stop()
                If TypeOf dialog Is FileDialog Then
                    CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog), ComboBox).Text = file
                    CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dialog), Button).PerformClick()
                Else
                    CType(GetType(FolderBrowserDialog).GetField("okButton", Flags).GetValue(dialog), Button).PerformClick()
                End If
            End Sub
        If TypeOf dialog Is FolderBrowserDialog Then CType(dialog, FolderBrowserDialog).SelectedPath = file
        t.Start()
    End Sub

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Flags Or BindingFlags.Public).Invoke(target, {e})
    End Sub

    Private Shared Function Item(menu As ToolStripMenuItem, text As String) As ToolStripMenuItem
        Return menu.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text.Contains(text))
    End Function

    ''' <summary>An .srt of more than 5500 characters whose first line is a marquee "text^colour".</summary>
    Private Shared Function LongSrt(file As String) As String
        Dim sb As New System.Text.StringBuilder("Καλώς ήρθατε^00FF00" & vbCrLf)
        For i = 1 To 120
            sb.Append($"{i}{vbCrLf}00:00:{i Mod 60:00},000 --> 00:00:{i Mod 60:00},900{vbCrLf}Γραμμή υπότιτλου {i}{vbCrLf}{vbCrLf}")
        Next
        Do While sb.Length Mod 4 <> 0 : sb.Append(vbLf) : Loop
        System.IO.File.WriteAllText(file, sb.ToString())
        Return file
    End Function

    Private ReadOnly Title As String = MainForm().LabelTitle.Text

    ''' <summary>Each test ends with Form1 stopped, its list closed and its title as found.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim f = MainForm()
        If f.ListToolStripMenuItem.Checked Then f.ListToolStripMenuItem.PerformClick() : Pump()
        f.Button3.PerformClick()
        f.Text = Title : f.LabelTitle.Text = Title
    End Sub

    <Fact>
    Public Sub SubtitleTracksDelayAndEncoding()
        Dim f = Play(Video("clip"))
        ' The .srt beside the video is loaded and listed; the "off" item switches to track 0.
        Assert.True(PumpUntil(Function() f.VlcControl1.SubTitles.Count > 1), "subs " & f.VlcControl1.SubTitles.Count)
        Assert.Contains(f.Subs1ToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem), Function(i) i.Text.StartsWith("1. "))
        Item(f.Subs1ToolStripMenuItem, MgItem16).PerformClick()
        Assert.Equal(-1, f.VlcControl1.SubTitles.Current.ID)
        Item(f.Subs1ToolStripMenuItem, "1. ").PerformClick()
        Assert.NotEqual(-1, f.VlcControl1.SubTitles.Current.ID)
        ' Delay +0.1 s twice, -0.1 s once, then the reset on Label9.
        f.Button14.PerformClick() : f.Button14.PerformClick() : f.Button15.PerformClick()
        Assert.Equal(100000, f.VlcControl1.SubTitles.Delay)
        Raise(f.Label9, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(0, f.VlcControl1.SubTitles.Delay)
        f.SubsToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Form7)())
        Forms.Form7.Close()
        ' Encode a subtitle, then play a video with it beside: it plays decoded (its marquee line is read back).
        Dim srt = LongSrt(Path.Combine(Dir, "enc.srt"))
        Messages.Clear()
        Answer(f.OpenFileDialog1, srt)
        f.Prisavex.PerformClick()
        Pump(300)
        Dim encoded = Path.Combine(Dir, "enc_encoded.srt")
        Assert.Equal(Messages.Last(), "Ο κωδικοποιημένος υπότιτλος αποθηκεύτηκε μαζί με τον αρχικό.")
        Assert.DoesNotContain("Γραμμή", System.IO.File.ReadAllText(encoded))
        System.IO.File.Copy(Video("clip"), Path.ChangeExtension(encoded, ".mp4"), True)
        f = Play(Path.ChangeExtension(encoded, ".mp4"))
        Assert.Equal("Καλώς" & ChrW(160) & "ήρθατε", f.VlcControl1.Video.Marquee.Text)
        Assert.True(PumpUntil(Function() f.VlcControl1.SubTitles.Count > 1), "encoded subs " & f.VlcControl1.SubTitles.Count)
    End Sub

    <Fact>
    Public Sub VideoAspectCropSnapshotSpeedAndScreens()
        Dim f = Play(Video("clip"))
        f.ToolStripMenuItem12.PerformClick()
        Assert.Equal("4:3", f.VlcControl1.Video.AspectRatio)
        f.ToolStripMenuItem16.PerformClick()
        Assert.Equal("16:9", f.VlcControl1.Video.CropGeometry)
        f.NoneToolStripMenuItem.PerformClick()
        f.ToolStripMenuItem10.PerformClick()
        f.Deinter1ToolStripMenuItem.PerformClick()
        Assert.Equal(-1, Settings.Deinter)
        f.Deinter3ToolStripMenuItem.PerformClick()
        ' Snapshot on the desktop.
        Dim desk = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Directory.CreateDirectory(desk)
        Dim before = Directory.GetFiles(desk, "subs_player_snap_*.jpg").Length
        f.SnapshotToolStripMenuItem.PerformClick()
        Assert.True(PumpUntil(Function() Directory.GetFiles(desk, "subs_player_snap_*.jpg").Length > before, 5))
        ' Speed +0.1 and back to normal; the OSD tells it.
        f.PlusToolStripMenuItem.PerformClick()
        Assert.Equal(1.1F, f.VlcControl1.Rate, 2)
        Assert.Equal("Speed:1,10x", Forms.VlcText.Label1.Text.Replace(".", ","))
        f.ZeroToolStripMenuItem.PerformClick()
        Assert.Equal(1.0F, f.VlcControl1.Rate, 2)
        ' Full screen: the bar comes when the pointer nears the bottom, then the cursor hides.
        f.FullScToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(f.FullScreenSt And Not f.Panel1.Visible And Not f.PanelTitleBar.Visible, f.WindowState.ToString)
        Raise(f.VlcControl1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, f.Height - 5, 0))
        Assert.True(Forms.ControlBar.Visible)
        Raise(f.VlcControl1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 40, 40, 0))
        Raise(f.VlcControl1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 50, 50, 0))
        Assert.True(PumpUntil(Function() Not Is_CursorVisible_1, 8), "cursor still shown")
        f.FullScToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(Not f.FullScreenSt And f.Panel1.Visible)
        Assert.True(PumpUntil(Function() Is_CursorVisible_1, 5))
        ' Second screen: Form4 shows and the window moves to the last screen; a second click comes back.
        f.MenuToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Form4)())
        Assert.Equal(Screen.AllScreens.Last().Bounds, Screen.FromControl(f).Bounds)
        f.MenuToolStripMenuItem.PerformClick()
        Pump()
        Assert.False(IsOpen(Of Form4)())
        ' Always on top, and the title bar's maximize/restore (minimize needs a window manager, which Xvfb has not).
        f.OnTopToolStripMenuItem.PerformClick()
        Assert.True(f.TopMost)
        f.OnTopToolStripMenuItem.PerformClick()
        Assert.False(f.TopMost)
        f.BtnMaximize.PerformClick()
        Pump()
        Assert.Equal("Maximized", f.Tag)
        f.BtnMaximize.PerformClick()
        Pump()
        Assert.Equal("Normal", f.Tag)
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub PlaylistCompanionWindowsLanguageAndExit()
        Settings.CList = True
        Dim a = Video("short1", 2), b = Video("short2", 2)
        Dim f = MainForm()
        If Not f.ListToolStripMenuItem.Checked Then f.ListToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(IsOpen(Of FormList)())
        Play(a) : Play(b)
        Dim playing = Function() Forms.FormList.ListView1.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.ForeColor = Color.Blue)?.SubItems(1).Text & ""
        ' Previous, then auto-next at the end of the track.
        f.Button6.PerformClick()
        Assert.True(PumpUntil(Function() playing() IsNot Nothing AndAlso playing().Contains("short1")), "previous: " & playing())
        Assert.True(PumpUntil(Function() playing().Contains("short2"), 8), "auto-next: " & playing())
        f.Button3.PerformClick()
        ' Each toggle starts closed, whatever an earlier test left open.
        For Each other In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot f).ToList()
            other.Close()
        Next
        f.EqualizerToolStripMenuItem.Checked = False : f.ToolStripMenuItem4.Checked = False : f.ToolStripMenuItem8.Checked = False
        For Each open In {Sub() f.EqualizerToolStripMenuItem.PerformClick(), Sub() f.ToolStripMenuItem4.PerformClick(),
                          Sub() f.ToolStripMenuItem8.PerformClick(), Sub() f.SimplyMixer.PerformClick(),
                          Sub() f.ToolStripMenuItem5.PerformClick(), Sub() f.ΠερίToolStripMenuItem.PerformClick()}
            open()
        Next
        Pump()
        Assert.Equal({True, True, True, True, True, True}, {IsOpen(Of EqualizerForm)(), IsOpen(Of Dialog1)(), IsOpen(Of Explorer1)(), IsOpen(Of MusicPlayer)(), IsOpen(Of Form2)(), IsOpen(Of AboutBox1)()})
        ' Greek asks for a restart (English comes from lang\English.lng beside the exe, which the test host's
        ' StartupPath does not hold: run as a user). Then exit.
        Messages.Clear()
        f.LamgMenuItem.ShowDropDown()
        Item(f.LamgMenuItem, "Ελληνικά").PerformClick()
        Pump()
        Assert.Equal({"Κάνε επανεκκίνηση του Subs Player."}, Messages.ToArray())
        For Each other In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot f).ToList()
            other.Close()
        Next
        f.ToolStripMenuItem3.PerformClick()
        Pump()
        Assert.True(f.IsDisposed)
        ' The full-screen bar was made with the closed Form1's images: the next Form1 makes its own.
        Forms.ControlBar.Dispose()
        Assert.Equal("Αρχείο", MainForm().MenuStrip1.Items(0).Text)
    End Sub

    <Fact>
    Public Sub LanStreamUsbExportUpdateAndPro()
        Dim f = MainForm()
        Messages.Clear()
        f.StreamToolStripMenuItem.PerformClick()
        f.GetipToolStripMenuItem.PerformClick()
        Pump()
        Assert.Matches(":8080/SubsPlayer$", Messages.Last())
        f.StreamToolStripMenuItem.PerformClick()
        ' USB export: the next play asks for a folder and writes the mp4 there; the clean-up empties it.
        Dim usb = Path.Combine(Dir, "usb")
        If Directory.Exists(usb) Then Directory.Delete(usb, True)
        Directory.CreateDirectory(usb)
        f.ActivateUsbStickToolStripMenuItem.PerformClick()
        Answer(f.FolderBrowserDialog1, usb)
        f.TextBox4.Text = Video("short1", 2)
        f.Button5.PerformClick()
        Assert.True(f.Label1.Visible)
        Dim exported = Path.Combine(usb, "SubsPlayerVideo")
        Assert.True(PumpUntil(Function() Directory.Exists(exported) AndAlso Directory.GetFiles(exported, "short1.mp4", SearchOption.AllDirectories).Any(Function(x) New FileInfo(x).Length > 0), 10))
        f.Button3.PerformClick()
        Messages.Clear()
        Answer(f.FolderBrowserDialog1, exported)
        f.UsbStickDelToolStripMenuItem.PerformClick()
        Pump()
        Assert.Empty(Directory.GetDirectories(exported))
        Assert.Equal("Ok", Messages.Last())
        ' Update check and Pro: no server here, so the code's own messages; Pro stays locked.
        Messages.Clear()
        f.UpdatePlToolStripMenuItem.PerformClick()
        f.EnableGPro.PerformClick()
        Pump()
        Assert.Equal({"Error 5", "Pro activation Error."}, Messages.ToArray())
        Assert.Equal(#12/31/2000#, ProDate)
    End Sub

    <Fact>
    Public Sub AspectAndCropKeepOneCheckMark()
        Dim f = MainForm()
        Dim aspects = {f.ToolStripMenuItem10, f.ToolStripMenuItem11, f.ToolStripMenuItem12, f.ToolStripMenuItem13, f.ToolStripMenuItem14, f.ToolStripMenuItem15}
        f.FormatpigiToolStripMenuItem.Checked = True
        For Each a In aspects
            a.PerformClick()
            Assert.Equal({a}, aspects.Where(Function(x) x.Checked))
            Assert.False(f.FormatpigiToolStripMenuItem.Checked)
        Next
        Dim crops = f.ΑποκοπήToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem).ToArray()
        For Each c In crops
            c.PerformClick()
            Assert.Equal({c}, crops.Where(Function(x) x.Checked))
        Next
        f.NoneToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub TrialEndRefusesPlayAndEncode()
        Dim f = MainForm()
        If f.FullScreenSt Then f.FullScToolStripMenuItem.PerformClick()
        f.Button3.PerformClick()
        Dim cur = f.Label4.Text, ends = f.Label2.Text
        Try
            f.Label4.Text = "02/01/2030" : f.Label2.Text = "01/01/2030"
            Messages.Clear()
            f.TextBox4.Text = Video("clip")
            f.Button5.PerformClick()
            Assert.Equal({MgItem3}, Messages.ToArray())
            f.Prisavex.PerformClick()
            Pump()
            Assert.Equal({MgItem3, MgItem3}, Messages.ToArray())
            Assert.False(f.VlcControl1.IsPlaying)
        Finally
            f.Label4.Text = cur : f.Label2.Text = ends : f.TextBox4.Text = ""
        End Try
    End Sub

End Class
