Imports Vlc.DotNet.Forms
Imports Vlc.DotNet.Core.Interops
Imports System.Threading
Imports CSCore
Imports CSCore.SoundOut
Imports System.Numerics
Imports CSCore.CoreAudioAPI
Imports CSCore.Streams.Effects
Imports System.IO
Imports Vlc.DotNet.Core
Imports TagLib
Imports System.Collections.Generic
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plays the path in TextBox4, or one chosen in the dialog when TextBox4 is empty. An .m3u list
    ''' is saved as a channel list and not played. Audio goes through CSCore with the equalizer or
    ''' through VLC, and other files play as video with a subtitle.
    ''' </summary>
    Public Sub Button5_Click(sender As Object, e As EventArgs)
        '''''''''''''''''''''''''' PLAY   BUTTON
        Try
            If Label4.Text Is "Nos" Then
                MsgBox("Error 1", MsgBoxStyle.OkOnly, "Subs Player")
                Exit Sub
            End If
            Label1.Visible = False

            ' Earlier Tok1 and Tok2 work is cancelled and StreamVid10 is released even if the play
            ' is refused just below.
            If Tok1 IsNot Nothing Then Tok1.Cancel() : Tok1 = Nothing
            If Tok2 IsNot Nothing Then Tok2.Cancel() : Tok2 = Nothing
            If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
            GetD(Label4.Text, Label2.Text)
            ' The play is refused with MgItem3 when arxD exceeds telD after GetD.
            If arxD > telD Then
                MsgBox(MgItem3, MsgBoxStyle.OkOnly, "Subs Player")
                Exit Sub
            End If

            Dim result As DialogResult
            If Me.TextBox4.Text = "" Then
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.Filter = "Video - Audio Files|*.mkv;*.mp4;*.avi;*.mpeg;*.mp3;*.flac;*.m4a;*.wav;*.ogg;*.wma;*.opus;*.m3u|All Files|*.*"
                result = OpenFileDialog1.ShowDialog()
            End If
            TrackBar1.Visible = True

            ' When the dialog was not shown, result keeps its default value, so a preset TextBox4
            ' path is what lets this branch run.
            If result = System.Windows.Forms.DialogResult.OK Or Me.TextBox4.Text <> "" Then
                If Me.TextBox4.Text = "" Then
                    TextBox4.Text = OpenFileDialog1.FileName
                End If

                Label7.Text = ""
                Pictur_ = Nothing

                ControlBar.Label2.Visible = False
                ControlBar.Label4.Visible = False
                ControlBar.Label4.Text = ""
                InfVid = ""
                Button1.ImageIndex = 0
                If Application.OpenForms().OfType(Of Form4).Any Then Form4.Button1.ImageIndex = 0

                ' This holds the extension with its dot, for example ".mp3" from "C:\m\song.mp3".
                ' A path with no dot gives 0 here, and Mid with start 0 throws, which ends in
                ' "Error 2".
                Dim pos2 As Integer = InStrRev(TextBox4.Text, ".")
                Str_DirWithout = Mid(TextBox4.Text, pos2)

                ' Timer2 stays off during setup and starts again only once the length is known.
                Timer2.Stop()
                Timer2.Dispose()

                ' This match ignores case, so ".M3U" is saved as a list too.
                If Str_DirWithout.ToLower = ".m3u" Then
                    Dim pos As Integer = Math.Max(InStrRev(TextBox4.Text, "\"), InStrRev(TextBox4.Text, "/")) ' Mono gives "/" paths
                    Dim Filename As String = Mid(TextBox4.Text, pos + 1, pos2 - pos - 1)
                    Dim Pigi As String = IO.File.ReadAllText((TextBox4.Text), System.Text.Encoding.UTF8)

                    ' If splitting on CR gives one piece, the file has no CR, so it is split on LF
                    ' instead. With CRLF endings, each piece after the first starts with an LF,
                    ' which is stripped below.
                    Dim lns As String() = Pigi.Split(vbCr)
                    If lns.Length = 1 Then
                        lns = Pigi.Split(vbLf) ' for Unix style LF (New line)
                    End If
                    Dim Stringo As String = ""
                    For i As Integer = 0 To lns.Length - 1
                        ' The text after the last comma of an #EXTINF line is the channel name,
                        ' and the next line is its URL. "#EXTINF:-1 x,News" followed by "<url>"
                        ' becomes "News,<url>" plus CRLF.
                        If lns(i).Contains("#EXTINF:") Then
                            Stringo = Stringo + lns(i).Split(",")(lns(i).Split(",").Count - 1) + ","
                            ' This steps over the URL line. An #EXTINF line at the very end of the
                            ' file makes this index go out of range, which ends in "Error 2".
                            i = i + 1
                            lns(i) = lns(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                            ' If the URL line is empty, the name and comma stay without a line
                            ' break, so the next channel joins the same line.
                            If lns(i) <> "" And lns(i) <> vbLf And lns(i) <> vbCrLf And lns(i) <> vbCr Then Stringo = Stringo + lns(i) + vbCrLf
                        End If
                    Next
                    Filename = Filename + ".sptv"
                    Dim Path1 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SubsPlayer\livetv\"
                    My.Computer.FileSystem.CreateDirectory(Path1)
                    ' The file is written to Documents\SubsPlayer\livetv\<list name>.sptv and
                    ' replaces any list with the same name. Nothing is played.
                    IO.File.WriteAllText(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SubsPlayer\livetv\" + Filename, Stringo, System.Text.Encoding.UTF8)
                    TextBox4.Text = ""
                    MsgBox(".m3u list saved", MsgBoxStyle.OkOnly, "Subs Player")
                    Exit Sub
                End If

                iptv = False
                ' The first blue item marks the current entry, and index 0 is used when there is
                ' none. All items are reset to black before it is selected and coloured blue
                ' again.
                If Application.OpenForms().OfType(Of FormList).Any And FormList.ListView1.Items.Count > 0 Then
                    Dim P As Integer = 0
                    For i As Integer = 0 To FormList.ListView1.Items.Count - 1
                        If FormList.ListView1.Items(i).ForeColor = Color.Blue Then
                            P = i
                            Exit For
                        End If
                    Next
                    For Each myItem As Object In FormList.ListView1.Items
                        myItem.ForeColor = Color.Black
                    Next

                    FormList.ListView1.Items(P).Selected = True
                    FormList.ListView1.SelectedItems(0).ForeColor = Color.Blue
                End If

                ' A web address is opened in VLC as the end of a track opens one, named after its
                ' last part.
                If TextBox4.Text.Contains("http") And Not My.Computer.FileSystem.FileExists(TextBox4.Text) Then
                    PlayLink(TextBox4.Text, Mid(TextBox4.Text, InStrRev(TextBox4.Text, "/") + 1))
                    Exit Sub
                End If

                ' The extension is compared in lower case. Anything not listed, including unknown
                ' extensions, goes to the video branch.
                If Str_DirWithout.ToLower = ".mp3" Or Str_DirWithout.ToLower = ".opus" Or Str_DirWithout.ToLower = ".flac" Or Str_DirWithout.ToLower = ".m4a" Or Str_DirWithout.ToLower = ".wav" Or Str_DirWithout.ToLower = ".ogg" Or Str_DirWithout.ToLower = ".wma" Then
                    TrackBar1.Value = 0
                    VlcControl1.ResetMedia()

                    ' Outputs are released here only in DirectSound mode or after a DirectSound
                    ' fallback. In other modes the old output is replaced when the new one is
                    ' assigned.
                    If My.Settings.AudioMoDefault = "DirectSound" Or Change_Song = True Then
                        If _soundOut IsNot Nothing Then
                            _soundOut.Stop()
                            _soundOut.Dispose()
                            _soundOut = Nothing
                            If _equalizer IsNot Nothing Then
                                _equalizer.Dispose()
                                _equalizer = Nothing
                            End If
                        End If       'END SOUND
                        Change_Song = False
                    End If

                    SubMenuItem.Enabled = False

                    ' The CSCore equalizer path is used only when the equalizer is on, streaming
                    ' is off and the file is not .opus. Every other case is played by VLC.
                    If My.Settings.EqOn = True And StreamToolStripMenuItem.Checked = False And Str_DirWithout.ToLower <> ".opus" Then
                        VlcControl1.Stop()

                        If Tok1 IsNot Nothing Then Tok1.Cancel() : Tok1 = Nothing
                        If StreamVid10 IsNot Nothing Then StreamVid10.Dispose() : StreamVid10 = Nothing
                        GC.Collect()
                        GC.WaitForPendingFinalizers()

                        Dim device As MMDevice
                        device = Nothing

                        If My.Settings.AudioMoDefault = "Automatic" Then
                            If My.Settings.AudioSetOut() = "Default" Then
                                device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                If CSCore.SoundOut.WasapiOut.IsSupportedOnCurrentPlatform Then
                                    _soundOut = New WasapiOut
                                Else
                                    _soundOut = New DirectSoundOut
                                    ' Change_Song makes the next audio play release this
                                    ' DirectSound output at the top of the audio branch.
                                    Change_Song = True
                                End If

                            Else
                                Dim enumerator As New MMDeviceEnumerator()
                                Dim devices = enumerator.EnumAudioEndpoints(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active)
                                Dim dnum As Integer = -1
                                Dim aud_out As String = My.Settings.AudioSetOut()
                                ' The first active render device whose FriendlyName contains the
                                ' saved text is taken. Each device that does not match sets the
                                ' default endpoint. With no active devices at all, device stays
                                ' Nothing.
                                For i As Integer = 0 To devices.Count - 1
                                    If (devices(i).FriendlyName.Contains(aud_out)) Then
                                        dnum = i
                                        ' The device is fetched again by index from a second
                                        ' enumeration with the same filter. This relies on both
                                        ' enumerations returning the devices in the same order.
                                        device = MMDeviceEnumerator.EnumerateDevices(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active).ElementAtOrDefault(dnum)
                                        Exit For
                                    Else
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                    End If
                                Next
                                Dim Hex As String = ""
                                Dim guid As String = ""
                                If device IsNot Nothing Then
                                    ' Hex is the DeviceID from its last "{" onward, and guid is
                                    ' the same text without braces. If Hex differs from the saved
                                    ' Hxos, the name match is dropped for the default endpoint.
                                    Dim pos4 As Integer = InStrRev(device.DeviceID, "{")
                                    Hex = Mid(device.DeviceID, pos4)
                                    guid = Hex.Replace("{", "").Replace("}", "")
                                End If
                                If Hex <> My.Settings.Hxos Then
                                    device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                    guid = Mid(device.DeviceID, InStrRev(device.DeviceID, "{")).Replace("{", "").Replace("}", "")
                                End If

                                If CSCore.SoundOut.WasapiOut.IsSupportedOnCurrentPlatform Then
                                    _soundOut = New WasapiOut With {.Device = device}
                                Else
                                    _soundOut = New DirectSoundOut With {.Device = New System.Guid(guid)}
                                    Change_Song = True
                                End If
                            End If

                        ElseIf My.Settings.AudioMoDefault = "Wasapi" Then
                            If My.Settings.AudioSetOut() = "Default" Then
                                device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                _soundOut = New WasapiOut
                            Else
                                Dim enumerator As New MMDeviceEnumerator()
                                Dim devices = enumerator.EnumAudioEndpoints(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active)
                                Dim dnum As Integer = -1
                                Dim aud_out As String = My.Settings.AudioSetOut()

                                For i As Integer = 0 To devices.Count - 1

                                    If (devices(i).FriendlyName.Contains(aud_out)) Then
                                        dnum = i
                                        device = MMDeviceEnumerator.EnumerateDevices(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active).ElementAtOrDefault(dnum)
                                        Exit For
                                    Else
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                    End If
                                Next
                                Dim Hex As String = ""
                                If device IsNot Nothing Then
                                    Dim pos4 As Integer = InStrRev(device.DeviceID, "{")
                                    Hex = Mid(device.DeviceID, pos4)
                                End If
                                If Hex <> My.Settings.Hxos Then device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                _soundOut = New WasapiOut With {.Device = device}
                            End If
                        ElseIf My.Settings.AudioMoDefault = "DirectSound" Then
                            If My.Settings.AudioSetOut() = "Default" Then
                                device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                _soundOut = New DirectSoundOut
                            Else
                                Dim enumerator As New MMDeviceEnumerator()
                                Dim devices = enumerator.EnumAudioEndpoints(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active)
                                Dim dnum As Integer = -1
                                Dim aud_out As String = My.Settings.AudioSetOut()

                                For i As Integer = 0 To devices.Count - 1

                                    If (devices(i).FriendlyName.Contains(aud_out)) Then
                                        dnum = i
                                        device = MMDeviceEnumerator.EnumerateDevices(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active).ElementAtOrDefault(dnum)
                                        Exit For
                                    Else
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                    End If
                                Next
                                Dim Hex As String = ""
                                Dim guid As String = ""
                                If device IsNot Nothing Then
                                    Dim pos4 As Integer = InStrRev(device.DeviceID, "{")
                                    Hex = Mid(device.DeviceID, pos4)
                                    guid = Hex.Replace("{", "").Replace("}", "")
                                End If

                                If Hex <> My.Settings.Hxos Then
                                    device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, Role.Console)
                                    guid = Mid(device.DeviceID, InStrRev(device.DeviceID, "{")).Replace("{", "").Replace("}", "")
                                End If
                                _soundOut = New DirectSoundOut With {.Device = New System.Guid(guid)}
                            End If

                        End If
                        GetEqualiser(TextBox4.Text)
                        Eq0 = My.Settings.Eq0
                        Eq1 = My.Settings.Eq1
                        Eq2 = My.Settings.Eq2
                        Eq3 = My.Settings.Eq3
                        Eq4 = My.Settings.Eq4
                        Eq5 = My.Settings.Eq5
                        Eq6 = My.Settings.Eq6
                        Eq7 = My.Settings.Eq7
                        Eq8 = My.Settings.Eq8
                        Eq9 = My.Settings.Eq9
                        Eq10 = My.Settings.Eq10
                        Eq11 = My.Settings.Eq11
                        MaxDB = My.Settings.EqDB
                        Dim Bit As Integer = My.Settings.EqBit
                        ' _equalizer must be non-null after GetEqualiser. EqBit is the bit depth
                        ' given to ToWaveSource, and EqualizerForm shows 32 as CheckBox2 checked
                        ' and 16 as unchecked.
                        _soundOut.Initialize(_equalizer.ToWaveSource(Bit))
                        _soundOut.Play()

                        If Button4.ImageIndex <> 10 Then
                            ' The same slider drives both players. CSCore takes 0 to 1, so 100
                            ' gives 0.8 and 125 gives 1.0, while VLC gets the raw value.
                            ' ImageIndex 10 means muted.
                            _soundOut.Volume = TrackBar2.Value / 125
                        Else
                            _soundOut.Volume = 0.0F
                        End If
                        If Application.OpenForms().OfType(Of EqualizerForm).Any Then
                            If My.Settings.EqBit = 32 Then EqualizerForm.CheckBox2.Checked = True
                            If My.Settings.EqBit = 16 Then EqualizerForm.CheckBox2.Checked = False
                            EqualizerForm.CheckBox1.Checked = My.Settings.EqOn
                            EqualizerForm.TrackBar1.Value = My.Settings.Eq0
                            EqualizerForm.TrackBar2.Value = My.Settings.Eq1
                            EqualizerForm.TrackBar3.Value = My.Settings.Eq2
                            EqualizerForm.TrackBar4.Value = My.Settings.Eq3
                            EqualizerForm.TrackBar5.Value = My.Settings.Eq4
                            EqualizerForm.TrackBar6.Value = My.Settings.Eq5
                            EqualizerForm.TrackBar7.Value = My.Settings.Eq6
                            EqualizerForm.TrackBar8.Value = My.Settings.Eq7
                            EqualizerForm.TrackBar9.Value = My.Settings.Eq8
                            EqualizerForm.TrackBar10.Value = My.Settings.Eq9
                            EqualizerForm.TrackBar11.Value = My.Settings.Eq10
                            EqualizerForm.TrackBar12.Value = My.Settings.Eq11
                            EqualizerForm.TrackBarDB.Value = My.Settings.EqDB
                        End If
                    Else
                        ' When VLC plays the audio, any CSCore output and equalizer are released
                        ' first so that only one player outputs sound.
                        If _soundOut IsNot Nothing Then
                            _soundOut.Stop()
                            _soundOut.Dispose()
                            _soundOut = Nothing
                            If _equalizer IsNot Nothing Then
                                _equalizer.Dispose()
                                _equalizer = Nothing
                            End If
                        End If
                        If StreamToolStripMenuItem.Checked = True Then
                            ' The audio is transcoded to AAC at 192 kbps, stereo, 44.1 kHz, and
                            ' served as MPEG-TS over HTTP on port 8080 under /SubsPlayer. The two
                            ' trailing options limit output to the selected tracks and keep the
                            ' output open.
                            Dim options() As String = New String() {":sout=#transcode{vcodec=none,acodec=mp4a,ab=192,channels=2,samplerate=44100}" & ":" & "http{mux=ts,dst=:8080/SubsPlayer}", ":no-sout-all", ":sout-keep"}
                            Dim a1 As System.IO.FileInfo = New System.IO.FileInfo(TextBox4.Text)
                            VlcControl1.SetMedia(a1, options)
                        Else
                            Dim a1 As System.IO.FileInfo = New System.IO.FileInfo(TextBox4.Text)
                            VlcControl1.SetMedia(a1)
                        End If

                        VlcControl1.Video.IsMouseInputEnabled = True
                        VlcControl1.Video.IsKeyInputEnabled = True

                        VlcControl1.Audio.Channel = My.Settings.ChanVlc
                        VlcControl1.Rate = 1.0F
                        VlcControl1.Play()
                        ' The volume is read before this pause and applied after it. Every
                        ' DoEvents pause in this method lets other UI events, including another
                        ' Play click, run inside it.
                        Dim audio_v As Integer = TrackBar2.Value
                        Dim t As DateTime = DateTime.Now.AddSeconds(0.1)
                        Do While (DateTime.Now <= t)
                            Application.DoEvents()
                        Loop
                        VlcControl1.Audio.Volume = audio_v

                        If Button4.ImageIndex <> 10 Then
                            VlcControl1.Audio.IsMute = False
                        Else
                            VlcControl1.Audio.IsMute = True
                        End If

                    End If

                    Dim position As TimeSpan
                    ' This loop gives up after ten seconds. It ends sooner only when Label3 shows a real time
                    ' rather than an empty or zero time or a state name. For VLC the times are
                    ' refreshed only while Time is under 3000 ms.
                    Dim timPl As DateTime = DateTime.Now.AddSeconds(10)
                    Do
                        If _soundOut IsNot Nothing Then
                            If _soundOut.PlaybackState = CSCore.SoundOut.PlaybackState.Playing Then
                                Try
                                    ' If the wave source cannot report a length, the duration is
                                    ' taken from the file's tags instead.
                                    TotalMillSec = _soundOut.WaveSource.GetLength.TotalMilliseconds
                                    total = TimeSpan.FromMilliseconds(TotalMillSec)
                                Catch
                                    Dim file = TagLib.File.Create(TextBox4.Text)
                                    total = TimeSpan.FromMilliseconds(file.Properties.Duration.TotalMilliseconds)
                                    file.Dispose()
                                End Try
                                position = TimeSpan.FromMilliseconds(_soundOut.WaveSource.GetPosition.TotalMilliseconds)
                                TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
                            End If
                        ElseIf VlcControl1.Time < 3000 Then
                            total = TimeSpan.FromMilliseconds(VlcControl1.Length)
                            position = TimeSpan.FromMilliseconds(VlcControl1.Time)
                            TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
                        End If

                        Label3.Text = String.Format("{0:D2}:{1:D2}:{2:D2} / " & TimeTr & "", position.Hours, position.Minutes, position.Seconds)
                        Application.DoEvents()
                        If DateTime.Now > timPl Then Exit Do
                    Loop Until Label3.Text <> "00:00:00 / 00:00:00" And Label3.Text <> "" And Label3.Text <> " " And Label3.Text <> "Opening" And Label3.Text <> "NothingSpecial" And Label3.Text <> "Stopped" And Label3.Text <> "Playing"
                    ' The trackbar counts whole seconds. Converting the Double rounds, so 201.6 s
                    ' gives a maximum of 202.
                    TrackBar1.Maximum = total.TotalSeconds
                    Timer2.Start()
                    Button1.ImageIndex = 1
                    Text7.Visible = False
                    pos2 = InStrRev(TextBox4.Text, "\")
                    Dim doo As String = Mid(TextBox4.Text, pos2 + 1)
                    Me.Text = "Subs Player - " + doo + " "
                    LabelTitle.Text = Me.Text
                    Try
                        Dim file = TagLib.File.Create(TextBox4.Text, TagLib.ReadStyle.Average)
                        Dim textos1 As String = file.Tag.Performers.FirstOrDefault + " - " + file.Tag.Title
                        Dim textos As String = ""
                        If textos1 <> " - " Then
                            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(textos1)
                            ' Sending the text through ASCII turns every non-ASCII character into
                            ' "?". "????" therefore means at least four non-ASCII characters.
                            Dim bytesu As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.ASCII, System.Text.Encoding.Unicode, bytes)
                            textos = System.Text.Encoding.Unicode.GetString(bytesu)
                        End If
                        If IsUnicode(textos1) = True Then
                            If (textos1.Contains("�") Or (textos1.ToUpper).Contains("Á") Or (textos1.ToUpper).Contains("Ï") Or (textos1.ToUpper).Contains("É") Or (textos1.ToUpper).Contains("Ç") Or (textos1.ToUpper).Contains("Ù") Or (textos1.ToUpper).Contains("Õ") Or (textos1.ToUpper).Contains("Å") Or (textos1.ToUpper).Contains("Ó")) And textos.ToUpper.Contains("????") Then
                                ' Unicode.GetBytes gives two bytes per character. Read back as
                                ' code page 1253, each character becomes its low byte followed by
                                ' the high byte. For example, "Á" (0xC1) becomes Greek "Α"
                                ' followed by a NUL.
                                textos1 = System.Text.Encoding.GetEncoding(1253).GetString(System.Text.Encoding.Unicode.GetBytes(file.Tag.Performers.FirstOrDefault + " - " + file.Tag.Title))

                                ' The bound is set once, at half the length. Because i is stepped
                                ' back inside the loop, i runs 1, 2, ..., n and each pass removes
                                ' the character that came from a high byte. Taking "A\0B\0", index
                                ' 1 is removed and then index 2, giving "AB".
                                For i As Integer = 1 To CInt(textos1.Length / 2) Step 2
                                    textos1 = textos1.Remove(i, 1)
                                    i = i - 1
                                Next
                            End If
                        End If
                        If textos1 = " - " Then
                            pos2 = InStrRev(TextBox4.Text, "\")
                            ' This falls back to the file name without its extension.
                            textos1 = Mid(TextBox4.Text, pos2 + 1, TextBox4.Text.Length - pos2 - IO.Path.GetExtension(TextBox4.Text).Length)
                        End If
                        ' A Label treats a single "&" as a mnemonic marker, so it is doubled to
                        ' show up.
                        If textos1.Contains("&") Then textos1 = textos1.Replace("&", "&&")
                        Dim ChanL As String = ""
                        If file.Properties.AudioChannels = 2 Then
                            ChanL = "Stereo"
                        ElseIf file.Properties.AudioChannels = 1 Then
                            ChanL = "Mono"
                        ElseIf file.Properties.AudioChannels = 3 Then
                            ChanL = "Joint Stereo"
                        ElseIf file.Properties.AudioChannels = 6 Then
                            ChanL = "5.1 Ch"
                        ElseIf file.Properties.AudioChannels = 8 Then
                            ChanL = "7.1 Ch"
                        Else
                            ChanL = "Unknown Ch"
                        End If
                        Label5.Image = Nothing
                        ' A Description ending in "VBR" shows "VBR" in place of the bitrate. An
                        ' empty Description makes Mid start below 1 and throw, which leads to the
                        ' tag-failure fallback.
                        If Mid(file.Properties.Description, file.Properties.Description.Length - 2) = "VBR" Then
                            Label5.Text = textos1 + vbCrLf + "VBR " + " " & file.Properties.AudioSampleRate & " Hz " + " " + ChanL
                        ElseIf Integer.Parse(file.Properties.AudioBitrate) > 90 Then
                            Label5.Text = textos1 + vbCrLf & file.Properties.AudioBitrate & " kbps " + " " & file.Properties.AudioSampleRate & " Hz " + " " + ChanL
                        Else
                            ' At 90 kbps or less, GetDuration's text with its last four characters
                            ' removed is shown as the bitrate.
                            Label5.Text = textos1 + vbCrLf + Mid(GetDuration(TextBox4.Text, 28).ToString, 1, GetDuration(TextBox4.Text, 28).ToString.Length - 4) + " kbps " + " " & file.Properties.AudioSampleRate & " Hz " + " " + ChanL
                        End If
                        If file.Tag.Pictures.Length >= 1 Then
                            Dim bin As Byte() = file.Tag.Pictures(0).Data.Data
                            Try
                                Using ms As New MemoryStream(bin), src As System.Drawing.Image = Bitmap.FromStream(ms)
                                    Text7.BackgroundImage = src.GetThumbnailImage(320, 240, Nothing, IntPtr.Zero)
                                End Using
                            Catch
                                Text7.BackgroundImage = Nothing
                            End Try
                            Text71.Visible = False
                            Text7.Visible = True
                        End If
                        ' Lyrics take precedence over the cover. The cover moves to a 90x70
                        ' thumbnail on Label5 and the large background is cleared. The height
                        ' allows one line per LF plus one, so 10 lines give 11 font heights.
                        If file.Tag.Lyrics <> "" Then
                            Text71.Text = "Lyrics" + vbCrLf + file.Tag.Lyrics
                            Text71.Height = (Text71.Text.Split(vbLf).Length + 1) * Text71.Font.Height
                            If file.Tag.Pictures.Length >= 1 Then
                                Dim bin As Byte() = file.Tag.Pictures(0).Data.Data
                                Try
                                    Using ms As New MemoryStream(bin), src As System.Drawing.Image = Bitmap.FromStream(ms)
                                        Label5.Image = src.GetThumbnailImage(90, 70, Nothing, IntPtr.Zero)
                                    End Using
                                Catch
                                    Label5.Image = Nothing
                                End Try
                            End If
                            Text71.Visible = True
                            Text7.Visible = True
                            Text7.ScrollControlIntoView(Text71)
                            Text7.BackgroundImage = Nothing
                        End If

                        file.Dispose()
                    Catch
                        Dim Tisi As String = ""
                        pos2 = InStrRev(TextBox4.Text, "\")
                        Tisi = Mid(TextBox4.Text, pos2 + 1, TextBox4.Text.Length - pos2 - IO.Path.GetExtension(TextBox4.Text).Length)
                        If Tisi.Contains("&") Then Tisi = Tisi.Replace("&", "&&")
                        Label5.Text = Tisi + vbCrLf + GetDuration(TextBox4.Text, 28).ToString
                    End Try

                    Label5.Visible = True
                    ' TextBox5 keeps the path that was played. Emptying TextBox4 makes the next
                    ' Play open the file dialog.
                    TextBox5.Text = TextBox4.Text
                    TextBox4.Text = ""
                Else
                    VlcControl1.Video.Marquee.Enabled = False
                    Text7.Visible = False
                    Label5.Visible = False
                    TrackBar1.Value = 0
                    VlcControl1.Rate = 1.0F
                    VlcControl1.ResetMedia()
                    If _soundOut IsNot Nothing Then
                        _soundOut.Stop()
                        _soundOut.Dispose()
                        _soundOut = Nothing
                        If _equalizer IsNot Nothing Then
                            _equalizer.Dispose()
                            _equalizer = Nothing
                        End If
                    End If
                    Dim str_Begin As String = ""
                    ' A Subtitle_Path longer than six characters is taken as the chosen subtitle.
                    ' Otherwise .srt, .ass and .ssa files next to the video are tried in that
                    ' order. If none exists, the .srt path is used anyway.
                    If Subtitle_Path.Length > 6 Then
                        str_Begin = Subtitle_Path
                    Else
                        pos2 = InStrRev(TextBox4.Text, ".")
                        ' From here on Str_DirWithout is the video path without its extension, and
                        ' on 493 it becomes the subtitle file name.
                        Str_DirWithout = Strings.Left(TextBox4.Text, pos2 - 1)

                        If My.Computer.FileSystem.FileExists(Str_DirWithout + ".srt") = True Then
                            str_Begin = Str_DirWithout + ".srt"
                        ElseIf My.Computer.FileSystem.FileExists(Str_DirWithout + ".ass") = True Then
                            str_Begin = Str_DirWithout + ".ass"
                        ElseIf My.Computer.FileSystem.FileExists(Str_DirWithout + ".ssa") = True Then
                            str_Begin = Str_DirWithout + ".ssa"
                        Else
                            str_Begin = Str_DirWithout + ".srt"
                        End If
                    End If

                    ' Clearing the choice here makes a chosen subtitle apply to this play only.
                    Subtitle_Path = ""
                    ' The first two path segments are checked. For "C:\Windows\x\y.srt", pos2 is 3
                    ' and pos7 is 8, so Mid(str_Begin, 1, 10) gives "C:\Windows". Only the
                    ' subtitle path is checked this way, not the video path.
                    If str_Begin.Split("\").Length - 1 > 1 Then
                        pos2 = InStr(str_Begin, "\")
                        Dim rootDir As String = Mid(str_Begin, pos2 + 1)
                        Dim pos7 As Integer = InStr(rootDir, "\")
                        rootDir = Mid(rootDir, pos7 + 1)
                        rootDir = Mid(str_Begin, 1, pos2 + pos7 - 1)
                        If rootDir = """" + My.Computer.FileSystem.SpecialDirectories.ProgramFiles + "" Or rootDir = """C:\Program Files" Or rootDir = "C:\Windows" Or rootDir = "C:\MSOCache" Or rootDir = "C:\ProgramData" Then
                            MsgBox("Can't play video from this directory.", MsgBoxStyle.OkOnly, "Subs Player")
                            Exit Sub
                        End If
                    End If
                    pos2 = InStrRev(str_Begin, "\")
                    Str_DirWithout = ""
                    Str_DirWithout = Strings.Right(str_Begin, Len(str_Begin) - pos2)
                    Dim showSuperhidden As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", "ShowSuperhidden", Nothing)
                    ' A missing registry value comes back as Nothing, which compares equal to 0
                    ' here, so a missing value changes nothing.
                    If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", "Superhidden", Nothing) <> 0 Then
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", "Superhidden", 0)
                    End If
                    ' When ShowSuperhidden is non-zero, it is set to 0 and the application is
                    ' asked to exit. Application.Exit returns, so the rest of this method still
                    ' runs.
                    If showSuperhidden <> 0 Then
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", "ShowSuperhidden", 0)
                        Application.Exit()
                    End If
                    ' These six fixed SRT-style openings mark the encoded subtitle formats. The
                    ' first three are full notice cues, and the last three are only an index line
                    ' and a timing line.
                    Dim str_Mpouki As String = 1 & vbCrLf & "00:00:01,610 --> 00:02:51,660" & vbCrLf & "Ο υπότιτλος είναι κωδικοποιημένος." & vbCrLf &
                        "Για να τον δεις, κατέβασε τον subs Player v1013+" & vbCrLf &
                        "από το www.fansubbers.gr." & vbCrLf &
                        "Η αλλοίωσή του θα τον καταστρέψει." & vbCrLf &
                        "Αναζήτησε τον αυθεντικό υπότιτλο." & vbCrLf & vbCrLf & 2 & vbCrLf & "09:00:00,615 --> 09:00:31,654" & vbCrLf
                    Dim str_Mpouki2 As String = 1 & vbCrLf & "00:00:01,010 --> 00:05:51,600" & vbCrLf & "Ο υπότιτλος είναι κωδικοποιημένος." & vbCrLf &
                        "Για να τον δεις, κατέβασε τον subs Player v1015+" & vbCrLf &
                        "από το www.fansubbers.gr." & vbCrLf &
                        "Η αλλοίωσή του θα τον καταστρέψει." & vbCrLf &
                        "Αναζήτησε τον αυθεντικό υπότιτλο." & vbCrLf & vbCrLf & 2 & vbCrLf & "08:00:00,611 --> 08:00:11,634" & vbCrLf
                    Dim str_Mpouki3 As String = 1 & vbCrLf & "00:00:01,010 --> 00:05:51,600" & vbCrLf & "Ο υπότιτλος είναι κωδικοποιημένος." & vbCrLf &
                        "Για να τον δεις, κατέβασε τον subs Player 2" & vbCrLf &
                        "από το www.fansubbers.gr.     " & vbCrLf &
                        "Η αλλοίωσή του θα τον καταστρέψει." & vbCrLf &
                        "Αναζήτησε τον αυθεντικό υπότιτλο." & vbCrLf & vbCrLf & 2 & vbCrLf & "08:00:00,611 --> 08:00:11,634" & vbCrLf

                    Dim str_Mpouki4 As String = 1 & vbCrLf & "00:00:02,122 --> 00:05:53,657" & vbCrLf

                    Dim str_Mpouki5 As String = 1 & vbCrLf & "00:00:01,201 --> 00:35:55,444" & vbCrLf

                    Dim str_Mpouki6 As String = 1 & vbCrLf & "00:00:01,155 --> 00:35:54,434" & vbCrLf

                    Try
                        Dim Sr As New System.IO.StreamReader(str_Begin)
                        Pigi1 = Sr.ReadToEnd()
                        Sr.Close()
                        Sr.Dispose()
                        ' The file is first read with the reader's default encoding. If U+FFFD
                        ' appears, the bytes did not decode, and the file is read again as code
                        ' page 1253.
                        If Pigi1.Contains("�") Then
                            Sr = New System.IO.StreamReader(str_Begin, System.Text.Encoding.GetEncoding(1253))
                            Pigi1 = Sr.ReadToEnd()
                            Sr.Close()
                            Sr.Dispose()
                        End If
                    Catch
                        ' Any read failure, such as the default .srt not existing, leaves five
                        ' spaces. That matches no header, so playback goes on with an effectively
                        ' blank subtitle.
                        Pigi1 = "     "
                    End Try
                    ' Each header is compared with the same number of characters from the
                    ' left-trimmed file text. Text that matches no header is used as a plain
                    ' subtitle.
                    Dim Str_Mp_1 As String = Mid(LTrim(Pigi1), 1, str_Mpouki.Length)
                    Dim Str_Mp_2 As String = Mid(LTrim(Pigi1), 1, str_Mpouki2.Length)
                    Dim Str_Mp_3 As String = Mid(LTrim(Pigi1), 1, str_Mpouki3.Length)
                    Dim Str_Mp_4 As String = Mid(LTrim(Pigi1), 1, str_Mpouki4.Length)
                    Dim Str_Mp_5 As String = Mid(LTrim(Pigi1), 1, str_Mpouki5.Length)
                    Dim Str_Mp_6 As String = Mid(LTrim(Pigi1), 1, str_Mpouki6.Length)

                    If Str_Mp_6 = str_Mpouki6 Or Str_Mp_5 = str_Mpouki5 Or Str_Mp_1 = str_Mpouki Or Str_Mp_2 = str_Mpouki2 Or Str_Mp_3 = str_Mpouki3 Or Str_Mp_4 = str_Mpouki4 Then
                        If Str_Mp_6 = str_Mpouki6 Then          'gia to 6 string
                            ' The encoded body is the last CR-separated piece of the file. Its
                            ' first character, the LF that followed the CR, is dropped before the
                            ' text is reversed.
                            Dim Katara() As String = (Pigi1.Split(vbCr))
                            Stra6 = Katara(Katara.Length - 1)
                            Stra6 = Mid$(Stra6, 2, Stra6.Length - 1)
                            Stra6 = StrReverse(Stra6)
                            Stra6 = Stra6.Replace("Ñ", vbLf)
                            Stra6 = Stra6.Replace("¿", vbCr)
                            Stra6 = Stra6.Replace("Ç", vbCrLf)
                            Stra6 = Stra6.Replace("æ", vbCrLf)
                            ' CInt rounds half to even, so the quarters do not always cover the
                            ' text. A length of 10 gives 2.5, which rounds to 2, and the last two
                            ' characters are never read. A length of 14 gives 4, and the fourth
                            ' quarter gets only two characters.
                            Dim midlen As Integer = CInt(Len(Stra6) / 4)
                            Stra1 = Mid(Stra6, 2 * midlen + 1, midlen)  'sectoin1 
                            Stra2 = Mid(Stra6, 1, midlen)      'se8ion 2
                            Stra3 = Mid(Stra6, 3 * midlen + 1, midlen)      'se4ion 3
                            Stra4 = Mid(Stra6, midlen + 1, midlen)      'se7ion 4
                            ' Convr_SA hands its results back through St1 to St4, which are read
                            ' straight after the call. The quarters are then joined in a different
                            ' order from the one they were cut in.
                            Convr_SA(Stra1, Stra2, Stra3, Stra4)
                            Stra1 = St1
                            Stra2 = St2
                            Stra3 = St3
                            Stra4 = St4
                            Stra1 = Stra2 + Stra3 + Stra4 + Stra1
                        ElseIf Str_Mp_5 = str_Mpouki5 Then      'gia to 5 string
                            Dim Katara() As String = (Pigi1.Split(vbCr))
                            Stra6 = Katara(Katara.Length - 1)
                            Stra6 = Mid$(Stra6, 2, Stra6.Length - 1)
                            Stra6 = StrReverse(Stra6)
                            ' In variants 5 and 6 the markers "Ñ" and "¿" become a bare LF and a
                            ' bare CR. Variant 4 and variants 1 to 3 turn all four markers into
                            ' CRLF.
                            Stra6 = Stra6.Replace("Ñ", vbLf)
                            Stra6 = Stra6.Replace("¿", vbCr)
                            Stra6 = Stra6.Replace("Ç", vbCrLf)
                            Stra6 = Stra6.Replace("æ", vbCrLf)
                            Dim midlen As Integer = CInt(Len(Stra6) / 4)
                            Stra1 = Mid(Stra6, midlen + 1, midlen)  'sectoin1 
                            Stra2 = Mid(Stra6, 3 * midlen + 1, midlen)      'se8ion 2
                            Stra3 = Mid(Stra6, 1, midlen)      'se4ion 3
                            Stra4 = Mid(Stra6, 2 * midlen + 1, midlen)      'se7ion 4
                            Convr_SA(Stra1, Stra2, Stra3, Stra4)
                            Stra1 = St1
                            Stra2 = St2
                            Stra3 = St3
                            Stra4 = St4
                            Stra1 = Stra3 + Stra1 + Stra4 + Stra2
                        ElseIf Str_Mp_4 = str_Mpouki4 Then   'gia to 4 string
                            Dim Katara() As String = (Pigi1.Split(vbCr))
                            Stra6 = Katara(Katara.Length - 1)
                            Stra6 = Mid$(Stra6, 2)
                            Stra6 = StrReverse(Stra6)
                            Stra6 = Stra6.Replace("Ñ", vbCrLf)
                            Stra6 = Stra6.Replace("¿", vbCrLf)
                            Stra6 = Stra6.Replace("Ç", vbCrLf)
                            Stra6 = Stra6.Replace("æ", vbCrLf)
                            Dim midlen As Integer = CInt(Len(Stra6) / 4)
                            Stra1 = Mid(Stra6, midlen + 1, midlen)  'sectoin1 
                            Stra2 = Mid(Stra6, 1, midlen)      'se8ion 2
                            Stra3 = Mid(Stra6, 3 * midlen + 1, midlen)      'se4ion 3
                            Stra4 = Mid(Stra6, 2 * midlen + 1, midlen)      'se7ion 4
                            Convr_SA(Stra1, Stra2, Stra3, Stra4)
                            Stra1 = St1
                            Stra2 = St2
                            Stra3 = St3
                            Stra4 = St4
                            Stra1 = Stra3 + Stra1 + Stra4 + Stra2
                        ElseIf Str_Mp_1 = str_Mpouki Or Str_Mp_2 = str_Mpouki2 Or Str_Mp_3 = str_Mpouki3 Then               'gia to 3 string
                            ' The three fixed headers are the same length, because "v1013+" and
                            ' "v1015+" are five characters longer than "2" and the third header
                            ' adds five trailing spaces. Cutting at str_Mpouki3.Length therefore
                            ' works for all three. The cut is made on the untrimmed Pigi1, so it
                            ' assumes the header begins at the first character.
                            Stra6 = Mid(Pigi1, str_Mpouki3.Length + 1, Pigi1.Length - str_Mpouki3.Length)
                            Stra6 = StrReverse(Stra6)
                            Stra6 = Stra6.Replace("Ñ", vbCrLf)
                            Stra6 = Stra6.Replace("¿", vbCrLf)
                            Stra6 = Stra6.Replace("Ç", vbCrLf)
                            Stra6 = Stra6.Replace("æ", vbCrLf)
                            Dim midlen As Double = Stra6.Length
                            midlen = Math.Round(midlen / 4, 0, MidpointRounding.ToEven)
                            Stra1 = Mid(Stra6, 2 * midlen + 1, midlen)  'sectoin1 
                            Stra2 = Mid(Stra6, 3 * midlen + 1, midlen)      'se8ion 2
                            Stra3 = Mid(Stra6, 1, midlen)      'se4ion 3
                            Stra4 = Mid(Stra6, midlen + 1, midlen)      'se7ion 4

                            Convr_S(Stra1, Stra2, Stra3, Stra4)
                            Stra1 = St1
                            Stra2 = St2
                            Stra3 = St3
                            Stra4 = St4
                            Stra1 = Stra1 + Stra3 + Stra4 + Stra2
                            ' The order of these two lines matters. Digits are first turned into
                            ' letters, and only then are the symbol characters turned into digits.
                            ' Swapping them would turn the restored digits into letters again.
                            Stra1 = Stra1.Replace("1", "a").Replace("2", "b").Replace("3", "c").Replace("4", "d").Replace("5", "e").Replace("6", "f").Replace("7", "g").Replace("8", "h").Replace("9", "i").Replace("0", "j").Replace("⋧", "k").Replace("⋦", "l").Replace("⋥", "m").Replace("⋤", "n").Replace("⋣", "o").Replace("⋢", "p").Replace("⋡", "q").Replace("⋠", "r").Replace("⋟", "s").Replace("⋞", "t").Replace("⋭", "u").Replace("⋬", "v").Replace("⋫", "w").Replace("⋪", "x").Replace("⋛", "y").Replace("⋚", "z")
                            Stra1 = Stra1.Replace("½", "1").Replace("¼", "2").Replace("¾", "3").Replace("®", "4").Replace("Š", "5").Replace("™", "6").Replace("˜", "7").Replace("×", "8").Replace("Ø", "9").Replace("©", "0")
                        End If
                        Pigi2 = LTrim(Stra1)
                    Else
                        Pigi2 = Pigi1
                    End If

                    Dim Tra As New System.IO.StringReader(Pigi2)
                    Dim NewText As String = Tra.ReadLine
                    Tra.Close()

                    Dim marquee As String = ""
                    Dim MarColor As String = ""
                    ' The first subtitle line may carry "marquee text^colour". Spaces become
                    ' non-breaking and "-" starts a new line. An empty subtitle text makes
                    ' ReadLine return Nothing, and Contains then throws, ending in "Error 2".
                    If NewText.Contains("^") Then
                        marquee = NewText.Split("^")(0)
                        If marquee.Contains(" ") Then marquee = marquee.Replace(" ", ChrW(160))
                        If marquee.Contains("-") Then marquee = marquee.Replace("-", vbCrLf)
                        MarColor = NewText.Split("^")(1)
                        ' Greek capitals that look like Latin letters are swapped for Latin ones,
                        ' so the colour text can be read as hex.
                        MarColor = MarColor.Replace("Α", "A").Replace("Β", "B").Replace("Ε", "E").Replace("Η", "H").Replace("Ι", "I").Replace("Κ", "K").Replace("Μ", "M").Replace("Ν", "N").Replace("Ο", "O").Replace("Τ", "T").Replace("Χ", "X").Replace("Υ", "Y").Replace("Ζ", "Z")
                    Else
                        marquee = ""
                        MarColor = "A6FDFC"
                    End If

                    Dim str_Temp_Mpouki As String = Environment.GetFolderPath(Dir_Path) + "\Temp"
                    ' This retry has no time limit, unlike the ten-second loops below.
                    Do Until My.Computer.FileSystem.DirectoryExists(str_Temp_Mpouki) = True
                        My.Computer.FileSystem.CreateDirectory(str_Temp_Mpouki)
                    Loop
                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki"
                    If My.Computer.FileSystem.DirectoryExists(str_Temp_Mpouki) = True Then
                        Try
                        Dim ac As System.Security.AccessControl.FileSystemSecurity = IO.File.GetAccessControl(str_Temp_Mpouki)
                        ' A Deny FullControl rule for the current user, left on Mpouki by an
                        ' earlier play, is removed here so that folders can be created inside it.
                        ' The rule has no inheritance flags, so it covers only the folder itself.
                        ac.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Environment.UserName, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Deny))
                        IO.File.SetAccessControl(str_Temp_Mpouki, ac)
                        Catch ex As PlatformNotSupportedException ' The ACL step has no meaning off Windows.
                        End Try
                    Else
                        ' If the folder does not appear within ten seconds, MgItem2 is shown, the
                        ' window is restored and enabled, and this play is abandoned. The other
                        ' ten-second loops end the same way.
                        Dim tim2 As DateTime = DateTime.Now.AddSeconds(10)
                        Do
                            My.Computer.FileSystem.CreateDirectory(str_Temp_Mpouki)
                            If DateTime.Now > tim2 Then
                                MsgBox(MgItem2, MsgBoxStyle.OkOnly, "Subs Player")
                                ShowInTaskbar = True
                                WindowState = System.Windows.Forms.FormWindowState.Normal
                                Me.Tag = "Normal"
                                ControlBox = True
                                Me.Enabled = True
                                Exit Sub
                            End If
                        Loop Until My.Computer.FileSystem.DirectoryExists(str_Temp_Mpouki) = True
                        Try
                        Dim ac As System.Security.AccessControl.FileSystemSecurity = IO.File.GetAccessControl(str_Temp_Mpouki)
                        ac.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Environment.UserName, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Deny))
                        IO.File.SetAccessControl(str_Temp_Mpouki, ac)
                        Catch ex As PlatformNotSupportedException ' The ACL step has no meaning off Windows.
                        End Try
                    End If

                    Dim di2 As New IO.DirectoryInfo(str_Temp_Mpouki)

                    di2.Attributes = FileAttributes.System Or FileAttributes.Hidden
                    Dim tim As DateTime = DateTime.Now.AddSeconds(10)
                    Do
                        If DateTime.Now > tim Then
                            MsgBox(MgItem2, MsgBoxStyle.OkOnly, "Subs Player")
                            ShowInTaskbar = True
                            WindowState = System.Windows.Forms.FormWindowState.Normal
                            Me.Tag = "Normal"
                            ControlBox = True
                            Me.Enabled = True
                            Exit Sub
                        End If
                    Loop Until CInt(di2.Attributes = IO.FileAttributes.System) Or 2

                    ' The folder name is built from the current time with literal digits mixed in.
                    ' At 14:05:09 this gives "053709" + "58090502" + "Mpouki1\". hh is the 12-hour
                    ' clock, so starts in the same second, or 12 hours apart at the same minute
                    ' and second, reuse the same name.
                    Dim fol As String = Format(Now, "mm37ss") + Format(Now, "58ssmmhh") + "Mpouki1\"
                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + ""
                    Dim tim3 As DateTime = DateTime.Now.AddSeconds(10)
                    Do
                        My.Computer.FileSystem.CreateDirectory(str_Temp_Mpouki)
                        If DateTime.Now > tim3 Then
                            MsgBox(MgItem2, MsgBoxStyle.OkOnly, "Subs Player")
                            ShowInTaskbar = True
                            WindowState = System.Windows.Forms.FormWindowState.Normal
                            Me.Tag = "Normal"
                            ControlBox = True
                            Me.Enabled = True
                            Exit Sub
                        End If
                    Loop Until My.Computer.FileSystem.DirectoryExists(str_Temp_Mpouki) = True

                    Dim di3 As New IO.DirectoryInfo(str_Temp_Mpouki)

                    di3.Attributes = FileAttributes.System Or FileAttributes.Hidden
                    Dim timm As DateTime = DateTime.Now.AddSeconds(10)
                    Do
                        If DateTime.Now > timm Then
                            MsgBox(MgItem2, MsgBoxStyle.OkOnly, "Subs Player")
                            ShowInTaskbar = True
                            WindowState = System.Windows.Forms.FormWindowState.Normal
                            Me.Tag = "Normal"
                            ControlBox = True
                            Me.Enabled = True
                            Exit Sub
                        End If
                    Loop Until CInt(di3.Attributes = IO.FileAttributes.System) Or 2

                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki"
                    Try
                    Dim ac2 As System.Security.AccessControl.FileSystemSecurity = IO.File.GetAccessControl(str_Temp_Mpouki)
                    ' The Deny rule goes back on Mpouki once the fol folder exists and before the
                    ' subtitle file is written. Like the rule it replaces, it has no inheritance
                    ' flags and covers only Mpouki itself.
                    ac2.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Environment.UserName, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Deny))
                    IO.File.SetAccessControl(str_Temp_Mpouki, ac2)
                    Catch ex As PlatformNotSupportedException ' The ACL step has no meaning off Windows.
                    End Try

                    ' The file name has no extension. At 14:05:09 it is "024209" + "210905".
                    Dim fo_ As String = Format(Now, "hh42ss") + Format(Now, "21ssmm")
                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_ + ""
                    Dim tim4 As DateTime = DateTime.Now.AddSeconds(10)
                    Do

                        IO.File.WriteAllText(str_Temp_Mpouki, Pigi2, System.Text.Encoding.UTF8)
                        If DateTime.Now > tim4 Then
                            MsgBox(MgItem2, MsgBoxStyle.OkOnly, "Subs Player")
                            ShowInTaskbar = True
                            WindowState = System.Windows.Forms.FormWindowState.Normal
                            ControlBox = True
                            Me.Enabled = True
                            Exit Sub
                        End If
                    Loop Until My.Computer.FileSystem.FileExists(str_Temp_Mpouki) = True

                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + ""
                    Try
                    Dim ac2 As System.Security.AccessControl.FileSystemSecurity = IO.File.GetAccessControl(str_Temp_Mpouki)
                    ac2.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Environment.UserName, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Deny))
                    IO.File.SetAccessControl(str_Temp_Mpouki, ac2)
                    Catch ex As PlatformNotSupportedException ' The ACL step has no meaning off Windows.
                    End Try

                    Dim t2 As DateTime = DateTime.Now.AddSeconds(0.1)
                    Do While (DateTime.Now <= t2)
                        Application.DoEvents()
                    Loop

                    Dim IntTemp As String = ""
                    str_Temp_Mpouki = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_ + ""
                    ' If the file is missing, IntTemp stays "" and the video is passed
                    ' ":sub-file=" with no path.
                    If My.Computer.FileSystem.FileExists(str_Temp_Mpouki) = True Then
                        IntTemp = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_
                    Else
                        MsgBox("Subtitle error.", MsgBoxStyle.OkOnly, "Subs Player")
                    End If

                    str_Temp_Mpouki = ""
                    Dim IntuMediaTr As String = ""
                    Dim MediaTr As String() = {}

                    ' Each checked method overwrites MediaTr, so the last checked one wins. With
                    ' none checked, MediaTr stays empty and no subtitle file is passed. soverlay
                    ' burns the subtitles in, marq burns in the marquee, and the output is served
                    ' on port 8080 under /SubsPlayer.
                    If StreamToolStripMenuItem.Checked = True Then
                        If ActivateUsbStickToolStripMenuItem.Checked = True Then ActivateUsbStickToolStripMenuItem.Checked = False
                        If Meth1ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=div3,vfilter=lavfi{c=format=pix_fmts=yuv420p},maxwidth=1920,maxheight=1080,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "http{mux=mux_ogg,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up"}
                        End If
                        If Meth2ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=div3,vfilter=lavfi{c=format=pix_fmts=yuv420p},scale=0.85,maxwidth=1920,maxheight=1080,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "http{mux=mux_ogg,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up"}
                        End If
                        If Meth3ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=x264,vfilter=lavfi{c=format=pix_fmts=yuv420p},width=768,height=326,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "http{mux=mux_ts,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up"}
                        End If
                        If Meth4ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=WMV2,vfilter=lavfi{c=format=pix_fmts=yuv420p},width=1248,height=530,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "http{mux=mux_ts,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up", ":sout-avcodec-strict=-2"}
                        End If
                        If Meth5ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=WMV2,vfilter=lavfi{c=format=pix_fmts=yuv420p},width=1248,height=530,acodec=WMA2,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "http{mux=asf,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up", ":sout-avcodec-strict=-2"}
                        End If
                        If Meth6ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=div3,vfilter=lavfi{c=format=pix_fmts=yuv420p},scale=auto,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "duplicate{dst=display,dst=http{mux=mux_ogg,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up"}
                        End If
                        If Meth7ToolStripMenuItem.Checked = True Then
                            MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=div3,vfilter=lavfi{c=format=pix_fmts=yuv420p},scale=0.85,acodec=opus,ab=128,channels=2,soverlay,sfilter=marq}" & ":" & "duplicate{dst=display,dst=http{mux=mux_ts,dst=:8080/SubsPlayer,sdp=sap,name=Subs_Player}}", ":no-sout-all", ":sout-keep", ":sout-avcodec-hurry-up"}
                        End If

                    ElseIf ActivateUsbStickToolStripMenuItem.Checked = True Then
                        ' If the folder dialog is cancelled, MediaTr stays empty and the video
                        ' plays with no options. A "SubsPlayerVideo" subfolder is added unless the
                        ' chosen path already contains that name.
                        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                            Dim Dovl As String = FolderBrowserDialog1.SelectedPath
                            If Dovl.Contains(IO.Path.DirectorySeparatorChar & "SubsPlayerVideo") Then
                                Dovl = FolderBrowserDialog1.SelectedPath + "\"
                            Else
                                Dovl = FolderBrowserDialog1.SelectedPath + "\SubsPlayerVideo\"
                            End If
                            If My.Computer.FileSystem.DirectoryExists(Dovl) = False Then
                                Do
                                    My.Computer.FileSystem.CreateDirectory(Dovl)
                                Loop Until My.Computer.FileSystem.DirectoryExists(Dovl) = True
                            End If
                            Dim Fileok As String
                            Dim pos5 As Integer = InStrRev(TextBox4.Text, IO.Path.DirectorySeparatorChar)
                            Dim pos6 As Integer = InStrRev(TextBox4.Text, ".")
                            Dim namo As String = Mid(TextBox4.Text, pos5 + 1, pos6 - pos5 - 1) + "."
                            ' Each export gets its own folder, named "movie." followed by time
                            ' digits, with the output file "movie.mp4" inside it.
                            Dim nam_Den As String = namo + Format(Now, "12mmss") + Format(Now, "ssmmhh34") + "\"
                            Do
                                My.Computer.FileSystem.CreateDirectory(Dovl + nam_Den)
                            Loop Until My.Computer.FileSystem.DirectoryExists(Dovl + nam_Den) = True
                            IntuMediaTr = Dovl + nam_Den
                            Dim OverL As Integer
                            ' These are the x264 CRF values, where a lower value means higher
                            ' quality. With no quality checked, 22 is used. The x265 branch passes
                            ' no CRF.
                            If Qual1.Checked = True Then
                                OverL = 16
                            ElseIf Qual2.Checked = True Then
                                OverL = 19
                            ElseIf Qual3.Checked = True Then
                                OverL = 21
                            ElseIf Qual4.Checked = True Then
                                OverL = 23
                            Else
                                OverL = 22
                            End If
                            If Codec1.Checked = True Then
                                Dim Name2 As String = "h264"
                                Dim Name3 As String = "x264"
                                Dim Name4 As String = "mp4"
                                Fileok = IntuMediaTr + namo + "mp4"
                                MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=" + Name2 + ",vfilter=lavfi{c=format=pix_fmts=yuv420p},venc=" + Name3 + "{crf=" & OverL & "},scale=1,soverlay,sfilter=marq}" & ":" & "file{mux=" + Name4 + ",dst=" + Fileok + "}", ":no-sout-all"}
                            ElseIf Codec2.Checked = True Then
                                Dim Name2 As String = "h265"
                                Dim Name3 As String = "x265"
                                Dim Name4 As String = "mp4"
                                Fileok = IntuMediaTr + namo + "mp4"
                                MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=" + Name2 + ",vfilter=lavfi{c=format=pix_fmts=yuv420p},venc=" + Name3 + ",scale=1,soverlay,sfilter=marq}" & ":" & "std{access=file,mux=" + Name4 + ",dst=" + Fileok + "}", ":no-sout-all"}
                            Else
                                Dim Name2 As String = "h264"
                                Dim Name3 As String = "x264"
                                Dim Name4 As String = "mp4"
                                Fileok = IntuMediaTr + namo + "mp4"
                                MediaTr = New [String]() {":sub-file=" + IntTemp + "", ":sout=#transcode{vcodec=" + Name2 + ",chroma=I420,venc=" + Name3 + "{crf=" & OverL & "},scale=Auto,soverlay,sfilter=marq}" & ":" & "file{mux=" + Name4 + ",dst=" + Fileok + "}", ":no-sout-all"}
                            End If
                            ' A file export with no marquee text gets "SubsPlayer" burned in.
                            If marquee = "" Then marquee = "SubsPlayer"
                        End If
                        Label1.Visible = True
                    Else
                        MediaTr = New [String]() {":sub-file=" + IntTemp + ""}
                    End If
                    Dim a1 As System.IO.FileInfo = New System.IO.FileInfo(TextBox4.Text)
                    VlcControl1.SetMedia(a1, MediaTr)
                    VlcControl1.Video.IsMouseInputEnabled = False
                    VlcControl1.Video.IsKeyInputEnabled = False
                    If My.Settings.Deinter <> 0 Then
                        VlcControl1.Video.Deinterlace = "-1"
                    End If
                    VlcControl1.Audio.Channel = My.Settings.ChanVlc
                    VlcControl1.Play()
                    ' The decoded subtitle text is already in the temp file, since libvlc may read
                    ' it as soon as Play() is called; it is written again here.
                    If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_ + "") = True Then
                        IO.File.WriteAllText(Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_ + "", Pigi2, System.Text.Encoding.UTF8)
                        IntTemp = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_
                    Else
                        MsgBox("Subtitle error.", MsgBoxStyle.OkOnly, "Subs Player")
                    End If
                    Label3.Text = VlcControl1.State.ToString
                    Dim audio_v As Integer = TrackBar2.Value
                    Dim t2_ As DateTime = DateTime.Now.AddSeconds(0.05)
                    Do While (DateTime.Now <= t2_)
                        Application.DoEvents()
                    Loop
                    If ActivateUsbStickToolStripMenuItem.Checked = True Then ActivateUsbStickToolStripMenuItem.Checked = False

                    If ToolStripMenuItem15.Checked = True Then
                        VlcControl1.Video.AspectRatio = VlcControl1.Width & ":" & VlcControl1.Height & ""
                    ElseIf ToolStripMenuItem10.Checked = True Then
                        VlcControl1.Video.AspectRatio = "16:9"
                    ElseIf ToolStripMenuItem11.Checked = True Then
                        VlcControl1.Video.AspectRatio = "16:10"
                    ElseIf ToolStripMenuItem12.Checked = True Then
                        VlcControl1.Video.AspectRatio = "4:3"
                    ElseIf ToolStripMenuItem13.Checked = True Then
                        VlcControl1.Video.AspectRatio = "5:4"
                    ElseIf ToolStripMenuItem14.Checked = True Then
                        VlcControl1.Video.AspectRatio = "14:10"
                    End If
                    ' This wait also gives up after ten seconds. It refreshes Label3 until VLC reports
                    ' playing.
                    Dim timVd As DateTime = DateTime.Now.AddSeconds(10)
                    Do
                        total = TimeSpan.FromMilliseconds(VlcControl1.Length)
                        TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", total.Hours, total.Minutes, total.Seconds)
                        Dim position As TimeSpan = TimeSpan.FromMilliseconds(VlcControl1.Time)
                        Label3.Text = String.Format("{0:D2}:{1:D2}:{2:D2} / " & TimeTr & "", position.Hours, position.Minutes, position.Seconds)
                        Application.DoEvents()
                        If DateTime.Now > timVd Then Exit Do
                    Loop Until VlcControl1.IsPlaying
                    TrackBar1.Maximum = total.TotalSeconds
                    t2_ = DateTime.Now.AddSeconds(0.05)
                    Do While (DateTime.Now <= t2_)
                        Application.DoEvents()
                    Loop

                    Dim Pos4 As String = ""
                    Dim posit As Long
                    ' PlayPos holds "path^milliseconds" entries separated by non-breaking spaces,
                    ' and the last entry that contains this path wins. "C:\v\a.mkv^125000" resumes
                    ' at 125000 ms with the trackbar at 125. A saved value at or past the length
                    ' starts from 0.
                    If My.Settings.PlayPos.Contains(TextBox4.Text) Then
                        If My.Settings.PlayPos.Contains(ChrW(160)) Then
                            For Each Pos3 As String In My.Settings.PlayPos.Split(ChrW(160))
                                If Pos3.Contains(TextBox4.Text) Then
                                    Dim pos5 As Integer = InStrRev(Pos3, "^")
                                    Pos4 = Mid(Pos3, pos5 + 1)
                                End If
                            Next
                        Else
                            Dim pos5 As Integer = InStrRev(My.Settings.PlayPos, "^")
                            Pos4 = Mid(My.Settings.PlayPos, pos5 + 1)
                        End If
                        If Long.Parse(Pos4) < VlcControl1.Length Then
                            posit = Long.Parse(Pos4)
                        Else
                            posit = 0
                        End If
                        VlcControl1.Time = posit
                        TrackBar1.Value = VlcControl1.Time / 1000
                    End If
                    Timer2.Start()
                    pos2 = InStrRev(TextBox4.Text, "\")
                    Dim doo As String = Mid(TextBox4.Text, pos2 + 1)
                    Me.Text = "Subs Player - " + doo + ""
                    LabelTitle.Text = Me.Text
                    VlcControl1.Video.Marquee.Text = marquee
                    VlcControl1.Video.Marquee.Color = HEXCOL2RGB(MarColor)
                    VlcControl1.Audio.Volume = audio_v

                    If Button4.ImageIndex <> 10 Then
                        VlcControl1.Audio.IsMute = False
                    Else
                        VlcControl1.Audio.IsMute = True
                    End If

                    t2_ = DateTime.Now.AddSeconds(0.05)
                    Do While (DateTime.Now <= t2_)
                        Application.DoEvents()
                    Loop
                    Dim str_Temp_Mpo As String = Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\"
                    If My.Computer.FileSystem.DirectoryExists(str_Temp_Mpo) = True Then
                        ' The temp file is set back to a single space here. The decoded text stays
                        ' on disk only while the video starts. The Deny rule on the fol
                        ' folder is removed after this overwrite.
                        IO.File.WriteAllText(Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + fo_ + "", " ", System.Text.Encoding.UTF8)
                        t2_ = DateTime.Now.AddSeconds(0.05)
                        Do While (DateTime.Now <= t2_)
                            Application.DoEvents()
                        Loop
                        Try
                        Dim ac1 As System.Security.AccessControl.FileSystemSecurity = IO.File.GetAccessControl(Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + "")
                        ac1.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Environment.UserName, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Deny))
                        IO.File.SetAccessControl(Environment.GetFolderPath(Dir_Path) + "\Temp\Mpouki\" + fol + "", ac1)
                        Catch ex As PlatformNotSupportedException ' The ACL step has no meaning off Windows.
                        End Try
                    End If
                    Pigi2 = ""
                    Stra1 = ""
                    Pigi1 = ""
                    TextBox5.Text = TextBox4.Text
                    TextBox4.Text = ""
                    Timer1.Start()
                    Subs1ToolStripMenuItem.DropDownItems.Clear()
                    Dim CCMenu1 As New ToolStripMenuItem(MgItem16)
                    Subs1ToolStripMenuItem.DropDownItems.Add(CCMenu1)
                    AddHandler CCMenu1.Click, AddressOf MenuSubItem_Click
                    ' Track 0 is skipped, and the MgItem16 item added above comes first. A track
                    ' whose name contains the temp folder name is shown as "Default".
                    For o = 1 To VlcControl1.SubTitles.Count - 1
                        Dim si As String = o.ToString + ". " + VlcControl1.SubTitles.All.ElementAt(o).Name.ToString
                        If si.Contains(fol) Then si = o.ToString + ". Default"
                        Dim CCMenu As New ToolStripMenuItem(si)
                        Subs1ToolStripMenuItem.DropDownItems.Add(CCMenu)
                        AddHandler CCMenu.Click, AddressOf MenuSubItem_Click
                    Next
                    Lang1ToolStripMenuItem.DropDownItems.Clear()
                    For m = 1 To VlcControl1.Audio.Tracks.Count - 1
                        Dim ss As String = m.ToString + ". " + VlcControl1.Audio.Tracks.All.ElementAt(m).Name.ToString
                        Dim AudioMenu As New ToolStripMenuItem(ss)
                        Lang1ToolStripMenuItem.DropDownItems.Add(AudioMenu)
                        AddHandler AudioMenu.Click, AddressOf MenuSubItem1_Click
                    Next
                    Dim _mediaTracks As MediaTrack() = VlcControl1.GetCurrentMedia().Tracks

                    Try
                        ' The last video track found sets the size. With no video track, WiVid and
                        ' HeiVid keep the values from the previous play. An exception sets
                        ' 1280x720.
                        For Each mediaTrack As MediaTrack In _mediaTracks
                            If mediaTrack.Type = Signatures.MediaTrackTypes.Video Then
                                Dim videoTrack As VideoTrack = DirectCast(mediaTrack.TrackInfo, VideoTrack)
                                WiVid = videoTrack.Width
                                HeiVid = videoTrack.Height
                            End If
                        Next
                    Catch
                        WiVid = 1280
                        HeiVid = 720
                    End Try
                    If Me.FormatpigiToolStripMenuItem.Checked = True Then
                        VlcControl1.Video.AspectRatio = WiVid & ":" & HeiVid
                        ToolStripMenuItem10.Checked = False
                        ToolStripMenuItem11.Checked = False
                        ToolStripMenuItem12.Checked = False
                        ToolStripMenuItem13.Checked = False
                        ToolStripMenuItem14.Checked = False
                        ToolStripMenuItem15.Checked = False
                    End If
                    VlcControl1.Video.Marquee.Enabled = True
                    VlcControl1.Video.Marquee.Size = 10
                    VlcControl1.Video.Logo.Enabled = False
                    ' The marquee size scales with the width. 1920x1080 gives 1920 * 0.017 =
                    ' 32.64, rounded to 33, and 1280x720 gives 20.48, rounded to 20. Widths of 500
                    ' or less get size 10.
                    If WiVid > 1800 And HeiVid > 900 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.017
                        VlcControl1.Video.Marquee.X = 18
                        VlcControl1.Video.Marquee.Y = 18
                    ElseIf WiVid > 1800 And HeiVid <= 900 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.016
                        VlcControl1.Video.Marquee.X = 18
                        VlcControl1.Video.Marquee.Y = 18
                    ElseIf WiVid <= 1800 And WiVid > 1400 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.016
                        VlcControl1.Video.Marquee.X = 16
                        VlcControl1.Video.Marquee.Y = 16
                    ElseIf WiVid <= 1400 And WiVid > 1200 And HeiVid > 600 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.016
                        VlcControl1.Video.Marquee.X = 14
                        VlcControl1.Video.Marquee.Y = 14
                    ElseIf WiVid <= 1400 And WiVid > 1200 And HeiVid <= 600 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.015
                        VlcControl1.Video.Marquee.X = 14
                        VlcControl1.Video.Marquee.Y = 14
                    ElseIf WiVid <= 1200 And WiVid > 900 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.016
                        VlcControl1.Video.Marquee.X = 12
                        VlcControl1.Video.Marquee.Y = 12
                    ElseIf WiVid <= 900 And WiVid > 700 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.0185
                        VlcControl1.Video.Marquee.X = 10
                        VlcControl1.Video.Marquee.Y = 10
                    ElseIf WiVid <= 700 And WiVid > 500 Then
                        VlcControl1.Video.Marquee.Size = WiVid * 0.0215
                        VlcControl1.Video.Marquee.X = 8
                        VlcControl1.Video.Marquee.Y = 8
                    ElseIf WiVid <= 500 Then
                        VlcControl1.Video.Marquee.Size = 10
                        VlcControl1.Video.Marquee.X = 7
                        VlcControl1.Video.Marquee.Y = 7
                    ElseIf WiVid = 0 Then
                        VlcControl1.Video.Marquee.Size = 18
                        VlcControl1.Video.Marquee.X = 12
                        VlcControl1.Video.Marquee.Y = 12
                    End If
                    VlcControl1.Video.Marquee.Opacity = 65
                    SubMenuItem.Enabled = True
                    If WiVid <> 0 Then
                        Me.Text = Me.Text + "  Res:" & WiVid & "x" & HeiVid
                        LabelTitle.Text = Me.Text
                    End If
                End If

                If VlcControl1.IsPlaying = True Then Button1.ImageIndex = 1
                If Application.OpenForms().OfType(Of Form4).Any And VlcControl1.IsPlaying = True Then Form4.Button1.ImageIndex = 1
                Me.Focus()
                If Application.OpenForms().OfType(Of ControlBar).Any Then
                    If VlcControl1.IsPlaying = True Then ControlBar.Button1.ImageIndex = 1
                    ControlBar.Focus()
                End If
            End If
        Catch
            ' Every failure lands here. TextBox4 is cleared only at the end of a successful
            ' branch, so after "Error 2" the next Play tries the same path again without the
            ' dialog.
            MsgBox("Error 2", MsgBoxStyle.OkOnly, "Subs Player")
        End Try
    End Sub

End Class
