' Adds BPM and key analysis to the MusicPlayer form and defines an FFT sample buffer. Each click
' handler walks the selected rows of ListView2 and analyses every row whose Tag is a supported
' audio path or an http address. Each analysis runs on a background task, and the result goes into
' subitem 2 (BPM) or subitem 3 (key). Clicking again during a run clears AddBpm or AddKey, which
' the loop checks before each row, so the run stops at the next row. Key detection reads the BPM
' column, so it can only adjust keys on rows that already have a BPM. MyFftProvider collects
' samples under a lock and hands back a spectrum only after it has gathered a full window.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.CoreAudioAPI
Imports CSCore.DSP
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports CSCore.Streams.Effects
Imports CSCore.Utils
Imports CSlider
Imports Subs_Player_2.SpectrumAnalyzerNew
Imports SMixer
Imports CSCore.CoreAudioAPI.AudioSessionManager2
Imports System.Threading.Tasks
Imports SubsPlayer
Imports System.Management
Imports Vlc.DotNet.Core
Imports Vlc.DotNet.Core.Interops
Imports Vlc.DotNet.Core.Interops.Signatures
Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.CompilerServices


Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs BPM analysis on the selected rows one at a time, or stops a run that is already going.
    ''' </summary>
    Private Async Sub DetectBpmTool_Click(sender As Object, e As EventArgs) Handles DetectBpmTool.Click
        Try
            ' This toggles the flag: a click during a run sets it False, so this call's loop
            ' leaves at its first row and the earlier call's loop leaves at its next row.
            If AddBpm = True Then
                AddBpm = False
            Else
                AddBpm = True
                DetectBpmTool.Text = "Stop Analyze Bpm"

            End If

            Dim linesNum As Integer = 0
            Dim indexer As Integer

            ' The selection count tells the loop when it has reached the last row, where it resets
            ' the flag and the caption.
            Dim lineNummer As Integer = ListView2.SelectedItems.Count
            For Each row As ListViewItem In ListView2.SelectedItems
                linesNum = linesNum + 1
                If AddBpm = True Then
                    indexer = row.Index
                    If ListView2.Items(indexer).Tag.ToString = "" Then Continue For
                    ' For example, "C:\m\song.MP3" gives ".MP3" from the last dot, which
                    ' lowercases to ".mp3". A Tag with no dot gives "".
                    Dim pos2 As Integer = InStrRev(ListView2.Items(indexer).Tag.ToString & "", ".")
                    Dim ext As String = If(pos2 > 0, Mid(ListView2.Items(indexer).Tag.ToString & "", pos2), "")
                    If ext.ToLower = ".mp3" Or ext.ToLower = ".flac" Or ext.ToLower = ".m4a" Or ext.ToLower = ".wav" Or
                            ext.ToLower = ".wma" Or ListView2.Items(indexer).Tag.ToString.Contains("http") Then
                        Dim filepath As String = ListView2.Items(indexer).Tag.ToString
                        Try

                            ' The analysis runs on a pool thread so the UI stays responsive, and
                            ' the Await resumes on the UI thread before the ListView is touched.
                            ' The Double result is narrowed to Single.
                            Dim bpm As Single = Await Task(Of Double).Run(Function()
                                                                              Return AudioAnalyser.AnalyzeBpmSync(filepath)
                                                                          End Function)

                            ' F2 keeps two decimals, so 128.456 is shown as "128.46".
                            ListView2.Items(indexer).SubItems(2).Text = String.Format("{0:F2}", bpm)

                            If linesNum = lineNummer Then
                                AddBpm = False
                                DetectBpmTool.Text = "Analyze Bpm"
                            End If
                        Catch ex As Exception
                            ' A failure on one row clears that row's cell and shows a message, and
                            ' the loop then goes on to the next row.
                            ListView2.Items(indexer).SubItems(2).Text = "" ' Optionally clear previous value
                            MessageBox.Show($"BPM detection failed: {ex.Message}")
                        End Try
                        ListView2.Items(indexer).EnsureVisible()
                        ListView2.Items(indexer).Selected = True
                    End If
                Else
                    DetectBpmTool.Text = "Analyze Bpm"
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"BPM detection failed: {ex.Message}")
        Finally
            ' Whether the run finishes, is stopped or throws, this leaves the tool ready for a
            ' fresh click.
            AddBpm = False
            DetectBpmTool.Text = "Analyze Bpm"
        End Try
    End Sub

    ''' <summary>
    ''' Runs key analysis on the selected rows, with the same toggle, filtering and stop rules as
    ''' the BPM handler.
    ''' </summary>
    Private Async Sub DetectKeyTool_Click(sender As Object, e As EventArgs) Handles DetectKeyTool.Click
        Try
            If AddKey = True Then
                AddKey = False
            Else
                AddKey = True
                DetectKeyTool.Text = "Stop Analyze Key"

            End If

            Dim linesNum As Integer = 0
            Dim indexer As Integer

            Dim lineNummer As Integer = ListView2.SelectedItems.Count
            For Each row As ListViewItem In ListView2.SelectedItems
                linesNum = linesNum + 1
                If AddKey = True Then
                    indexer = row.Index
                    If ListView2.Items(indexer).Tag.ToString = "" Then Continue For
                    Dim pos2 As Integer = InStrRev(ListView2.Items(indexer).Tag.ToString & "", ".")
                    Dim ext As String = If(pos2 > 0, Mid(ListView2.Items(indexer).Tag.ToString & "", pos2), "")
                    If ext.ToLower = ".mp3" Or ext.ToLower = ".flac" Or ext.ToLower = ".m4a" Or ext.ToLower = ".wav" Or
                            ext.ToLower = ".wma" Or ListView2.Items(indexer).Tag.ToString.Contains("http") Then
                        Dim filepath As String = ListView2.Items(indexer).Tag.ToString
                        Try
                            Dim key = Await Task(Of String).Run(Function()
                                                                    Using detector = New KeyDetectorAsync(filepath)
                                                                        ' Blocking on Result here only blocks the pool
                                                                        ' thread, not the UI thread.
                                                                        Return detector.AnalyzeKeysync().Result
                                                                    End Using
                                                                End Function)

                            ' The key is adjusted only when the row already has a BPM. Above 114,
                            ' every "A" becomes "C", so "Am" becomes "Cm". Below 87, every "B"
                            ' becomes "C", so "Bb" becomes "Cb". From 87 to 114 the key is left
                            ' unchanged.
                            If Not ListView2.Items(indexer).SubItems(2).Text = "" Then
                                Dim bpm As Double = CDbl(ListView2.Items(indexer).SubItems(2).Text)
                                If bpm > 114 Then
                                    If key.Contains("A") Then
                                        key = key.Replace("A", "C")
                                    End If
                                ElseIf bpm < 87 Then
                                    If key.Contains("B") Then
                                        key = key.Replace("B", "C")
                                    End If
                                End If
                            End If
                            ListView2.Items(indexer).SubItems(3).Text = key

                            If linesNum = lineNummer Then
                                AddKey = False
                                DetectKeyTool.Text = "Analyze Key"
                            End If

                        Catch ex As Exception
                            ListView2.Items(indexer).SubItems(3).Text = "" ' Optionally clear previous value
                            MessageBox.Show($"Key detection failed: {ex.Message}")
                        End Try

                        ListView2.Items(indexer).EnsureVisible()
                        ListView2.Items(indexer).Selected = True
                    End If
                Else
                    DetectKeyTool.Text = "Analyze Key"
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"Key detection failed: {ex.Message}")
        Finally
            AddKey = False
            DetectKeyTool.Text = "Analyze Key"
        End Try

    End Sub

    ''' <summary>
    ''' The values follow the corner-preference settings of the Windows Desktop Window Manager
    ''' attribute for window corner rounding.
    ''' </summary>
    Private Enum DwmWindowCornerPreference As Integer
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum

End Class
''' <summary>
''' Holds a window of 2^n samples as complex values with a zero imaginary part. It reports a
''' spectrum once per completed window, and all shared state is guarded by lockObj.
''' </summary>
Public Class MyFftProvider
    Private ReadOnly fftSize As Integer
    Private ReadOnly fftExponent As Integer
    Private ReadOnly fftBuffer As Complex()
    Private position As Integer = 0
    Private isFullInternal As Boolean = False
    Private ReadOnly lockObj As New Object()

    Public Sub New(fftPower As Integer)
        ' For example, fftPower 11 gives a window of 2048 samples, and the exponent is kept for
        ' the transform call.
        fftSize = 1 << fftPower
        fftExponent = fftPower
        fftBuffer = New Complex(fftSize - 1) {}
    End Sub


    ''' <summary>
    ''' Add a sample value to the internal FFT buffer. If Sample count matches the FFT size, the buffer is automatically reset and ready for new Samples.
    ''' </summary>
    ''' <param name="sample">The sample.</param>
    Public Sub AddSample(sample As Single)
        SyncLock lockObj
            fftBuffer(position).Real = sample
            fftBuffer(position).Imaginary = 0
            position += 1
            ' When the window fills, writing starts again at index 0 and the full flag is set, so
            ' the next samples overwrite the oldest ones.
            If position >= fftSize Then
                position = 0
                isFullInternal = True
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns Nothing until a full window has been gathered. The data is transformed in a copy, so
    ''' the sample buffer itself is never changed.
    ''' </summary>
    Public Function GetFFT() As Complex()

        Dim fftData = New Complex(fftSize - 1) {}
        SyncLock lockObj
            If Not isFullInternal Then
                Return Nothing
            End If

            Array.Copy(fftBuffer, fftData, fftSize)
            FastFourierTransformation.Fft(fftData, fftExponent)
            ' Clearing the flag makes later calls return Nothing until the buffer has wrapped
            ' again.
            isFullInternal = False
        End SyncLock

        Return fftData
    End Function

    Public Function GetMagnitudes() As Single()
        Dim x = GetFFT()
        If x Is Nothing Then
            Return Nothing
        End If
        ' Only the first half of the bins is used, because for real input the upper half mirrors
        ' it. A 2048-point window gives 1024 magnitudes.
        Dim m = fftSize \ 2
        Dim magnitudes = New Single(m - 1) {}
        For i = 0 To m - 1
            Dim real = x(i).Real
            Dim imag = x(i).Imaginary
            ' Each magnitude is the length of the complex bin, so a bin of 3 + 4i gives 5.
            magnitudes(i) = CSng(Math.Sqrt(real * real + imag * imag))
        Next
        Return magnitudes
    End Function

    Public ReadOnly Property IsFull() As Boolean
        Get
            SyncLock lockObj
                Return isFullInternal
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Zeroes every slot and restarts the count, so a spectrum needs a whole new window of samples.
    ''' </summary>
    Public Sub Reset()
        SyncLock lockObj
            For i = 0 To fftBuffer.Length - 1
                fftBuffer(i).Real = 0
                fftBuffer(i).Imaginary = 0
            Next
            position = 0
            isFullInternal = False
        End SyncLock
    End Sub

End Class
