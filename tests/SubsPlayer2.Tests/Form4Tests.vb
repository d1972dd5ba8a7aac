Imports System.Reflection
Imports Subs_Player_2

''' <summary>
''' Form4: the second-screen remote, opened from Form1's second-screen menu, each feature
''' through Form4's own controls and handlers, playing through Form1's player.
''' </summary>
Public Class Form4Tests
    Implements IDisposable

    ''' <summary>
    ''' Videos and the tone file are kept in one temp folder under the system temp path, so later
    ''' tests and later runs reuse them instead of making them again.
    ''' </summary>
    Private Shared ReadOnly TestDir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-form4")

    ''' <summary>A short video (ffmpeg test picture and tone), made once.</summary>
    Private Shared Function Video(name As String) As String
        Directory.CreateDirectory(TestDir)
        Dim file = Path.Combine(TestDir, name)
        ' The file name alone decides whether the clip is made, so a change to the ffmpeg
        ' arguments below takes effect only after the old file is deleted.
        If Not IO.File.Exists(file) Then
            ' ffmpeg reads two generated inputs: a test picture at 160x120 and 25 fps, and a 440
            ' Hz sine. The "-t 30" applies only to the sine, and "-shortest" ends the output with
            ' it, so each clip is 30 s long. That length is why the seek bar's maximum is later
            ' expected between 29 and 31. With UseShellExecute off, ffmpeg is started directly
            ' from the PATH, and WaitForExit blocks until the file is written. The path is quoted
            ' so that spaces in the temp folder survive.
            Process.Start(New ProcessStartInfo("ffmpeg", "-loglevel error -y -f lavfi -i testsrc=size=160x120:rate=25 -f lavfi -i sine=frequency=440 -t 30 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest """ & file & """") With {.UseShellExecute = False}).WaitForExit()
        End If
        Return file
    End Function

    ''' <summary>
    ''' Forms and Settings lead to the application's own My objects, so the tests read and change
    ''' the same form instances and saved settings that the program uses.
    ''' </summary>
    Private Shared ReadOnly Property Forms As Global.Subs_Player_2.My.MyProject.MyForms = Global.Subs_Player_2.My.MyProject.Forms
    Private Shared ReadOnly Property Settings As Global.Subs_Player_2.My.MySettings = Global.Subs_Player_2.My.MySettings.Default

    ''' <summary>
    ''' F1 and F4 read My.Forms on every call instead of keeping a reference. The VB
    ''' default-instance getter gives a new form once the old one has been disposed, so each call
    ''' sees the current one.
    ''' </summary>
    Private Shared Function F1() As Form1
        Return Global.Subs_Player_2.My.MyProject.Forms.Form1
    End Function

    Private Shared Function F4() As Form4
        Return Global.Subs_Player_2.My.MyProject.Forms.Form4
    End Function

    ''' <summary>Form1 in second-screen mode, as its menu puts it, with Form4 open.</summary>
    Private Shared Function OpenForm4() As Form4
        Dim f = MainForm()
        ' The menu is clicked only when Form4 is not already open, so a helper can be called again
        ' inside a test and reuse the open remote.
        If Not IsOpen(Of Form4)() Then f.MenuToolStripMenuItem.PerformClick()
        Pump()
        ' The failure text joins the collected Messages with "|", so a failed open shows what the
        ' application reported.
        Assert.True(IsOpen(Of Form4)(), "Form4 " & String.Join("|", Messages))
        Return F4()
    End Function

    ''' <summary>Answers the open dialog as a user does: types the file name and presses Open.</summary>
    Private Shared Sub AnswerDialog(dialog As OpenFileDialog, file As String)
        ' ShowDialog blocks the caller, so the answer must come from inside the dialog's modal
        ' loop. A Windows Forms timer ticks there every 100 ms. The timer has to be started before
        ' the button that opens the dialog is clicked.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The file-name box is a private field of FileDialog, read by
                               ' reflection.
                               Dim name = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox)
                               ' Until the dialog is shown, the box may be missing or not yet on a
                               ' visible form. The tick then returns and tries again on the next
                               ' tick.
                               If name Is Nothing OrElse name.FindForm() Is Nothing OrElse Not name.FindForm().Visible Then Exit Sub
                               ' The timer is stopped before the box is answered, so a later tick
                               ' cannot type and press Open a second time.
                               t.Stop()
                               name.Text = file
                               ' Pressing the dialog's own open button closes it with the typed
                               ' name, as a user's click does.
                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Opens a file through Form4's open button and waits until Form1's player plays it.</summary>
    Private Shared Function PlayThroughForm4(file As String) As Form4
        Dim f4 = OpenForm4()
        ' The answer is armed before Button7 is clicked, because the click does not return until
        ' the dialog has closed.
        AnswerDialog(f4.OpenFileDialog1, file)
        f4.Button7.PerformClick()
        ' The wait needs Time above 300 as well as IsPlaying, so the player has really moved into
        ' the file and has not just started.
        PumpUntil(Function() F1.VlcControl1.IsPlaying AndAlso F1.VlcControl1.Time > 300, 8)
        Assert.True(F1.VlcControl1.IsPlaying, "not playing " & String.Join("|", Messages))
        Return f4
    End Function

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' The protected On* method is called by name, with NonPublic and Instance binding. It
        ' raises the control's event, so the handlers the form subscribed run as they would for a
        ' real drop or key press.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so this records Form1's title just
    ''' before each test, and Dispose puts it back.
    ''' </summary>
    Private ReadOnly Title As String = MainForm().LabelTitle.Text

    ''' <summary>Each test ends with Form1 out of second-screen mode, its list closed, stopped, its title as found.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' In a single-line If, every statement after Then is conditional, so Pump runs only when
        ' something was clicked. Second-screen mode is left first, then the list is closed, then
        ' the player is stopped.
        If IsOpen(Of Form4)() Then F4().Button13.PerformClick() : Pump()
        If F1.ListToolStripMenuItem.Checked Then F1.ListToolStripMenuItem.PerformClick() : Pump()
        F1.Button3.PerformClick()
        F1.Text = Title : F1.LabelTitle.Text = Title
    End Sub

    <Fact>
    Public Sub ExitSecondScreenGivesForm1ItsWindowBack()
        Dim f4 = OpenForm4()
        ' Opening Form4 puts Form1 into full-screen state, and Button13 takes it out again.
        Assert.True(F1.FullScreenSt)
        f4.Button13.PerformClick()
        Pump()
        Assert.False(IsOpen(Of Form4)())
        Assert.False(F1.FullScreenSt)
        Assert.Equal(FormWindowState.Normal, F1.WindowState)
        Assert.True(F1.PanelTitleBar.Visible)
    End Sub

    ''' <summary>
    ''' Leaving second-screen mode makes Form1's windows anew (its ShowInTaskbar changes): the video
    ''' playing must show in Form1's video area, not go on into the window that no longer exists.
    ''' </summary>
    <Fact>
    Public Sub ExitSecondScreenKeepsThePictureInForm1()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        f4.Button13.PerformClick()
        ' The two-second pump lets Form1's remade window settle before the picture is sampled.
        Pump(2000)
        ' At 0.3, more than 30 percent of the sampled points in the video area must be lit.
        Assert.True(PumpUntil(Function() Lit(F1.VlcControl1) > 0.3, 10), "lit " & Lit(F1.VlcControl1))
    End Sub

    ''' <summary>The share of a control's area on the screen that is not black (a point every 8 px).</summary>
    Private Shared Function Lit(control As Control) As Double
        ' The area is read from the screen, not from the control, so any window lying over the
        ' video area changes the result.
        Dim area = control.RectangleToScreen(control.ClientRectangle)
        Using shot As New Bitmap(area.Width, area.Height)
            Using g = Graphics.FromImage(shot)
                g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            End Using
            ' Points are taken every 8 px, and integer division drops a partial last row or
            ' column. A 160x120 area gives 20 × 15 = 300 points. An area under 8 px wide or high
            ' gives no points, and the share becomes 0/0, which is NaN.
            Dim points = (From x In Enumerable.Range(0, area.Width \ 8) From y In Enumerable.Range(0, area.Height \ 8) Select shot.GetPixel(x * 8, y * 8)).ToArray()
            ' A point counts as lit when its HSB brightness is above 0.1. For example, 240 lit
            ' points out of 300 give 0.8.
            Return points.Count(Function(c) c.GetBrightness() > 0.1) / points.Length
        End Using
    End Function

    <Fact>
    Public Sub OpenFileBuildsTheTrackMenusAndFollowsThePlayer()
        Dim file = Video("a.mp4")
        Dim f4 = PlayThroughForm4(file)
        Assert.Equal(file, F1.TextBox5.Text)
        Dim menu = f4.ΒίντεοToolStripMenuItem.DropDownItems
        ' The video menu holds eight items. The subtitle menu is item 6 and the audio menu is item
        ' 7.
        Assert.Equal(8, menu.Count)
        ' The audio menu lists the file's one audio track; choosing it switches Form1's player to it.
        Dim audio = CType(menu(7), ToolStripMenuItem)
        ' The clip was made with one AAC stream, so the audio menu has exactly one entry.
        Assert.Equal(1, audio.DropDownItems.Count)
        audio.DropDownItems(0).PerformClick()
        Assert.True(CType(audio.DropDownItems(0), ToolStripMenuItem).Checked)
        ' The subtitle menu's first entry turns subtitles off.
        Dim subs = CType(menu(6), ToolStripMenuItem)
        subs.DropDownItems(0).PerformClick()
        Assert.True(CType(subs.DropDownItems(0), ToolStripMenuItem).Checked)
        ' Opening again replaces the two menus.
        AnswerDialog(f4.OpenFileDialog1, file)
        f4.Button7.PerformClick()
        PumpUntil(Function() F1.VlcControl1.IsPlaying, 8)
        ' Opening the same file again keeps the count at eight, so the two track menus are
        ' replaced and not appended.
        Assert.Equal(8, f4.ΒίντεοToolStripMenuItem.DropDownItems.Count)
        PumpUntil(Function() f4.TrackBar1.Maximum > 100, 3)
        ' A maximum near 30 for the 30 s clip shows that the seek bar counts whole seconds.
        Assert.InRange(f4.TrackBar1.Maximum, 29, 31)
        ' Label3 shows the position and the length separated by a slash.
        Assert.Contains("/", f4.Label3.Text)
    End Sub

    <Fact>
    Public Sub DroppedFilePlays()
        Dim file = Video("b.mp4")
        Dim f4 = OpenForm4()
        ' A FileDrop entry holding a string array is the shape Explorer gives a dropped file.
        Dim data As New DataObject(DataFormats.FileDrop, {file})
        Raise(f4.PictureBox1, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        PumpUntil(Function() F1.VlcControl1.IsPlaying, 8)
        Assert.True(F1.VlcControl1.IsPlaying, String.Join("|", Messages))
        Assert.Equal(file, F1.TextBox5.Text)
    End Sub

    <Fact>
    Public Sub PlayPauseStopAndSeek()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        f4.Button1.PerformClick()
        PumpUntil(Function() Not F1.VlcControl1.IsPlaying, 3)
        Assert.False(F1.VlcControl1.IsPlaying)
        ' Button1's image index is even while the player is paused and odd while it plays.
        Assert.Equal(0, f4.Button1.ImageIndex Mod 2)
        f4.Button1.PerformClick()
        PumpUntil(Function() F1.VlcControl1.IsPlaying, 3)
        Assert.Equal(1, f4.Button1.ImageIndex Mod 2)
        ' Seek: the bar has the focus while the user drags it; 20 means 20 s.
        PumpUntil(Function() f4.TrackBar1.Maximum > 100, 3)
        f4.Activate()
        f4.TrackBar1.Focus()
        Pump(100)
        ' On the End key, the TrackBar moves to its maximum, about 30 here, so the player must go
        ' past 25000 ms.
        Raise(f4.TrackBar1, "OnKeyDown", New KeyEventArgs(Keys.End))
        PumpUntil(Function() F1.VlcControl1.Time > 25000, 3)
        Assert.True(F1.VlcControl1.Time > 25000, "time " & F1.VlcControl1.Time)
        f4.Button3.Focus()
        f4.Button3.PerformClick()
        Pump()
        Assert.False(F1.VlcControl1.IsPlaying)
        ' Stopping sets the seek bar back to 0 and puts the play image back.
        Assert.Equal(0, f4.TrackBar1.Value)
        Assert.Equal(0, f4.Button1.ImageIndex Mod 2)
    End Sub

    <Fact>
    Public Sub MuteAndVolume()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        f4.Button4.PerformClick()
        Assert.True(F1.VlcControl1.Audio.IsMute)
        ' While muted, Button4's image index taken modulo 8 is 5.
        Assert.Equal(5, f4.Button4.ImageIndex Mod 8)
        f4.Button4.PerformClick()
        Assert.False(F1.VlcControl1.Audio.IsMute)
        ' Volume: a move of the slider sets Form1's slider and player and the level image.
        f4.TrackBar2.Focus()
        ' Home and End move the volume slider to its ends, which Form1's slider mirrors as 0 and
        ' 125. The level image goes from index 5 to 10.
        Raise(f4.TrackBar2, "OnKeyDown", New KeyEventArgs(Keys.Home))
        Assert.Equal(0, F1.TrackBar2.Value)
        Assert.Equal(5, f4.Button4.ImageIndex)
        Raise(f4.TrackBar2, "OnKeyDown", New KeyEventArgs(Keys.End))
        Assert.Equal(125, F1.TrackBar2.Value)
        Assert.Equal(10, f4.Button4.ImageIndex)
        ' The player's volume is applied later than the sliders, so only that value is waited for.
        PumpUntil(Function() F1.VlcControl1.Audio.Volume = 125, 2)
        Assert.Equal(125, F1.VlcControl1.Audio.Volume)
    End Sub

    <Fact>
    Public Sub PreviousNextAndPlaylistToggle()
        Dim a = Video("a.mp4"), b = Video("b.mp4")
        Dim f4 = OpenForm4()
        f4.Button10.PerformClick()
        ' Button10 toggles the list. If the first click closed an already open list, a second
        ' click opens it.
        If Not IsOpen(Of FormList)() Then f4.Button10.PerformClick()
        Pump()
        Assert.True(IsOpen(Of FormList)())
        Assert.True(f4.ListToolStripMenuItem.Checked)
        Forms.FormList.ListView1.Items.Clear()
        For Each file In {a, b}
            ' Each row has three columns: the file name, an empty column and the full path. The
            ' next and previous buttons take the path from the third column.
            Forms.FormList.ListView1.Items.Add(New ListViewItem({IO.Path.GetFileName(file), "", file}))
        Next
        ' Blue marks the current row. It starts on the first row, so Next plays the second file
        ' and the mark moves to the second row.
        Forms.FormList.ListView1.Items(0).ForeColor = Color.Blue
        f4.Button9.PerformClick()
        PumpUntil(Function() F1.VlcControl1.IsPlaying, 8)
        Assert.Equal(b, F1.TextBox5.Text)
        Assert.Equal(Color.Blue, Forms.FormList.ListView1.Items(1).ForeColor)
        f4.Button8.PerformClick()
        PumpUntil(Function() F1.TextBox5.Text = a, 8)
        Assert.Equal(a, F1.TextBox5.Text)
        Assert.Equal(Color.Blue, Forms.FormList.ListView1.Items(0).ForeColor)
        f4.Button10.PerformClick()
        Pump()
        Assert.False(IsOpen(Of FormList)())
        ' Closing the list through Form4 also saves FormListCheck as False.
        Assert.False(Settings.FormListCheck)
    End Sub

    <Fact>
    Public Sub ExplorerToggles()
        Dim f4 = OpenForm4()
        ' When the explorer is already open it is closed first, so the next click is known to open
        ' it.
        If IsOpen(Of Explorer1)() Then f4.Button11.PerformClick()
        f4.Button11.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Explorer1)())
        Assert.True(Settings.ExpolrerCheck)
        f4.Button11.PerformClick()
        Pump()
        Assert.False(IsOpen(Of Explorer1)())
        Assert.False(Settings.ExpolrerCheck)
    End Sub

    <Fact>
    Public Sub SubtitleDelaySteps()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        ' The label and the player's delay start at 0, so the steps below give a known result.
        f4.Label9.Text = "0"
        F1.VlcControl1.SubTitles.Delay = 0
        f4.Button14.PerformClick()
        f4.Button14.PerformClick()
        f4.Button15.PerformClick()
        ' Two presses of Button14 and one of Button15 leave one net step of 0.1 s. libVLC counts
        ' the subtitle delay in microseconds, which gives 100000.
        Assert.Equal(100000, F1.VlcControl1.SubTitles.Delay)
        ' The label shows the delay in seconds, and CDbl reads it in the current culture.
        Assert.Equal(0.1, CDbl(f4.Label9.Text), 6)
        Raise(f4.Label9, "OnDoubleClick", EventArgs.Empty)
        ' A double-click on the label sets the delay back to 0.
        Assert.Equal(0, F1.VlcControl1.SubTitles.Delay)
    End Sub

    <Fact>
    Public Sub AspectAndCropSetForm1sPlayer()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        ' On both forms, ToolStripMenuItem12 is the 4:3 aspect and ToolStripMenuItem18 is the 4:3
        ' crop.
        f4.ToolStripMenuItem12.PerformClick()
        Assert.Equal("4:3", F1.VlcControl1.Video.AspectRatio)
        f4.ToolStripMenuItem18.PerformClick()
        Assert.Equal("4:3", F1.VlcControl1.Video.CropGeometry)
        f4.NoneToolStripMenuItem.PerformClick()
        Assert.True(F1.NoneToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub SpeedKeys()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        ' Ctrl+M adds 0.1 and Ctrl+B takes 0.1 away. Starting at 1.0, one M and two B give 1.1,
        ' then 1.0, then 0.9. Ctrl+N returns to 1.0.
        Raise(f4, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.M))
        Assert.Equal(1.1, F1.VlcControl1.Rate, 3)
        Raise(f4, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.B))
        Raise(f4, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.B))
        Assert.Equal(0.9, F1.VlcControl1.Rate, 3)
        Raise(f4, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.N))
        Assert.Equal(1.0, F1.VlcControl1.Rate, 3)
        ' The speed is also reported in the VlcText form's label, as "Speed:" followed by the
        ' rate.
        Assert.StartsWith("Speed:1", Forms.VlcText.Label1.Text)
    End Sub

    ''' <summary>Slowing down with Ctrl+B, on Form4 and on Form1, stops at a tenth of normal speed and keeps playing.</summary>
    <Fact>
    Public Sub SlowDownStopsAtATenth()
        Dim f4 = PlayThroughForm4(Video("a.mp4"))
        For Each target As Form In {f4, F1}
            ' Ctrl+N first sets the rate to 1.0. Twelve steps of 0.1 would go below zero, so
            ' reaching 0.1 shows the lower bound holds on each form.
            Raise(target, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.N))
            For i = 1 To 12
                Raise(target, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.B))
            Next
            Assert.Equal(0.1, F1.VlcControl1.Rate, 2)
            Assert.True(F1.VlcControl1.IsPlaying)
        Next
    End Sub

    <Fact>
    Public Sub DialogsOpen()
        Dim f4 = OpenForm4()
        f4.AdjustSubsToolStripMenuItem.PerformClick()
        Assert.True(IsOpen(Of Form7)())
        f4.ToolStripMenuItem4.PerformClick()
        Assert.True(IsOpen(Of Dialog1)())
        ' A second click of ToolStripMenuItem4 closes Dialog1 again.
        f4.ToolStripMenuItem4.PerformClick()
        Assert.False(IsOpen(Of Dialog1)())
        f4.ToolStripMenuItem6.PerformClick()
        Assert.StartsWith("Τι είναι;", Forms.Form2.TextBox1.Text)
        f4.ToolStripMenuItem5.PerformClick()
        Assert.StartsWith("Πολλοί μεταφραστές", Forms.Form2.TextBox1.Text)
        ' Form2 is closed so that ToolStripMenuItem7 is seen to open it again.
        Forms.Form2.Close()
        f4.ToolStripMenuItem7.PerformClick()
        Assert.True(IsOpen(Of Form2)())
        f4.ΠερίToolStripMenuItem.PerformClick()
        Assert.True(IsOpen(Of AboutBox1)())
        f4.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem.PerformClick()
        Assert.True(IsOpen(Of Form5)())
        For Each f In {GetType(Form7), GetType(Form2), GetType(AboutBox1), GetType(Form5)}
            ' First throws when no open form has the type, so each of the four dialogs must still
            ' be open here.
            Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType() Is f).Close()
        Next
    End Sub

    ''' <summary>
    ''' Form4's aspect/crop marks are Form1's: Form1 applies its own marks again on resize and saves
    ''' them, so a choice made here must leave one mark per menu, the same one, on both forms.
    ''' </summary>
    <Fact>
    Public Sub AspectAndCropMarksMirrorForm1()
        Dim f4 = OpenForm4()
        ' The arrays for the two forms are parallel, so the same index is the same choice. There
        ' are six aspect items and seven crop items.
        Dim aspect4 = {f4.ToolStripMenuItem10, f4.ToolStripMenuItem11, f4.ToolStripMenuItem12, f4.ToolStripMenuItem13, f4.ToolStripMenuItem14, f4.ToolStripMenuItem15}
        Dim aspect1 = {F1.ToolStripMenuItem10, F1.ToolStripMenuItem11, F1.ToolStripMenuItem12, F1.ToolStripMenuItem13, F1.ToolStripMenuItem14, F1.ToolStripMenuItem15}
        Dim crop4 = {f4.NoneToolStripMenuItem, f4.ToolStripMenuItem16, f4.ToolStripMenuItem17, f4.ToolStripMenuItem18, f4.ToolStripMenuItem19, f4.ToolStripMenuItem20, f4.ToolStripMenuItem21}
        Dim crop1 = {F1.NoneToolStripMenuItem, F1.ToolStripMenuItem16, F1.ToolStripMenuItem17, F1.ToolStripMenuItem18, F1.ToolStripMenuItem19, F1.ToolStripMenuItem20, F1.ToolStripMenuItem21}
        For Each group In {(aspect4, aspect1), (crop4, crop1)}
            For i = 0 To group.Item1.Length - 1
                group.Item1(i).PerformClick()
                For j = 0 To group.Item1.Length - 1
                    ' After clicking item i, only item i may be checked, on Form4 and on Form1
                    ' alike.
                    Assert.Equal(i = j, group.Item1(j).Checked)
                    Assert.Equal(i = j, group.Item2(j).Checked)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Entering and leaving second-screen mode make Form1's window anew; its startup (which opens
    ''' the command-line file and sets the saved aspect mark) must not run again: the file and the
    ''' mark chosen here stay, and a Form4 opened later shows that mark.
    ''' </summary>
    <Fact>
    Public Sub SecondScreenModeKeepsFileAndMarks()
        Dim file = Video("b.mp4")
        Dim f4 = PlayThroughForm4(file)
        f4.ToolStripMenuItem13.PerformClick()
        f4.Button13.PerformClick()
        Pump()
        Dim aspect1 = {F1.ToolStripMenuItem10, F1.ToolStripMenuItem11, F1.ToolStripMenuItem12, F1.ToolStripMenuItem13, F1.ToolStripMenuItem14, F1.ToolStripMenuItem15}
        ' The fourth aspect item, the one chosen on Form4, is the only one checked on Form1 after
        ' leaving second-screen mode.
        Assert.Equal({False, False, False, True, False, False}, aspect1.Select(Function(x) x.Checked))
        Assert.Equal(file, F1.TextBox5.Text)
        Dim again = OpenForm4()
        ' A Form4 opened again takes its mark from Form1.
        Assert.True(again.ToolStripMenuItem13.Checked)
        Assert.Equal(file, F1.TextBox5.Text)
    End Sub

    ''' <summary>A song opened here over one playing with the equalizer (WASAPI) replaces it.</summary>
    <Fact>
    Public Sub OpeningASongStopsTheOneBefore()
        Dim tone = Path.Combine(TestDir, "tone.mp3")
        Directory.CreateDirectory(TestDir)
        ' The tone is a 6 s sine written as an MP3, made once like the videos.
        If Not IO.File.Exists(tone) Then Process.Start(New ProcessStartInfo("ffmpeg", "-loglevel error -y -f lavfi -i sine=frequency=440 -t 6 """ & tone & """") With {.UseShellExecute = False}).WaitForExit()
        ' With the WASAPI output and the equalizer on, the song plays through _soundOut and not
        ' through Form1's video player.
        F1.WasapiToolStripMenuItem.PerformClick()
        Settings.EqOn = True
        Dim f4 = OpenForm4()
        AnswerDialog(f4.OpenFileDialog1, tone)
        f4.Button7.PerformClick()
        Assert.True(PumpUntil(Function() _soundOut IsNot Nothing AndAlso _soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing), String.Join("|", Messages))
        ' The first output is kept, so the second open can be checked to make a new one and stop
        ' this one.
        Dim first = _soundOut
        AnswerDialog(f4.OpenFileDialog1, tone)
        f4.Button7.PerformClick()
        Assert.True(PumpUntil(Function() _soundOut IsNot first))
        Assert.Equal(CSCore.SoundOut.PlaybackState.Stopped, first.PlaybackState)
        ' The equalizer setting and the automatic output are set back, so later tests play through
        ' the player again.
        Settings.EqOn = False
        F1.AutomaticToolStripMenuItem.PerformClick()
    End Sub

End Class
