' Loads a chosen track onto one of two decks: Play2Tool_Click takes it from ListView1 into deck B,
' and PlayDeckA_Click and PlayDeckB_Click take it from ListView2 into deck A or deck B. Each
' handler follows the same path. It checks the selection and the deck's sound output, filters by
' extension, shows cover art, sets the BPM from the list or from a BPMDetectorAsync run, and then
' draws the waveform. It then waits, pumping messages, until ButtonEnabled turns True again. The
' shared fields SongA/SongB, ChangeBpmA/B, TempoA/B and ButtonEnabled carry the loaded state to
' the rest of the form.
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Subs_Player_2.Common
Imports Path = System.IO.Path
Imports File = System.IO.File
Imports Vlc.DotNet.Core
Imports Vlc.DotNet.Forms
Imports Vlc.DotNet.Core.Interops
Imports System.Drawing.Text
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports CSCore.SoundOut
Imports CSCore.Codecs
Imports System.Numerics
Imports CSCore.Streams
Imports CSCore.XAudio2
Imports CSCore.DSP
Imports System.Runtime.Remoting.Channels
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Threading.Tasks
Imports TagLib

Partial Public Class MusicPlayer
    Inherits Form

#Region "Deck A Tool Start"

    ''' <summary>
    ''' Loads the selected ListView1 track into deck B (SongB, Label2, LBpm2, PictureBox5). It
    ''' always detects the BPM, because this list supplies no BPM column.
    ''' </summary>
    Private Async Sub Play2Tool_Click(sender As Object, e As EventArgs) Handles Play2Tool.Click
        ' Remembers the deck's current song so the Catch can put it back if loading fails after
        ' SongB has been replaced.
        Dim previousSongB = SongB
        Dim button8Disabled As Boolean = False
        Try

            ' With nothing selected the handler does nothing. Only the first selected item is ever
            ' used.
            If ListView1.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = ListView1.SelectedItems(0)

            ' Rows whose second column reads "Folder" are directory entries, not playable files.
            If item.SubItems(1).Text = "Folder" Then Exit Sub
            ' A deck whose sound output already exists is treated as busy, so no new track is
            ' loaded onto it.
            If Not _soundOutB Is Nothing Then
                Exit Sub
            End If
            Dim StorB As String = item.Tag.ToString

            ' InStrRev gives the 1-based position of the last dot, and Mid keeps the dot. For
            ' example, "C:\a\song.MP3" gives 10, then ".MP3". A path with no dot gives 0 and an
            ' empty extension, so the test below ends the load.
            Dim indx4 As Integer = InStrRev(StorB, ".")
            Dim extB As String = If(indx4 > 0, Mid(StorB, indx4), "")
            ' The comparison is case-insensitive through ToLower, so ".Mp3" passes. Any path
            ' containing "http" skips the filter and is treated as a stream.
            If extB.ToLower <> ".mp3" And
                    extB.ToLower <> ".flac" And
                    extB.ToLower <> ".m4a" And
                    extB.ToLower <> ".wav" And
                    extB.ToLower <> ".wma" And
                    Not StorB.Contains("http") Then
                Exit Sub
            End If
            ' Streams have no local file for TagLib to open, so cover art is read only for local
            ' paths and the label keeps its old image for streams.
            If Not StorB.Contains("http") Then
                Dim tagA As TagLib.File = TagLib.File.Create(StorB, ReadStyle.Average)
                ' Only the first embedded picture is shown.
                If tagA.Tag.Pictures.Length >= 1 Then
                    Dim pictureDataA As Byte() = tagA.Tag.Pictures(0).Data.Data
                    ShowCoverArt(Label2, pictureDataA)
                Else
                    ' Files without embedded art get the smixer_win2 resource scaled to 110×70 as
                    ' a placeholder.
                    Dim bmp4 As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                    Label2.Image = bmp4
                End If

                tagA.Dispose()
            End If
            ' The title comes from column 0 here, while ListView2 rows take it from column 1.
            Label2.Text = ListView1.SelectedItems(0).SubItems(0).Text
            SongB = StorB
            ' The deck button stays disabled until the waveform is ready. The flag tells the Catch
            ' whether it must re-enable the button and restore SongB.
            Button8.Enabled = False
            button8Disabled = True

            ' Detection runs on a worker thread so the UI stays responsive. Blocking on .Result is
            ' confined to that thread. The Using block disposes the detector once the value is
            ' returned, and a failure surfaces through Await into the Catch.
            Dim bpmB As Double = Await Task.Run(Function()
                                                    Using detector = New BPMDetectorAsync(StorB)
                                                        Return detector.AnalyzeBPMAsync().Result
                                                    End Using
                                                End Function)

            ' The Double is narrowed to Single before formatting. For example, 127.996 becomes
            ' "128.00" with F2.
            Dim rndB As Single = bpmB
            LBpm2.Text = String.Format("{0:F2}", rndB)
            ChangeBpmB = String.Format("{0:F2}", rndB)
            ' A fresh load starts at normal speed, with no tempo change carried over from the
            ' previous track.
            TempoB = 1.0

            ' ButtonEnabled is cleared before drawing so the loop below waits for it to be set
            ' True again.
            ButtonEnabled = False
            Dim PWidth2 As Integer = PictureBox5.Width

            Await DrawWaveformAsync(SongB, PWidth2)
            ' Application.DoEvents keeps the form handling messages while spinning. Without it the
            ' UI thread would freeze and the flag could not be set through UI events.
            While ButtonEnabled = False
                Application.DoEvents()
            End While
            Button8.Enabled = True
            ' This runs only if an output was created during the awaits or the message loop,
            ' because the guard above left the handler when one already existed.
            If Not _soundOutB Is Nothing Then
                _soundOutB.Stop()
            End If

        Catch ex As Exception
            ' If the failure came before the button was disabled, SongB was never changed and
            ' nothing needs restoring.
            If button8Disabled Then
                SongB = previousSongB
                Button8.Enabled = True
            End If
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected ListView2 track into deck A. It also takes the BPM, cue in/out times and
    ''' mix mode from the row's columns when they are filled in.
    ''' </summary>
    Private Async Sub PlayDeckA_Click(sender As Object, e As EventArgs) Handles PlayDeckA.Click
        Dim previousSongA = SongA
        Dim button5Disabled As Boolean = False
        Try
            If ListView2.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = ListView2.SelectedItems(0)

            If Not _soundOutA Is Nothing Then
                Exit Sub
            End If
            Dim StorA As String = item.Tag.ToString

            Dim indx As Integer = InStrRev(StorA, ".")
            Dim extA As String = If(indx > 0, Mid(StorA, indx), "")
            If extA.ToLower <> ".mp3" And
                        extA.ToLower <> ".flac" And
                        extA.ToLower <> ".m4a" And
                        extA.ToLower <> ".wav" And
                        extA.ToLower <> ".wma" And
                        Not StorA.Contains("http") Then
                Exit Sub
            End If
            If Not StorA.Contains("http") Then
                Dim tagA As TagLib.File = TagLib.File.Create(StorA, ReadStyle.Average)
                If tagA.Tag.Pictures.Length >= 1 Then
                    Dim pictureDataA As Byte() = tagA.Tag.Pictures(0).Data.Data
                    ShowCoverArt(Label1, pictureDataA)
                Else
                    Dim bmp4 As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                    Label1.Image = bmp4
                End If
                tagA.Dispose()
            End If
            ' In ListView2, column 1 holds the title, column 2 the BPM, columns 4 and 5 the cue
            ' times, and column 9 the mix mode.
            Label1.Text = ListView2.SelectedItems(0).SubItems(1).Text

            Dim bpmA As String = ListView2.SelectedItems(0).SubItems(2).Text

            If ListView2.SelectedItems(0).SubItems(4).Text <> "" Then
                ' Cue times use the "mm:ss.ff" format. For example, "01:30.50" becomes 90.5
                ' seconds. Bad text, or a value outside the control's range, throws before SongA
                ' is set, and the Catch shows the error.
                NumericUpDown1.Value = TimeSpan.ParseExact(ListView2.SelectedItems(0).SubItems(4).Text, "mm\:ss\.ff", System.Globalization.CultureInfo.InvariantCulture).TotalSeconds
            Else
                ' An empty cue column resets the control to 0 rather than keeping the previous
                ' track's cue.
                NumericUpDown1.Value = 0
            End If
            ' The out cue uses the same "mm:ss.ff" parsing as the in cue, so bad text here also
            ' stops the load before SongA changes.
            If ListView2.SelectedItems(0).SubItems(5).Text <> "" Then
                NumericUpDown2.Value = TimeSpan.ParseExact(ListView2.SelectedItems(0).SubItems(5).Text, "mm\:ss\.ff", System.Globalization.CultureInfo.InvariantCulture).TotalSeconds
            Else
                NumericUpDown2.Value = 0
            End If
            ' SongA and SongAcheck are set only after both cues have parsed, so a parse failure
            ' leaves the deck's song untouched.
            SongA = StorA
            SongAcheck = StorA
            ' An empty mix-mode column keeps MixModeA from the previous track.
            If item.SubItems(9).Text <> "" Then
                MixModeA = item.SubItems(9).Text
            End If
            Button5.Enabled = False
            button5Disabled = True
            If bpmA <> "" Then
                LBpm1.Text = bpmA
                ' bpmA is a String, and F2 does not apply to strings, so the column text is stored
                ' exactly as written.
                ChangeBpmA = String.Format("{0:F2}", bpmA)
                TempoA = 1.0
            Else
                ' The detector runs only when the row has no stored BPM. For example, a row
                ' reading "124.00" skips analysis entirely.
                Dim bpmA2 As Double = Await Task.Run(Function()
                                                         Using detector = New BPMDetectorAsync(StorA)
                                                             Return detector.AnalyzeBPMAsync().Result
                                                         End Using
                                                     End Function)

                Dim rndA As Single = bpmA2
                LBpm1.Text = String.Format("{0:F2}", rndA)
                ChangeBpmA = String.Format("{0:F2}", rndA)
                TempoA = 1.0

            End If
            ButtonEnabled = False
            Dim PWidth1 As Integer = PictureBox4.Width

            Await DrawWaveformAsync(SongA, PWidth1)

            While ButtonEnabled = False
                Application.DoEvents()
            End While

            Button5.Enabled = True
            ' An empty mode shows "Normal". Any value not listed leaves the AutoMixMode label
            ' unchanged.
            Select Case MixModeA
                Case "Normal"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Normal", vbCrLf)
                Case "SpeedUp"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}SpeedUp", vbCrLf)
                Case "Hard"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Hard", vbCrLf)
                Case "Immediate"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Immediate", vbCrLf)
                Case "Extend"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Extend", vbCrLf)
                Case ""
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Normal", vbCrLf)
            End Select
            ' Reached only if a deck A output appeared while awaiting, since an existing one ended
            ' the handler earlier.
            If Not _soundOutA Is Nothing Then
                _soundOutA.Stop()
            End If

        Catch ex As Exception
            ' Restores the previous SongA only once SongA has been overwritten, which happens just
            ' before Button5 is disabled.
            If button5Disabled Then
                SongA = previousSongA
                Button5.Enabled = True
            End If
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Deck B Tool Start"

    ''' <summary>
    ''' Same flow as PlayDeckA_Click, but it fills deck B's fields: Label2, LBpm2, NumericUpDown3/4,
    ''' SongB, SongBcheck, MixModeB and PictureBox5.
    ''' </summary>
    Private Async Sub PlayDeckB_Click(sender As Object, e As EventArgs) Handles PlayDeckB.Click
        Dim previousSongB = SongB
        Dim button8Disabled As Boolean = False
        Try
            If ListView2.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = ListView2.SelectedItems(0)

            If Not _soundOutB Is Nothing Then
                Exit Sub
            End If
            Dim StorB As String = item.Tag.ToString

            Dim indx As Integer = InStrRev(StorB, ".")
            Dim extA As String = If(indx > 0, Mid(StorB, indx), "")
            If extA.ToLower <> ".mp3" And
                        extA.ToLower <> ".flac" And
                        extA.ToLower <> ".m4a" And
                        extA.ToLower <> ".wav" And
                        extA.ToLower <> ".wma" And
                        Not StorB.Contains("http") Then
                Exit Sub
            End If
            If Not StorB.Contains("http") Then
                Dim tagA As TagLib.File = TagLib.File.Create(StorB, ReadStyle.Average)
                If tagA.Tag.Pictures.Length >= 1 Then
                    Dim pictureDataA As Byte() = tagA.Tag.Pictures(0).Data.Data
                    ShowCoverArt(Label2, pictureDataA)
                Else
                    Dim bmp4 As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                    Label2.Image = bmp4
                End If

                tagA.Dispose()
            End If
            Label2.Text = ListView2.SelectedItems(0).SubItems(1).Text

            ' Column 2's text, when present, becomes ChangeBpmB unchanged, because F2 has no
            ' effect on a String.
            Dim bpmB As String = ListView2.SelectedItems(0).SubItems(2).Text

            If ListView2.SelectedItems(0).SubItems(4).Text <> "" Then
                ' The in cue for deck B is parsed as "mm:ss.ff". For example, "00:45.25" gives
                ' 45.25 seconds.
                NumericUpDown3.Value = TimeSpan.ParseExact(ListView2.SelectedItems(0).SubItems(4).Text, "mm\:ss\.ff", System.Globalization.CultureInfo.InvariantCulture).TotalSeconds
            Else
                NumericUpDown3.Value = 0
            End If
            If ListView2.SelectedItems(0).SubItems(5).Text <> "" Then
                NumericUpDown4.Value = TimeSpan.ParseExact(ListView2.SelectedItems(0).SubItems(5).Text, "mm\:ss\.ff", System.Globalization.CultureInfo.InvariantCulture).TotalSeconds
            Else
                NumericUpDown4.Value = 0
            End If
            SongB = StorB
            SongBcheck = StorB
            ' MixModeB is replaced only by a non-empty column 9, so it otherwise keeps its prior
            ' value.
            If item.SubItems(9).Text <> "" Then
                MixModeB = item.SubItems(9).Text
            End If
            Button8.Enabled = False
            button8Disabled = True
            If bpmB <> "" Then
                LBpm2.Text = bpmB
                ChangeBpmB = String.Format("{0:F2}", bpmB)
                TempoB = 1.0
            Else
                Dim bpmB2 As Double = Await Task.Run(Function()
                                                         Using detector = New BPMDetectorAsync(StorB)
                                                             Return detector.AnalyzeBPMAsync().Result
                                                         End Using
                                                     End Function)

                Dim rndA As Single = bpmB2
                LBpm2.Text = String.Format("{0:F2}", rndA)
                ChangeBpmB = String.Format("{0:F2}", rndA)
                TempoB = 1.0

            End If
            ' Cleared before drawing so the DoEvents loop waits for the waveform step to finish.
            ButtonEnabled = False

            Dim PWidth2 As Integer = PictureBox5.Width

            Await DrawWaveformAsync(SongB, PWidth2)

            While ButtonEnabled = False
                Application.DoEvents()
            End While

            Button8.Enabled = True

            ' The shared AutoMixMode label shows deck B's mode after this load, replacing whatever
            ' deck A last displayed.
            Select Case MixModeB
                Case "Normal"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Normal", vbCrLf)
                Case "SpeedUp"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}SpeedUp", vbCrLf)
                Case "Hard"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Hard", vbCrLf)
                Case "Immediate"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Immediate", vbCrLf)
                Case "Extend"
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Extend", vbCrLf)
                Case ""
                    AutoMixMode.Text = String.Format("AutoMix Mode:{0}Normal", vbCrLf)
            End Select
            ' Any output created during the awaits or the message loop is stopped, so the deck
            ' finishes loading in a stopped state.
            If Not _soundOutB Is Nothing Then
                _soundOutB.Stop()
            End If


        Catch ex As Exception
            ' The button flag is set right after SongB changes. A failure before that point leaves
            ' SongB as it was.
            If button8Disabled Then
                SongB = previousSongB
                Button8.Enabled = True
            End If
            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

End Class
