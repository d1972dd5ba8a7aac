' Loads audio tracks into the mixer's two decks: it reads the playlist row, shows embedded cover
' art, sets cue points, tempo and mix mode, and draws the waveform. LoadTrackFromItem fills
' whichever deck has no sound output yet. Play1Tool_Click loads the row selected in ListView1 into
' deck A only. Both follow the same order: check the extension, read the picture with TagLib,
' store the song path and disable the deck button, get a BPM, await DrawWaveformAsync, then pump
' messages until ButtonEnabled turns True before re-enabling the button. ShowCoverArt turns
' picture bytes into a label image and disposes the image it replaces.
Imports System.Globalization
Imports System.IO
Imports CSCore.Codecs
Imports CSCore.SoundOut
Imports CSLabs.Library
Imports System.Runtime.CompilerServices
Imports System.Threading.Tasks
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StartPanel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CSCore.DSP
Imports Vlc.DotNet.Core.Interops
Imports TagLib

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads into deck A when _soundOutA is Nothing, otherwise into deck B when _soundOutB is
    ''' Nothing; when both are busy nothing happens. Column 1 is the title, 2 the tempo, 4 and 5 the
    ''' cue times, 9 the mix mode. Any exception ends the load silently and re-enables the deck's
    ''' button.
    ''' </summary>
    Private Async Sub LoadTrackFromItem(item As ListViewItem)
        ' Remembers which deck button was disabled, so the Catch re-enables only that one. It
        ' stays Nothing if the failure happens before either button is touched.
        Dim disabledButton As Control = Nothing
        Try
            If item IsNot Nothing Then
                ' A Nothing Tag becomes Nothing through ?., so rows without a path end the load
                ' here as well as rows with an empty one.
                If String.IsNullOrEmpty(item.Tag?.ToString()) Then Exit Sub
                If _soundOutA Is Nothing Then
                    Dim songPath As String = item.Tag.ToString
                    ' For "C:\music\track.MP3", InStrRev finds the last dot and Mid returns
                    ' ".MP3". A path with no dot makes InStrRev return 0, which Mid rejects, so
                    ' the exception ends the load through the Catch.
                    Dim fileExtension As String = Mid(songPath, InStrRev(songPath, "."))
                    ' The match ignores case through ToLower. Any path containing "http" passes
                    ' whatever its extension.
                    If fileExtension.ToLower = ".mp3" Or fileExtension.ToLower = ".flac" Or fileExtension.ToLower = ".m4a" Or fileExtension.ToLower = ".wav" Or fileExtension.ToLower = ".wma" Or songPath.Contains("http") Then
                        ' Paths containing "http" skip TagLib, which opens local files, so the
                        ' label keeps its previous image.
                        If Not songPath.Contains("http") Then
                            Dim tfile2 As TagLib.File = TagLib.File.Create(songPath)
                            ' Only the first embedded picture is used; files without one get the
                            ' 110x70 resource bitmap.
                            If tfile2.Tag.Pictures.Length >= 1 Then
                                Dim bin2 As Byte() = tfile2.Tag.Pictures(0).Data.Data
                                ShowCoverArt(Label1, bin2)
                            Else
                                Dim bm As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                                Label1.Image = bm
                            End If

                            ' Closes the file TagLib opened once the picture bytes have been
                            ' copied into the label image.
                            tfile2.Dispose()
                        End If

                        Label1.Text = item.SubItems(1).Text
                        SongA = songPath
                        SongAcheck = songPath
                        ' A blank mix column leaves MixModeA at whatever the previous track set.
                        If Not item.SubItems(9).Text = "" Then MixModeA = item.SubItems(9).Text
                        Button5.Enabled = False
                        disabledButton = Button5


                        Dim tempo As String = item.SubItems(2).Text
                        If Not item.SubItems(4).Text = "" Then
                            ' The format needs two-digit minutes, seconds and hundredths. For
                            ' example, "01:30.50" gives 90.5 seconds. Other text throws
                            ' FormatException, and a value outside the control's Minimum and
                            ' Maximum throws ArgumentOutOfRangeException; both end in the Catch.
                            NumericUpDown1.Value = TimeSpan.ParseExact(item.SubItems(4).Text, "mm\:ss\.ff", CultureInfo.InvariantCulture).TotalSeconds
                        Else
                            NumericUpDown1.Value = 0
                        End If
                        If Not item.SubItems(5).Text = "" Then
                            NumericUpDown2.Value = TimeSpan.ParseExact(item.SubItems(5).Text, "mm\:ss\.ff", CultureInfo.InvariantCulture).TotalSeconds
                        Else
                            NumericUpDown2.Value = 0
                        End If
                        ' A tempo column with text skips BPM analysis entirely, and the column
                        ' text is shown as it is.
                        If tempo <> "" Then
                            LBpm1.Text = tempo
                            ChangeBpmA = String.Format("{0:F2}", tempo)
                            TempoA = 1
                        Else
                            ' Task.Run keeps the analysis off the UI thread, so waiting on .Result
                            ' blocks only a pool thread. The Using disposes the detector once the
                            ' value is back.
                            Dim bpmDouble As Double = Await Task.Run(Function()
                                                                         Using bpmDetector As New BPMDetectorAsync(songPath)
                                                                             Return bpmDetector.AnalyzeBPMAsync().Result
                                                                         End Using
                                                                     End Function)
                            Dim bpm As Single = CSng(bpmDouble)
                            ' A detected 127.9876 becomes "127.99" both on the label and in
                            ' ChangeBpmA.
                            LBpm1.Text = String.Format("{0:F2}", bpm)
                            ChangeBpmA = String.Format("{0:F2}", bpm)
                            TempoA = 1
                        End If
                        ' The flag is cleared before drawing so the wait below holds until it is
                        ' set True again. Nothing in this method sets it.
                        ButtonEnabled = False
                        ' The waveform is drawn to the deck's picture box width as it is at load
                        ' time.
                        Dim mainWidth As Integer = PictureBox4.Width
                        Await DrawWaveformAsync(SongA, mainWidth)
                        ' DoEvents keeps the form responsive while waiting, which also lets other
                        ' handlers run in the middle of this load.
                        While ButtonEnabled = False
                            Windows.Forms.Application.DoEvents()
                        End While
                        Button5.Enabled = True
                        ' A mix mode outside these five names leaves the AutoMix label unchanged.
                        Select Case MixModeA
                            Case "Normal"
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal"
                            Case "SpeedUp"
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp"
                            Case "Hard"
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
                            Case "Immediate"
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate"
                            Case "Extend"
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend"
                            Case ""
                                AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal"
                        End Select
                        ' This branch was entered with _soundOutA Nothing, so the check is true
                        ' only if it was assigned while the awaits and the DoEvents loop let other
                        ' code run.
                        If Not _soundOutA Is Nothing Then _soundOutA.Stop()
                    End If
                    ' Runs even when the extension check failed, so an unsupported row is still
                    ' scrolled into view.
                    item.EnsureVisible()
                Else

                    ' Deck B mirrors deck A using Label2, Button8, NumericUpDown3 and 4, LBpm2,
                    ' PictureBox5 and MixModeB. If both decks have outputs, nothing is loaded.
                    If _soundOutB Is Nothing Then
                        Dim songPath As String = item.Tag.ToString
                        Dim fileExtension As String = Mid(songPath, InStrRev(songPath, "."))
                        If fileExtension.ToLower = ".mp3" Or fileExtension.ToLower = ".flac" Or fileExtension.ToLower = ".m4a" Or fileExtension.ToLower = ".wav" Or fileExtension.ToLower = ".wma" Or songPath.Contains("http") Then
                            If Not songPath.Contains("http") Then
                                Dim tfile2 As TagLib.File = TagLib.File.Create(songPath)
                                If tfile2.Tag.Pictures.Length >= 1 Then
                                    Dim bin2 As Byte() = tfile2.Tag.Pictures(0).Data.Data
                                    ShowCoverArt(Label2, bin2)
                                Else
                                    Dim bm As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                                    Label2.Image = bm
                                End If

                                tfile2.Dispose()
                            End If

                            Label2.Text = item.SubItems(1).Text
                            SongB = songPath
                            SongBcheck = songPath
                            ' As on deck A, a blank mix column keeps the earlier MixModeB.
                            If Not item.SubItems(9).Text = "" Then MixModeB = item.SubItems(9).Text
                            Button8.Enabled = False
                            disabledButton = Button8

                            Dim tempo As String = item.SubItems(2).Text
                            If Not item.SubItems(4).Text = "" Then
                                NumericUpDown3.Value = TimeSpan.ParseExact(item.SubItems(4).Text, "mm\:ss\.ff", CultureInfo.InvariantCulture).TotalSeconds
                            Else
                                NumericUpDown3.Value = 0
                            End If
                            If Not item.SubItems(5).Text = "" Then
                                NumericUpDown4.Value = TimeSpan.ParseExact(item.SubItems(5).Text, "mm\:ss\.ff", CultureInfo.InvariantCulture).TotalSeconds
                            Else
                                NumericUpDown4.Value = 0
                            End If
                            If tempo <> "" Then
                                LBpm2.Text = tempo
                                ChangeBpmB = String.Format("{0:F2}", tempo)
                                TempoB = 1
                            Else
                                Dim bpmDouble As Double = Await Task.Run(Function()
                                                                             Using bpmDetector As New BPMDetectorAsync(songPath)
                                                                                 Return bpmDetector.AnalyzeBPMAsync().Result
                                                                             End Using
                                                                         End Function)
                                Dim bpm As Single = CSng(bpmDouble)
                                LBpm2.Text = String.Format("{0:F2}", bpm)
                                ChangeBpmB = String.Format("{0:F2}", bpm)
                                TempoB = 1
                            End If
                            ' Deck B uses the same ButtonEnabled flag as deck A, so a load on
                            ' either deck waits on the one shared value.
                            ButtonEnabled = False
                            Dim mainWidth As Integer = PictureBox5.Width
                            Await DrawWaveformAsync(SongB, mainWidth)
                            While ButtonEnabled = False
                                Windows.Forms.Application.DoEvents()
                            End While
                            Button8.Enabled = True
                            Select Case MixModeB
                                Case "Normal"
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal"
                                Case "SpeedUp"
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "SpeedUp"
                                Case "Hard"
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Hard"
                                Case "Immediate"
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Immediate"
                                Case "Extend"
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Extend"
                                Case ""
                                    AutoMixMode.Text = "AutoMix Mode:" & vbCrLf & "Normal"
                            End Select
                            If Not _soundOutB Is Nothing Then _soundOutB.Stop()

                        End If
                        item.EnsureVisible()
                    End If
                End If

            End If
        Catch
            ' Only the button is restored. Song fields, labels, cue values and tempo already set
            ' before the failure keep their new values.
            If disabledButton IsNot Nothing Then disabledButton.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' Loads the selected ListView1 row into deck A. Unlike LoadTrackFromItem, it takes the title
    ''' from column 0, always runs BPM detection, ignores the cue and mix columns, and does not set
    ''' SongAcheck. Errors are shown in a message box.
    ''' </summary>
    Private Async Sub Play1Tool_Click(sender As Object, e As EventArgs) Handles Play1Tool.Click
        ' Kept so a failed load can put deck A's song back.
        Dim previousSongA = SongA
        ' Set only after SongA is overwritten and Button5 disabled, so the Catch rolls back only a
        ' load that got that far.
        Dim button5Disabled As Boolean = False
        Try
            If ListView1.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            ' Rows whose second column reads "Folder" are not loadable tracks.
            If item.SubItems(1).Text = "Folder" Then Exit Sub
            ' When deck A already has an output, the click does nothing.
            If _soundOutA Is Nothing Then
                Dim songPath As String = item.Tag.ToString
                ' A path with no dot yields an empty extension instead of an exception, and it
                ' then passes only if it contains "http".
                Dim fileExtension As String = If(InStrRev(songPath, ".") > 0, Mid(songPath, InStrRev(songPath, ".")), "")
                If fileExtension.ToLower = ".mp3" Or fileExtension.ToLower = ".flac" Or fileExtension.ToLower = ".m4a" Or fileExtension.ToLower = ".wav" Or fileExtension.ToLower = ".wma" Or songPath.Contains("http") Then
                    If Not songPath.Contains("http") Then
                        Dim tfile2 As TagLib.File = TagLib.File.Create(songPath)
                        If tfile2.Tag.Pictures.Length >= 1 Then
                            Dim bin2 As Byte() = tfile2.Tag.Pictures(0).Data.Data
                            ShowCoverArt(Label1, bin2)
                        Else
                            Dim bm As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                            Label1.Image = bm
                        End If

                        tfile2.Dispose()
                    End If

                    Label1.Text = ListView1.SelectedItems(0).SubItems(0).Text
                    SongA = songPath
                    Button5.Enabled = False
                    button5Disabled = True

                    Dim bpmDouble As Double = Await Task.Run(Function()
                                                                 Using bpmDetector As New BPMDetectorAsync(songPath)
                                                                     Return bpmDetector.AnalyzeBPMAsync().Result
                                                                 End Using
                                                             End Function)
                    Dim bpm As Single = CSng(bpmDouble)
                    LBpm1.Text = String.Format("{0:F2}", bpm)
                    ChangeBpmA = String.Format("{0:F2}", bpm)
                    TempoA = 1
                    ' Same wait as in LoadTrackFromItem: Button5 stays disabled until
                    ' ButtonEnabled is set True.
                    ButtonEnabled = False
                    Dim mainWidth As Integer = PictureBox4.Width
                    Await DrawWaveformAsync(SongA, mainWidth)
                    While ButtonEnabled = False
                        Windows.Forms.Application.DoEvents()
                    End While
                    Button5.Enabled = True
                    If Not _soundOutA Is Nothing Then _soundOutA.Stop()
                End If

            End If

        Catch ex As Exception
            ' On failure after the load began, SongA returns to the track it held before the
            ' click. Label text and cover art keep the new track's values.
            If button5Disabled Then
                SongA = previousSongA
                Button5.Enabled = True
            End If
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shows embedded cover art on a deck label as a 120x120 thumbnail, whatever its aspect ratio.
    ''' The decoded full-size image and the label's previous image are disposed.
    ''' </summary>
    Private Sub ShowCoverArt(deckLabel As System.Windows.Forms.Label, pictureData As Byte())
        ' The old image is captured before replacement and disposed only after the label holds the
        ' new one, so the label never shows a disposed image.
        Dim oldImage As System.Drawing.Image = deckLabel.Image
        ' Image.FromStream needs its stream open while the image is used. GetThumbnailImage
        ' returns a separate bitmap, so the stream and the full image can both be disposed when
        ' the Using ends.
        Using ms As New MemoryStream(pictureData), fullImage As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
            deckLabel.Image = fullImage.GetThumbnailImage(120, 120, Nothing, IntPtr.Zero)
        End Using
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Class
