' Lets the user edit the tags of the song selected in FormList and write them back to the file
' with TagLib. The form reads the file path and row index on load, Button2 and Button3 stage a new
' or removed cover picture, and Button1 copies the fields into the tag and saves it through
' SaveTag. If the same file is playing, either in Form1's VLC control or through the shared CSCore
' output, playback is stopped so the file can be saved, then restarted at the same position. On
' success the list row's title column is refreshed and the form closes.
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports CSCore.SoundOut

Public Class Mp3info
    Dim List_File As String = ""
    ''' <summary>
    ''' Row of the edited item in FormList.ListView1, used after saving to rewrite that row's
    ''' display text.
    ''' </summary>
    Dim List_File_index As Integer = 0
    ''' <summary>
    ''' Cover picture staged for saving: empty keeps the file's pictures, "DEL" clears them, and any
    ''' longer value is the path of a chosen JPEG.
    ''' </summary>
    Dim Pic_Path As String = ""
    ''' <summary>
    ''' Message shown when the file is missing at save time; replaced by localized text in
    ''' Mp3info_Load.
    ''' </summary>
    Dim Mp3Txt1 As String = "Δεν υπάρχει το αρχείο ή έχει μετονομαστεί."
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With this handler, a failing statement is skipped and execution goes on with the next
        ' one, so an error in device selection or playback restart does not stop the rest of the
        ' save. Errors from the save itself are caught separately inside SaveTag.
        On Error Resume Next
        If My.Computer.FileSystem.FileExists(List_File) Then
            Dim tagFile As TagLib.File
            Dim SaveError As String = Nothing
            tagFile = TagLib.File.Create(List_File)
            If Not tagFile Is Nothing Then
                tagFile.GetTag(TagLib.TagTypes.Id3v2)
                ' Each text field is encoded to UTF-8 and decoded back before being stored.
                ' GetBytes emits no byte-order mark, so valid text comes back unchanged, while
                ' unpaired surrogate characters come back as the Unicode replacement character.
                Dim Encoding01 As New System.Text.UTF8Encoding(True)
                Dim ByteArray As Byte()
                ByteArray = Encoding01.GetBytes(TextBox1.Text)
                TextBox1.Text = Encoding01.GetString(ByteArray)
                tagFile.Tag.Performers = New String() {TextBox1.Text}
                ByteArray = Encoding01.GetBytes(TextBox2.Text)
                TextBox2.Text = Encoding01.GetString(ByteArray)
                tagFile.Tag.Title = TextBox2.Text
                ByteArray = Encoding01.GetBytes(TextBox3.Text)
                TextBox3.Text = Encoding01.GetString(ByteArray)
                tagFile.Tag.Album = TextBox3.Text
                Dim myval As String = TextBox4.Text
                Dim myValue As Integer = 1
                ' The year is written only when the box parses as an integer: "1999" sets Year to
                ' 1999, while "" or "abc" leaves the existing year untouched.
                Dim myint = Integer.TryParse(myval, myValue)

                If myint = True Then
                    tagFile.Tag.Year = CInt(TextBox4.Text)
                End If

                Dim myval2 As String = TextBox6.Text
                Dim myValue2 As Integer = 1
                ' The track number follows the same rule as the year: a box that doesn't parse
                ' leaves the stored track unchanged.
                Dim myint2 = Integer.TryParse(myval2, myValue2)

                If myint2 = True Then
                    tagFile.Tag.Track = CInt(TextBox6.Text)
                End If

                ByteArray = Encoding01.GetBytes(ComboBox1.Text)
                ComboBox1.Text = Encoding01.GetString(ByteArray)
                tagFile.Tag.Genres = New String() {ComboBox1.Text}
                ByteArray = Encoding01.GetBytes(TextBox5.Text)
                TextBox5.Text = Encoding01.GetString(ByteArray)
                tagFile.Tag.Lyrics = TextBox5.Text
                ' A picked file path is always longer than five characters, so it wins here, while
                ' "DEL" (three characters) falls through to the ElseIf. An empty Pic_Path matches
                ' neither branch and leaves the pictures unchanged.
                If Pic_Path.Length > 5 Then
                    Dim Pic As TagLib.IPicture = New TagLib.Picture(Pic_Path)
                    tagFile.Tag.Pictures = New TagLib.IPicture() {Pic}
                ElseIf Pic_Path = "DEL" Then
                    Dim Pic As TagLib.IPicture = Nothing
                    ' Deletion is written as a one-element array that holds Nothing instead of a
                    ' picture.
                    tagFile.Tag.Pictures = New TagLib.IPicture() {Pic}
                End If


                ' A file that VLC is playing has to be released before it can be saved, so
                ' playback is stopped, the tag saved, and playback resumed at the old time.
                If Form1.VlcControl1.IsPlaying Then
                    Dim Filename As String = Form1.VlcControl1.GetCurrentMedia().Mrl
                    Filename = Filename.Replace("file:///", "").Replace("%20", " ").Replace("%5B", "[").Replace("%5D", "]").Replace("%60", "`").Replace("/", "\").Replace("%7C", "|").Replace("%E2%80%99", "’").Replace("%28", "(").Replace("%29", ")").Replace("%27", "’")
                    If Filename = List_File Then
                        Dim VlcC As Long = Form1.VlcControl1.Time
                        Form1.VlcControl1.Stop()
                        SaveError = SaveTag(tagFile)
                        tagFile.Dispose()
                        Form1.VlcControl1.Play()
                        Form1.VlcControl1.Time = VlcC
                        ' The track bar counts seconds and VLC's time counts milliseconds: 83500
                        ' ms gives 83.5, which VB rounds to 84 when assigning to the Integer
                        ' value.
                        Form1.TrackBar1.Value = Form1.VlcControl1.Time / 1000
                    Else
                        SaveError = SaveTag(tagFile)
                        tagFile.Dispose()
                    End If
                Else
                    ' Otherwise the song may be playing through the shared CSCore output, whose
                    ' source path Form1.TextBox5 holds.
                    If Not _soundOut Is Nothing Then
                        If _soundOut.PlaybackState = PlaybackState.Playing Then
                            Dim fname As String = Form1.TextBox5.Text
                            If fname = List_File Then
                                ' The output and equalizer are stopped, disposed and cleared
                                ' before SaveTag so the file is released. The output is then
                                ' rebuilt from the audio settings exactly as for normal playback.
                                _soundOut.Stop()
                                _equalizer.Dispose()
                                _soundOut.Dispose()
                                _equalizer = Nothing
                                _soundOut = Nothing
                                SaveError = SaveTag(tagFile)
                                tagFile.Dispose()
                                Dim device As MMDevice = Nothing
                                ' AudioMoDefault chooses the backend: Automatic uses WASAPI when
                                ' the platform supports it and DirectSound otherwise. AudioSetOut
                                ' chooses between the default endpoint and the device named by the
                                ' Djplayback setting.
                                If My.Settings.AudioMoDefault = "Automatic" Then
                                    If My.Settings.AudioSetOut = "Default" Then
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                        If WasapiOut.IsSupportedOnCurrentPlatform Then
                                            _soundOut = New WasapiOut()
                                        Else
                                            _soundOut = New DirectSoundOut()
                                            ' Change_Song is set only when Automatic mode falls
                                            ' back to DirectSound.
                                            Change_Song = True
                                        End If
                                    Else
                                        Dim enumerator = New MMDeviceEnumerator()
                                        Dim devices = enumerator.EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)
                                        Dim m_DeviceNo As Integer = -1
                                        Dim DjPL As String = My.Settings.Djplayback
                                        ' The first active endpoint whose friendly name contains
                                        ' Djplayback is kept. Each non-matching device before it
                                        ' resets device to the default endpoint, so with no match
                                        ' device ends as the default, and with no active endpoints
                                        ' it stays Nothing. The index from EnumAudioEndpoints is
                                        ' reused to pick from EnumerateDevices.
                                        For d As Integer = 0 To devices.Count - 1
                                            If devices(d).FriendlyName.Contains(DjPL) Then
                                                m_DeviceNo = d
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(m_DeviceNo)
                                                Exit For
                                            Else
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                            End If
                                        Next
                                        devices.Dispose()
                                        enumerator.Dispose()

                                        Dim Guiid As String = ""
                                        Dim GuiidDirect As String = ""
                                        If Not device Is Nothing Then
                                            ' The device's GUID is the last brace-delimited part
                                            ' of its ID: "{0.0.0.00000000}.{1234}" gives Guiid
                                            ' "{1234}" and GuiidDirect "1234".
                                            Dim GuiidPos As Integer = InStrRev(device.DeviceID, "{")
                                            Guiid = Mid(device.DeviceID, GuiidPos)
                                            GuiidDirect = Guiid.Replace("{", "").Replace("}", "")
                                        End If

                                        ' The matched device is used only if its GUID equals the
                                        ' stored Hxos setting. Otherwise the default endpoint and
                                        ' its GUID replace it.
                                        If Guiid <> My.Settings.Hxos Then
                                            device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                            GuiidDirect = Mid(device.DeviceID, InStrRev(device.DeviceID, "{")).Replace("{", "").Replace("}", "")
                                        End If

                                        If WasapiOut.IsSupportedOnCurrentPlatform Then
                                            _soundOut = New WasapiOut() With {.Device = device}
                                        Else
                                            ' DirectSoundOut takes a Guid rather than an MMDevice,
                                            ' which is why the braces are stripped from the ID
                                            ' part.
                                            _soundOut = New DirectSoundOut() With {.Device = New Guid(GuiidDirect)}
                                            Change_Song = True
                                        End If
                                    End If
                                ElseIf My.Settings.AudioMoDefault = "Wasapi" Then
                                    If My.Settings.AudioSetOut = "Default" Then
                                        ' In Wasapi mode there is no fallback: WasapiOut is used
                                        ' whether or not a device was matched.
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                        _soundOut = New WasapiOut()
                                    Else
                                        Dim enumerator = New MMDeviceEnumerator()
                                        Dim devices = enumerator.EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)
                                        Dim m_DeviceNo As Integer = -1
                                        Dim DjPL As String = My.Settings.Djplayback
                                        For d As Integer = 0 To devices.Count - 1
                                            If devices(d).FriendlyName.Contains(DjPL) Then
                                                m_DeviceNo = d
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(m_DeviceNo)
                                                Exit For
                                            Else
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                            End If
                                        Next
                                        devices.Dispose()
                                        enumerator.Dispose()

                                        Dim Guiid As String = ""
                                        If Not device Is Nothing Then
                                            Dim GuiidPos As Integer = InStrRev(device.DeviceID, "{")
                                            Guiid = Mid(device.DeviceID, GuiidPos)
                                        End If
                                        ' Same Hxos check as in Automatic mode, but WasapiOut only
                                        ' needs the device object, so no brace-free GUID is built.
                                        If Guiid <> My.Settings.Hxos Then
                                            device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                        End If
                                        _soundOut = New WasapiOut() With {.Device = device}
                                    End If
                                ElseIf My.Settings.AudioMoDefault = "DirectSound" Then
                                    If My.Settings.AudioSetOut = "Default" Then
                                        ' In DirectSound mode Change_Song is left as it was,
                                        ' unlike the Automatic fallback.
                                        device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                        _soundOut = New DirectSoundOut()
                                    Else
                                        Dim enumerator = New MMDeviceEnumerator()
                                        Dim devices = enumerator.EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)
                                        Dim m_DeviceNo As Integer = -1
                                        Dim DjPL As String = My.Settings.Djplayback
                                        For d As Integer = 0 To devices.Count - 1
                                            If devices(d).FriendlyName.Contains(DjPL) Then
                                                m_DeviceNo = d
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(m_DeviceNo)
                                                Exit For
                                            Else
                                                If Not device Is Nothing Then device.Dispose()
                                                device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                            End If
                                        Next
                                        devices.Dispose()
                                        enumerator.Dispose()

                                        Dim Guiid As String = ""
                                        Dim GuiidDirect As String = ""
                                        If Not device Is Nothing Then
                                            Dim GuiidPos As Integer = InStrRev(device.DeviceID, "{")
                                            Guiid = Mid(device.DeviceID, GuiidPos)
                                            GuiidDirect = Guiid.Replace("{", "").Replace("}", "")
                                        End If
                                        If Guiid <> My.Settings.Hxos Then
                                            device = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, CSCore.CoreAudioAPI.Role.Console)
                                            GuiidDirect = Mid(device.DeviceID, InStrRev(device.DeviceID, "{")).Replace("{", "").Replace("}", "")
                                        End If
                                        _soundOut = New DirectSoundOut() With {.Device = New Guid(GuiidDirect)}
                                    End If
                                End If

                                'CHECK FOR EQUALIZER BAND
                                GetEqualiser(Form1.TextBox5.Text)
                                ' GetEqualiser has to run first because _equalizer was disposed
                                ' and set to Nothing above. The output is fed the equalizer's wave
                                ' source at the EqBit setting.
                                _soundOut.Initialize(_equalizer.ToWaveSource(My.Settings.EqBit))

                                _soundOut.Play()
                                ' Playback resumes at the whole second shown on the track bar,
                                ' e.g. 84 becomes 84000 ms, so any position below one second is
                                ' lost.
                                Dim nextPos As TimeSpan = TimeSpan.FromMilliseconds(Form1.TrackBar1.Value * 1000)
                                _soundOut.WaveSource.SetPosition(nextPos)
                                ' The volume bar maps 0–100 onto 0–1 (75 gives 0.75). Values above
                                ' 100 are held at full volume.
                                If Form1.TrackBar2.Value <= 100 Then
                                    _soundOut.Volume = Form1.TrackBar2.Value / 100
                                Else
                                    _soundOut.Volume = 1
                                End If
                            End If
                        End If
                    End If
                    ' Runs on every path where VLC is not playing, unless the tag was saved before
                    ' the restart above (the restarted output holds the file open).
                    If SaveError Is Nothing Then SaveError = SaveTag(tagFile)
                    tagFile.Dispose()
                End If
            End If

            ' SaveError stays Nothing when TagLib returned no file and no save was attempted. VB
            ' treats Nothing as equal to "", so no message appears and the form still closes.
            If SaveError <> "" Then
                MsgBox(SaveError, , "Subs Player")
                Exit Sub
            End If
            ' The list's display column shows "Artist - Title" from the boxes, e.g. "A - B". It is
            ' updated only after a successful save.
            FormList.ListView1.Items(List_File_index).SubItems(1).Text = TextBox1.Text & " - " & TextBox2.Text
            Me.Close()
        Else
            MsgBox(Mp3Txt1, , "Subs Player")
        End If
    End Sub

    Private Sub Mp3info_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Column 2 of the selected row holds the full file path. At least one selected item is
        ' required, or Item(0) throws.
        List_File = FormList.ListView1.SelectedItems.Item(0).SubItems(2).Text
        List_File_index = FormList.ListView1.SelectedItems.Item(0).Index
        If My.Settings.MainLang <> "Ελληνικά" Then
            ' For languages other than Greek, Mp3InfoLang holds the form's texts separated by
            ' non-breaking spaces (ChrW(160)). It needs at least nine pieces, in the order used
            ' below.
            Dim split_str As String() = My.Settings.Mp3InfoLang.Split(New Char() {ChrW(160)})

            Label1.Text = split_str(0)
            Label2.Text = split_str(1)
            Label3.Text = split_str(2)
            Label4.Text = split_str(3)
            Label5.Text = split_str(4)
            Button2.Text = split_str(5)
            Button1.Text = split_str(6)
            Mp3Txt1 = split_str(7)
            Button3.Text = split_str(8)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only JPEG files are offered.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Image File|*.jpg"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                ' Pic_Path is set before the image loads, so it keeps the chosen path even when
                ' the preview fails and the exception is swallowed.
                Pic_Path = OpenFileDialog1.FileName
                Using FullImage As Image = Image.FromFile(Pic_Path)
                    ' The thumbnail is a separate bitmap, so it stays valid after Using disposes
                    ' the full image and releases the file.
                    Picture1.Image = FullImage.GetThumbnailImage(187, 173, Nothing, IntPtr.Zero)
                End Using
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Picture1.Image = Nothing
        ' Marks the cover for removal. Nothing changes in the file until Button1 saves.
        Pic_Path = "DEL"
    End Sub

    ''' <summary>
    ''' Returns "" on success and the exception message on failure. Button1 shows a non-empty result
    ''' and keeps the form open.
    ''' </summary>
    Private Function SaveTag(tagFile As TagLib.File) As String
        Try
            tagFile.Save()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
