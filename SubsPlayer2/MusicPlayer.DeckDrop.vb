' Loads dropped audio files onto two decks: deck A through Label1 and deck B through Label2. A
' drop carries either one string (a library row "path^title^bpm" or a browser path) or a shell
' file list. For each accepted file the handler shows the embedded cover art read with TagLib,
' sets the deck's song path, title label and BPM, then awaits DrawWaveformAsync. It then pumps
' messages until ButtonEnabled is True again. The deck's play button (Button5 or Button8) stays
' disabled throughout, and both Catch blocks read that state to decide whether to roll the song
' path back.
Imports System.IO
Imports Vlc.DotNet.Core.Medias
Imports Vlc.DotNet.Core
Imports Un4seen.Bass
Imports CSCore.CoreAudioAPI
Imports VB = Microsoft.VisualBasic

Imports CSCore.SoundOut
Imports CSCore.Streams
Imports CSCore.Streams.Effects
Imports CSCore
Imports System.Threading.Timer
Imports VideoLibrary
Imports EricZhao
Imports SMixer
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CSCore.DSP
Imports System.Management
Imports System.Threading.Tasks

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deck A accepts a drop only while _soundOutA is Nothing. Any exception ends the handler with
    ''' its message shown.
    ''' </summary>
    Private Async Sub Label1_DragDrop(sender As Object, e As DragEventArgs) Handles Label1.DragDrop
        ' The old path is kept before anything changes, so a failed load can put SongA back to the
        ' song that was loaded before.
        Dim previousSongA = SongA

        Try
            If _soundOutA Is Nothing Then
                Dim DropString As String
                ' The file browser (ListView1_ItemDrag) drags its paths as a String(): its first path is taken.
                Dim dropData = e.Data.GetData(GetType(String))
                ' A plain String passes through unchanged. When the drop has no string format at
                ' all, dropData is Nothing, and the Else branch reads the "FileDrop" list instead.
                DropString = If(TypeOf dropData Is String(), CType(dropData, String())(0), dropData)
                If DropString IsNot Nothing Then
                    Dim s As String
                    Dim g As String
                    s = ""
                    g = ""
                    ' A library drop arrives as "path^title^bpm", for example
                    ' "C:\m\song.mp3^Song^128.00". That gives SongA "C:\m\song.mp3", label "Song"
                    ' and BPM "128.00". A string with one "^" throws at index 2, and the outer
                    ' Catch then shows the error.
                    If DropString.Contains("^") Then
                        s = DropString.Split("^")(1)
                        g = DropString.Split("^")(2)
                        DropString = DropString.Split("^")(0)
                    End If

                    ' InStrRev gives the 1-based position of the last dot, for example 11 in
                    ' "C:\m\a.mp3"... Mid then takes ".mp3". With no dot the position is 0, the
                    ' extension is empty, and the drop is ignored.
                    Dim dot As Integer = InStrRev(DropString & "", ".")
                    ' The extension runs from the last dot, even one inside a folder name. For
                    ' example, "C:\a.b\song" gives ".b\song", which matches no format below.
                    Dim fileExtension As String = If(dot > 0, Mid(DropString & "", dot), "")

                    ' ToLower makes the check case-insensitive, so ".MP3" and ".Flac" are
                    ' accepted. Or evaluates all five comparisons.
                    If fileExtension.ToLower = ".mp3" Or fileExtension.ToLower = ".flac" Or fileExtension.ToLower = ".m4a" Or fileExtension.ToLower = ".wav" Or fileExtension.ToLower = ".wma" Then

                        ' The first embedded picture becomes the deck image. Without one, the
                        ' resource bitmap is resized to 110x70 instead.
                        Dim f As TagLib.File = TagLib.File.Create(DropString, TagLib.ReadStyle.Average)
                        If f.Tag.Pictures.Length >= 1 Then
                            Dim bin As Byte() = f.Tag.Pictures(0).Data.Data
                            ShowCoverArt(Label1, bin)
                        Else
                            Dim Coverartfix As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                            Label1.Image = Coverartfix
                        End If
                        ' Dispose releases TagLib's hold on the file before BPM analysis and
                        ' waveform drawing open it again.
                        f.Dispose()

                        ' For a browser path there is no "^", so s stays "" and the title label is
                        ' blanked.
                        Label1.Text = s
                        SongA = DropString
                        ' From here on, the disabled button shows that SongA has already been
                        ' replaced. The Catch blocks rely on this to restore previousSongA.
                        Button5.Enabled = False

                        ' The library BPM text is stored as given, with no parsing. "128.00" goes
                        ' into both LBpm1 and ChangeBpmA, and the tempo factor resets to 1.
                        If Not g = "" Then
                            LBpm1.Text = g
                            ChangeBpmA = g
                            TempoA = 1
                        Else

                            Dim ChangeBpm As Single
                            ' Detection runs on a thread-pool thread, so .Result blocks that
                            ' worker and not the UI. Using disposes the analyzer once the value is
                            ' returned. A detector failure reaches Await wrapped in an
                            ' AggregateException, and the outer Catch shows that message.
                            ChangeBpm = Await Task.Run(
                                Function()
                                    Using analyzer As New BPMDetectorAsync(DropString)
                                        Return analyzer.AnalyzeBPMAsync().Result
                                    End Using
                                End Function)

                            ' The labels are set after Await resumes on the UI thread. F2 rounds
                            ' to two decimals, so 127.456 shows as "127.46", using the current
                            ' culture's separator.
                            LBpm1.Text = String.Format("{0:F2}", ChangeBpm)
                            ChangeBpmA = String.Format("{0:F2}", ChangeBpm)
                            TempoA = 1
                        End If
                        ' The flag is cleared before drawing, so the loop below waits until it
                        ' becomes True again.
                        ButtonEnabled = False

                        Dim width As Integer = Me.PictureBox4.Width
                        ' PictureBox4's width is passed so the waveform is drawn for deck A's
                        ' display width.
                        Await DrawWaveformAsync(SongA, width)
                        ' DoEvents keeps the form responsive while polling. Other events,
                        ' including new drops and clicks, are processed during this wait.
                        While ButtonEnabled = False
                            Application.DoEvents()
                        End While
                        Me.Button5.Enabled = True

                        ' _soundOutA was Nothing on entry, so this Stop acts only if an output was
                        ' created during the awaits above.
                        If _soundOutA IsNot Nothing Then
                            Me._soundOutA.Stop()
                        End If

                    End If

                Else
                    ' Every dropped path is loaded onto deck A in turn, each replacing the
                    ' previous one. The loop stops at the first unsupported extension or failure.
                    ' If no "FileDrop" data is present, the array is Nothing and the outer Catch
                    ' shows the error.
                    Dim file() As String = e.Data.GetData("FileDrop", True)
                    ' The file list uses Path.GetExtension rather than InStrRev. The same five
                    ' formats are accepted.
                    For Each item As String In file
                        Try
                            If System.IO.Path.GetExtension(item).ToLower = ".mp3" Or System.IO.Path.GetExtension(item).ToLower = ".flac" Or System.IO.Path.GetExtension(item).ToLower = ".m4a" Or System.IO.Path.GetExtension(item).ToLower = ".wav" Or System.IO.Path.GetExtension(item).ToLower = ".wma" Then

                                Dim f As TagLib.File = TagLib.File.Create(item, TagLib.ReadStyle.Average)
                                If f.Tag.Pictures.Length >= 1 Then
                                    Dim bin As Byte() = f.Tag.Pictures(0).Data.Data
                                    ShowCoverArt(Label1, bin)
                                Else
                                    Dim Coverartfix As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                                    Label1.Image = Coverartfix
                                End If
                                f.Dispose()

                                Dim slash As Integer = InStrRev(item & "", "\")
                                Dim name As String
                                ' Mid keeps the text between the last backslash and the extension.
                                ' For "C:\m\a.mp3", the length is 10, slash is 5 and the extension
                                ' length is 4, so Mid(item, 6, 1) gives "a".
                                name = Mid(item & "", slash + 1, item.Length - slash - System.IO.Path.GetExtension(item).Length)
                                Label1.Text = name
                                SongA = item
                                Button5.Enabled = False

                                Dim ChangeBpm As Single
                                ' Unlike the string branch, a file from the list has no stored
                                ' BPM, so every file is analysed.
                                ChangeBpm = Await Task.Run(
                                    Function()
                                        Using analyzer As New BPMDetectorAsync(item)
                                            Return analyzer.AnalyzeBPMAsync().Result
                                        End Using
                                    End Function)

                                LBpm1.Text = String.Format("{0:F2}", ChangeBpm)
                                ChangeBpmA = String.Format("{0:F2}", ChangeBpm)
                                TempoA = 1
                                ButtonEnabled = False

                                Dim width As Integer = Me.PictureBox4.Width
                                Await DrawWaveformAsync(SongA, width)
                                While ButtonEnabled = False
                                    Application.DoEvents()
                                End While
                                Me.Button5.Enabled = True
                                ' The rollback point moves to each file that loaded fully. A later
                                ' failure in the same loop restores the last good file, not the
                                ' song from before the drop.
                                previousSongA = SongA

                                If _soundOutA IsNot Nothing Then
                                    Me._soundOutA.Stop()
                                End If
                            Else
                                Exit For
                            End If

                            ' After every loaded file, deck A's output, its second output and its
                            ' equalizer are disposed and set to Nothing. The next file in the loop
                            ' then starts with no output objects for the deck. An unsupported
                            ' extension exits the loop before reaching this teardown.
                            If _soundOutA IsNot Nothing Then
                                Me._soundOutA.Stop()
                                _soundOutA.Dispose()
                                _soundOutA = Nothing
                            End If


                            If _soundOutAH IsNot Nothing Then
                                Me._soundOutAH.Stop()
                                _soundOutAH.Dispose()
                                _soundOutAH = Nothing
                            End If

                            If _equalizerA IsNot Nothing Then
                                _equalizerA.Dispose()
                                _equalizerA = Nothing
                            End If
                        Catch ex As Exception
                            ' A failure inside the loop restores SongA only if the button is still
                            ' disabled, meaning SongA had already been changed. It then re-enables
                            ' the button, shows the message and stops processing the remaining
                            ' files.
                            If Not Me.Button5.Enabled Then SongA = previousSongA
                            Me.Button5.Enabled = True
                            MessageBox.Show(ex.Message)
                            Exit For
                        End Try

                    Next

                End If

            End If
        Catch ex As Exception
            ' Errors outside the loop get the same treatment: the rollback depends on the button
            ' state, and the button is always re-enabled.
            If Not Me.Button5.Enabled Then SongA = previousSongA
            Me.Button5.Enabled = True
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deck B follows deck A step for step, using Label2, Button8, LBpm2, ChangeBpmB, TempoB and
    ''' PictureBox5. In the file-list teardown, StopRenderB runs and the second output and equalizer
    ''' are disposed only when _soundOutB exists.
    ''' </summary>
    Private Async Sub Label2_DragDrop(sender As Object, e As DragEventArgs) Handles Label2.DragDrop
        ' As on deck A, this is the restore point for SongB if a load fails after the path has
        ' been replaced.
        Dim previousSongB = SongB

        Try
            If _soundOutB Is Nothing Then
                Dim DropString As String
                ' The file browser (ListView1_ItemDrag) drags its paths as a String(): its first path is taken.
                Dim dropData = e.Data.GetData(GetType(String))
                ' A single string, from the library or the browser, takes the branch below. Only a
                ' drop without string data reads the shell file list.
                DropString = If(TypeOf dropData Is String(), CType(dropData, String())(0), dropData)
                If DropString IsNot Nothing Then
                    Dim s As String
                    Dim g As String
                    s = ""
                    g = ""
                    ' The format is the same as deck A's "path^title^bpm". Too few fields throw,
                    ' and the outer Catch shows the error.
                    If DropString.Contains("^") Then
                        ' The title and BPM are taken before DropString is cut down to its path.
                        ' With fewer than three fields, the index throws.
                        s = DropString.Split("^")(1)
                        g = DropString.Split("^")(2)
                        DropString = DropString.Split("^")(0)
                    End If

                    Dim dot As Integer = InStrRev(DropString & "", ".")

                    ' The extension is everything after the last dot, or "" when there is no dot.
                    ' An empty extension matches no format, and the drop is ignored.
                    Dim fileExtension As String = If(dot > 0, Mid(DropString & "", dot), "")

                    If fileExtension.ToLower = ".mp3" Or fileExtension.ToLower = ".flac" Or fileExtension.ToLower = ".m4a" Or fileExtension.ToLower = ".wav" Or fileExtension.ToLower = ".wma" Then

                        ' Cover art is read the same way as on deck A, and the file is disposed
                        ' before analysis reopens it.
                        Dim f As TagLib.File = TagLib.File.Create(DropString, TagLib.ReadStyle.Average)
                        If f.Tag.Pictures.Length >= 1 Then
                            Dim bin As Byte() = f.Tag.Pictures(0).Data.Data
                            ShowCoverArt(Label2, bin)
                        Else
                            Dim Coverartfix As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                            Label2.Image = Coverartfix
                        End If
                        f.Dispose()

                        Label2.Text = s
                        SongB = DropString
                        ' Button8 stays disabled until the waveform wait ends. The Catch blocks
                        ' use that state to decide whether to restore previousSongB.
                        Button8.Enabled = False

                        If Not g = "" Then
                            LBpm2.Text = g
                            ChangeBpmB = g
                            TempoB = 1
                        Else

                            Dim ChangeBpm As Single
                            ' The BPM is computed on a worker thread only when the string carried
                            ' no BPM field.
                            ChangeBpm = Await Task.Run(
                                Function()
                                    Using analyzer As New BPMDetectorAsync(DropString)
                                        Return analyzer.AnalyzeBPMAsync().Result
                                    End Using
                                End Function)

                            LBpm2.Text = String.Format("{0:F2}", ChangeBpm)
                            ChangeBpmB = String.Format("{0:F2}", ChangeBpm)
                            TempoB = 1
                        End If

                        ButtonEnabled = False
                        ' PictureBox5's width sizes deck B's waveform. ButtonEnabled is the same
                        ' flag deck A waits on.
                        Dim width As Integer = Me.PictureBox5.Width
                        Await DrawWaveformAsync(SongB, width)
                        While ButtonEnabled = False
                            Application.DoEvents()
                        End While
                        Me.Button8.Enabled = True

                        If _soundOutB IsNot Nothing Then
                            Me._soundOutB.Stop()
                        End If

                    End If
                Else
                    ' If the drop has no "FileDrop" data, file is Nothing. For Each then throws,
                    ' and the outer Catch reports it.
                    Dim file() As String = e.Data.GetData("FileDrop", True)
                    For Each item As String In file
                        Try

                            If System.IO.Path.GetExtension(item).ToLower = ".mp3" Or System.IO.Path.GetExtension(item).ToLower = ".flac" Or System.IO.Path.GetExtension(item).ToLower = ".m4a" Or System.IO.Path.GetExtension(item).ToLower = ".wav" Or System.IO.Path.GetExtension(item).ToLower = ".wma" Then

                                Dim f As TagLib.File = TagLib.File.Create(item, TagLib.ReadStyle.Average)
                                If f.Tag.Pictures.Length >= 1 Then
                                    Dim bin As Byte() = f.Tag.Pictures(0).Data.Data
                                    ShowCoverArt(Label2, bin)
                                Else
                                    Dim Coverartfix As New Bitmap(My.Resources.smixer_win2, New Size(110, 70))
                                    Label2.Image = Coverartfix
                                End If
                                f.Dispose()

                                Dim slash As Integer = InStrRev(item & "", "\")
                                Dim name As String
                                ' The display name drops the folder and the extension. For
                                ' example, "D:\x\b.flac" becomes "b".
                                name = Mid(item & "", slash + 1, item.Length - slash - System.IO.Path.GetExtension(item).Length)
                                Label2.Text = name
                                SongB = item
                                Button8.Enabled = False

                                Dim ChangeBpm As Single
                                ChangeBpm = Await Task.Run(
                                    Function()
                                        Using analyzer As New BPMDetectorAsync(item)
                                            Return analyzer.AnalyzeBPMAsync().Result
                                        End Using
                                    End Function)

                                LBpm2.Text = String.Format("{0:F2}", ChangeBpm)
                                ChangeBpmB = String.Format("{0:F2}", ChangeBpm)
                                TempoB = 1

                                ButtonEnabled = False
                                Dim width As Integer = Me.PictureBox5.Width
                                Await DrawWaveformAsync(SongB, width)
                                While ButtonEnabled = False
                                    Application.DoEvents()
                                End While
                                Me.Button8.Enabled = True
                                ' Each fully loaded file becomes the new rollback target for any
                                ' later failure in this drop.
                                previousSongB = SongB

                                If _soundOutB IsNot Nothing Then
                                    Me._soundOutB.Stop()
                                End If
                            Else
                                Exit For
                            End If

                            ' Unlike deck A, the second output and equalizer are released only
                            ' inside this check, after StopRenderB. If _soundOutB is Nothing, they
                            ' are left as they are.
                            If _soundOutB IsNot Nothing Then
                                Me._soundOutB.Stop()
                                Me._soundOutB.Dispose()
                                Me._soundOutB = Nothing
                                StopRenderB()

                                If _soundOutBH IsNot Nothing Then
                                    Me._soundOutBH.Stop()
                                    Me._soundOutBH.Dispose()
                                    Me._soundOutBH = Nothing
                                End If

                                If _equalizerB IsNot Nothing Then
                                    _equalizerB.Dispose()
                                    _equalizerB = Nothing
                                End If

                            End If

                        Catch ex As Exception
                            ' The song is restored only if Button8 is still disabled, which means
                            ' SongB changed before the failure. Then the loop ends.
                            If Not Me.Button8.Enabled Then SongB = previousSongB
                            Me.Button8.Enabled = True
                            MessageBox.Show(ex.Message)
                            Exit For
                        End Try

                    Next

                End If

            End If
        Catch ex As Exception
            ' The outer handler makes the same button-based rollback decision and always leaves
            ' Button8 enabled.
            If Not Me.Button8.Enabled Then SongB = previousSongB
            Me.Button8.Enabled = True
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
