' Seeks, meters and beat-tracks two decks. Deck A plays through _soundOutA and deck B through
' _soundOutB, and each can have a companion output (_soundOutAH, _soundOutBH) that is moved to the
' same time. Dragging a waveform box, or clicking the top overview for deck B, turns the pointer X
' into seconds and then into a byte position on each output. ColorSlider1 and ColorSlider2 set
' deck volume and ColorSlider3 works as a crossfader: positive values lower A, negative values
' lower B. Per-sample callbacks publish dB meter values under locks and pass band-passed mono
' samples to the FFT providers. IsBeatDetected and IsBeatDetected2 judge those spectra against the
' expected beat time, and render timers redraw deck progress.
Imports CSCore
Imports CSCore.Codecs
Imports System.Threading
Imports System.ComponentModel
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports CSCore.Utils
Imports System.Runtime.InteropServices
Imports SMixer

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

#Region "PictureBox4_MouseMove"
    Private Sub PictureBox4_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox4.MouseMove
        ' Seeking happens only while a drag flag is set and the deck is playing, so moving the
        ' mouse over a paused deck does nothing.
        If isDraggingA AndAlso _soundOutA IsNot Nothing AndAlso _soundOutA.PlaybackState = PlaybackState.Playing Then
            Try
                If _soundOutA Is Nothing Then Return
                PictureBox4.Cursor = Cursors.Hand

                ' The pointer X is divided by 0.5008, roughly doubling it, and compared with the
                ' previous scaled X. Moving right past prevX makes the offset negative. Example:
                ' e.X 100 gives 199.68, and with prevX 150 the offset becomes -200.
                Dim offsetX As Integer = e.X
                If e.X / 0.5008 > prevX Then
                    offsetX = CInt(-offsetX / 0.5008)
                Else : offsetX = CInt(offsetX / 0.5008)
                End If

                ' Bereken nieuwe positie in seconden
                Dim newPositionInSeconds As TimeSpan = TimeSpan.FromSeconds(CSng(_pitchShifterA.AdjustedPositionSeconds + offsetX / _extwaveformBitmapA.Width) * _pitchShifterA.Tempo)
                ' Seconds times BytesPerSecond gives the byte offset. With 44.1 kHz stereo 32-bit
                ' float (352800 B/s), 29.9 s becomes 10548720.
                Dim desiredPosition As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutA.WaveSource.WaveFormat.BytesPerSecond)
                prevX = CInt(e.X / 0.5008)

                _soundOutA.WaveSource.Position = desiredPosition

                ' The companion output is moved to the same time, but its byte position uses its
                ' own BytesPerSecond, so the two outputs can have different formats.
                If _soundOutAH IsNot Nothing Then
                    Dim desiredPositionH As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutAH.WaveSource.WaveFormat.BytesPerSecond)
                    _soundOutAH.WaveSource.Position = desiredPositionH
                End If

                ' Flags deck A for a forced render and invalidates the box so the new position is
                ' drawn.
                _forceRenderA = True
                PictureBox4.Invalidate()
            Catch
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Clearing isDraggingA stops MouseMove from seeking until dragging is set again.
    ''' </summary>
    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox4.MouseUp
        isDraggingA = False
        PictureBox4.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A click maps X to a point in the tempo-adjusted length. factor = e.X * BmpWid2 / Width, and
    ''' seconds = length * factor / Width. Example: Width 800, BmpWid2 800, click at 400 on a 180 s
    ''' track gives 90 s. Unlike dragging, there is no multiplication by Tempo.
    ''' </summary>
    Private Sub PictureBoxTop2_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureBoxTop2.MouseClick
        Try
            If _soundOutB Is Nothing Then Return
            ' Bereken nieuwe positie in seconden
            Dim _totalLengthShifter As Double = _pitchShifterB.AdjustedLength.TotalSeconds
            Dim newPositionFactor As Single = CSng((e.X / (pictureBoxTop2.Width / BmpWid2)))
            Dim newPositionInSeconds As TimeSpan = TimeSpan.FromSeconds((_totalLengthShifter * newPositionFactor) / pictureBoxTop2.Width)
            Dim desiredPosition As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutB.WaveSource.WaveFormat.BytesPerSecond)

            _soundOutB.WaveSource.Position = desiredPosition

            If _soundOutBH IsNot Nothing Then
                Dim desiredPositionH As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutBH.WaveSource.WaveFormat.BytesPerSecond)
                _soundOutBH.WaveSource.Position = desiredPositionH
            End If
        Catch
        End Try

    End Sub

#End Region

#Region "PictureBox5_MouseMove"
    ''' <summary>
    ''' Arms deck B dragging. MouseMove seeks only while this flag stays True and B is playing.
    ''' </summary>
    Private Sub PictureBox5_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox5.MouseDown
        isDraggingB = True
    End Sub

    Private Sub PictureBox5_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox5.MouseMove
        If isDraggingB AndAlso _soundOutB IsNot Nothing AndAlso _soundOutB.PlaybackState = PlaybackState.Playing Then
            Try
                If _soundOutB Is Nothing Then Return
                PictureBox5.Cursor = Cursors.Hand
                ' Bereken nieuwe positie in seconden
                Dim _totalLengthShifter2 As Double = _pitchShifterB.AdjustedLength.TotalSeconds
                Dim offsetX As Integer = e.X
                If e.X / 0.5008 > prevX1 Then
                    offsetX = CInt(-offsetX / 0.5008)
                Else : offsetX = CInt(offsetX / 0.5008)
                End If
                ' This is the same relative-offset arithmetic as deck A, but scaled by the width
                ' of _extwaveformBitmap2B and by deck B's tempo.
                Dim newPositionInSeconds As TimeSpan = TimeSpan.FromSeconds(CSng(_pitchShifterB.AdjustedPositionSeconds + offsetX / _extwaveformBitmap2B.Width) * _pitchShifterB.Tempo)
                Dim desiredPosition As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutB.WaveSource.WaveFormat.BytesPerSecond)
                ' prevX1 keeps the scaled X separately from deck A's prevX, so the two drags do
                ' not disturb each other's direction test.
                prevX1 = CInt(e.X / 0.5008)
                _soundOutB.WaveSource.Position = desiredPosition


                If _soundOutBH IsNot Nothing Then
                    Dim desiredPositionH As Long = CLng(newPositionInSeconds.TotalSeconds * _soundOutBH.WaveSource.WaveFormat.BytesPerSecond)
                    _soundOutBH.WaveSource.Position = desiredPositionH
                End If

                _forceRenderB = True
                PictureBox5.Invalidate()

            Catch
            End Try

        End If
    End Sub

    Private Sub PictureBox5_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox5.MouseUp
        ' Releasing the button ends deck B seeking and restores the default cursor.
        isDraggingB = False
        PictureBox5.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Volume Slider 1"

    ''' <summary>
    ''' Deck A volume is slider1/100. When the crossfader is above 0 it is reduced by that fraction:
    ''' v1 80 with crossfader 25 gives 0.8 - 0.2 = 0.6, and at 100 it gives 0.
    ''' </summary>
    Private Sub ColorSlider1_Scroll(sender As Object, e As ScrollEventArgs) Handles ColorSlider1.Scroll
        Try
            If ColorSlider3.Value <> 0 Then
                If ColorSlider3.Value < 0 Then
                    If _soundOutA IsNot Nothing Then
                        _soundOutA.Volume = Convert.ToSingle(ColorSlider1.Value / 100)
                    End If
                Else
                    If _soundOutA IsNot Nothing Then
                        _soundOutA.Volume = Convert.ToSingle((ColorSlider1.Value / 100) - ((ColorSlider1.Value / 100) * (ColorSlider3.Value / 100)))
                    End If
                End If
            Else
                If _soundOutA IsNot Nothing Then
                    _soundOutA.Volume = Convert.ToSingle(ColorSlider1.Value / 100)
                End If
            End If

            ' The companion output always gets the plain slider level and ignores the crossfader.
            If _soundOutAH IsNot Nothing Then
                _soundOutAH.Volume = Convert.ToSingle((ColorSlider1.Value / 100))
            End If

        Catch
        End Try
    End Sub

#End Region

#Region "Volume Slider 2"

    ''' <summary>
    ''' This mirrors slider 1 with the sign flipped. A negative crossfader scales B down: v2 80 with
    ''' crossfader -25 gives 0.8 - 0.2 = 0.6. Zero or positive values leave B at v2/100.
    ''' </summary>
    Private Sub ColorSlider2_Scroll(sender As Object, e As ScrollEventArgs) Handles ColorSlider2.Scroll
        Try
            If ColorSlider3.Value <> 0 Then
                If ColorSlider3.Value < 0 Then

                    If _soundOutB IsNot Nothing Then
                        _soundOutB.Volume = Convert.ToSingle((ColorSlider2.Value / 100) + ((ColorSlider2.Value / 100) * (ColorSlider3.Value / 100)))
                    End If
                Else
                    If _soundOutB IsNot Nothing Then
                        _soundOutB.Volume = Convert.ToSingle((ColorSlider2.Value / 100))
                    End If
                End If
            Else
                If _soundOutB IsNot Nothing Then
                    _soundOutB.Volume = Convert.ToSingle((ColorSlider2.Value / 100))
                End If
            End If

            If _soundOutBH IsNot Nothing Then
                _soundOutBH.Volume = Convert.ToSingle((ColorSlider2.Value / 100))
            End If

        Catch
        End Try
    End Sub

#End Region

#Region "Navigatie"



    ''' <summary>
    ''' Starts the timer only when it is not already enabled, so repeat calls do not restart it.
    ''' </summary>
    Private Sub StartRenderA()
        If _renderTimerA.Enabled = False Then
            _renderTimerA.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer, disposes it, and detaches OnIdleRenderA from Tick.
    ''' </summary>
    Private Sub StopRenderA()
        _renderTimerA.Stop()
        _renderTimerA.Dispose()
        RemoveHandler _renderTimerA.Tick, AddressOf Me.OnIdleRenderA
    End Sub

    ''' <summary>
    ''' Each tick draws deck A's progress once a pitch shifter exists. The optional sleep then
    ''' blocks the thread that raised Tick for sleepTimeA milliseconds, which spaces out redraws.
    ''' </summary>
    Private Sub OnIdleRenderA(ByVal sender As Object, ByVal e As EventArgs)
        If _pitchShifterA IsNot Nothing Then
            Program.DrawProgressA(PictureBox4, _extwaveformBitmapA, _pitchShifterA)
            If Program.sleepTimeA > 0 Then
                Thread.Sleep(Program.sleepTimeA)
            End If
        End If
    End Sub



    Private Sub StartRenderB()
        If _renderTimerB.Enabled = False Then
            _renderTimerB.Start()
        End If
    End Sub

    Private Sub StopRenderB()
        _renderTimerB.Stop()
        _renderTimerB.Dispose()
        RemoveHandler _renderTimerB.Tick, AddressOf Me.OnIdleRenderB
    End Sub

    ''' <summary>
    ''' Deck B counterpart, drawing into PictureBox5 from _extwaveformBitmap2B.
    ''' </summary>
    Private Sub OnIdleRenderB(ByVal sender As Object, ByVal e As EventArgs)
        If _pitchShifterB IsNot Nothing Then
            Program.DrawProgressB(PictureBox5, _extwaveformBitmap2B, _pitchShifterB)
            If Program.sleepTimeB > 0 Then
                Thread.Sleep(Program.sleepTimeB)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reads both deck offsets under beatLockAB, so the pair comes from one consistent moment.
    ''' </summary>
    Private Function GetBeatOffsetMs() As Double
        Try
            SyncLock beatLockAB
                Dim offsetMs As Double = Double.MaxValue

                ' The difference of the two dates is taken modulo one second, so the result lies in
                ' -999..999 and whole seconds are ignored. Example: A at 12.900 s and B at 13.100
                ' s gives -200.
                offsetMs = (OffsetA - OffsetB).TotalMilliseconds Mod 1000

                ' Real results stay within -999..999, so 9999 is outside that range and marks a
                ' failed read, here and in the Catch.
                If (offsetMs = Double.MaxValue) Then
                    Return 9999
                Else : Return offsetMs
                End If


            End SyncLock
        Catch
            Return 9999
        End Try


    End Function

#Region "Timer Open"
    ''' <summary>
    ''' Resets the crossfader to centre and sets both main outputs to their plain slider levels,
    ''' matching what the Scroll handlers compute at 0. Companion outputs already ignore the
    ''' crossfader, so they are left as they are.
    ''' </summary>
    Private Sub ColorSlider3_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ColorSlider3.MouseDoubleClick
        ColorSlider3.Value = 0

        If _soundOutA IsNot Nothing Then
            _soundOutA.Volume = Convert.ToSingle(ColorSlider1.Value / 100)
        End If
        If _soundOutB IsNot Nothing Then
            _soundOutB.Volume = Convert.ToSingle(ColorSlider2.Value / 100)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Runs once for each stereo frame read from deck A. The louder channel, scaled by slider 1,
    ''' becomes the overall meter value.
    ''' </summary>
    Private Sub OnSingleBlockRead(sender As Object, e As SingleBlockReadEventArgs)
        Dim sample As Single = Math.Max(Math.Abs(e.Left), Math.Abs(e.Right))
        lastSample = sample

        ' Verminder de impact van de ColorSlider op de piek
        Dim pick As Single = sample * Convert.ToSingle(ColorSlider1.Value) / 100

        ' Dempen van kleine ruis
        If pick < 0.00001F Then pick = 0.00001F

        ' The 1e-5 floor bounds the log: 1e-5 gives -165, full scale 1.0 gives 0, and 0.5 gives
        ' about -9.9, which CInt rounds to -10.
        Dim curLastValue As Double = 33 * Math.Log10(pick)

        ' Thread-safe update met SyncLock
        SyncLock valueLock
            lastValue = CInt(curLastValue)
        End SyncLock

        Dim cleft As Single = Math.Abs(e.Left)
        Dim cright As Single = Math.Abs(e.Right)

        Dim leftval As Single
        Dim rightval As Single

        ' When the crossfader is positive, a fixed amount v1/100 * c3/100 is subtracted from the
        ' channel peak rather than scaling it. Example: peak 0.5, v1 100, c3 50 gives 0, which is
        ' floored to -165 dB.
        If ColorSlider3.Value <= 0 Then
            leftval = cleft * Convert.ToSingle(ColorSlider1.Value) / 100
        Else
            leftval = (cleft * Convert.ToSingle(ColorSlider1.Value) / 100) - Convert.ToSingle((ColorSlider1.Value / 100) * (ColorSlider3.Value / 100))
        End If

        If leftval < 0.00001F Then leftval = 0.00001F
        Dim volumeLefta As Double = 33 * Math.Log10(leftval)

        ' valueLockL and valueLockR also guard deck B's volumeLeft2 and volumeRight2, so the two
        ' decks' meter writes are serialised against each other.
        SyncLock valueLockL
            volumeLeft = CInt(volumeLefta)
        End SyncLock

        If ColorSlider3.Value <= 0 Then
            rightval = cright * Convert.ToSingle(ColorSlider1.Value) / 100
        Else
            rightval = (cright * Convert.ToSingle(ColorSlider1.Value) / 100) - Convert.ToSingle((ColorSlider1.Value / 100) * (ColorSlider3.Value / 100))
        End If

        If rightval < 0.00001F Then rightval = 0.00001F
        Dim volumeRighta As Double = 33 * Math.Log10(rightval)
        SyncLock valueLockR
            volumeRight = CInt(volumeRighta)
        End SyncLock

        ' Process each sample through the bandpass filter
        Dim inputSample As Single = (e.Left + e.Right) / 2


        Dim filteredSample As Double = bandpass.Process(inputSample)

        ' Add filtered sample to FFT provider
        fftProviderA.AddSample(CSng(filteredSample))

    End Sub

#Region "FFT Starten"

    ''' <summary>
    ''' Disposes deck A's cancellation source and clears the field, and the Nothing check makes
    ''' repeat calls harmless.
    ''' </summary>
    Private Sub StopFFTBackgroundProcessing()
        If fftTaskCTSA IsNot Nothing Then
            fftTaskCTSA.Dispose()
            fftTaskCTSA = Nothing
        End If
    End Sub

    Private Sub StopFFTBackgroundProcessing2()
        If fftTaskCTSB IsNot Nothing Then
            fftTaskCTSB.Dispose()
            fftTaskCTSB = Nothing
        End If
    End Sub
#End Region

#Region "Beat Detection Deck A"


    ''' <summary>
    ''' Sums the magnitudes of FFT bins 0..15, so the array must hold at least 16 entries. Energy
    ''' above 0.013 counts as a candidate beat.
    ''' </summary>
    Private Function IsBeatDetected(fft As Complex()) As Boolean
        Dim sum As Double = 0
        For i As Integer = 0 To 15 ' Laagfrequente componenten (index 0 tot 15)
            Dim real As Single = fft(i).Real
            Dim imag As Single = fft(i).Imaginary
            sum += Math.Sqrt(real * real + imag * imag)
        Next

        SyncLock beatlockA
            If sum > 0.013 Then
                ' Voorspel de tijd van de volgende beat
                Dim ExpectedNextBeatInterval As Double = 60000 / (Program.ChangeBpmA * _pitchShifterA.Tempo)
                Dim expectedNextBeatTime As DateTime = Program.lastBeatDetectedA.AddMilliseconds(ExpectedNextBeatInterval)
                Dim actualInterval As Double = (expectedNextBeatTime - Program.lastBeatDetectedA).TotalMilliseconds
                Dim timeDifference As Double = (Now - expectedNextBeatTime).TotalMilliseconds

                ' actualInterval equals ExpectedNextBeatInterval by construction, so this test
                ' passes only when now is at or past the expected beat time. Earlier energy
                ' returns False.
                If actualInterval >= ExpectedNextBeatInterval - timeDifference Then
                    ' Als de beat op tijd is of max 150ms te laat
                    If Math.Abs(timeDifference) < 150 Then
                        ' Synchroniseer de beat door de tijd van de laatste gedetecteerde beat bij te stellen
                        Program.lastBeatDetectedA = expectedNextBeatTime
                    Else
                        ' Update de lastBeatDetected als de beat om 150ms of meer uit de tempo loopt
                        Program.lastBeatDetectedA = Now
                    End If

                    ' sum already exceeds 0.013 at this point, so this returns True.
                    Return Not sum = 0
                End If
            End If
        End SyncLock
        Return False
    End Function
#End Region

#Region "Beat Detection Deck B"

    ''' <summary>
    ''' Deck B copy of the beat test, using ChangeBpmB, deck B's tempo, lastBeatDetectedB and
    ''' beatlockB.
    ''' </summary>
    Private Function IsBeatDetected2(fft As Complex()) As Boolean
        Dim sum As Double = 0
        For i As Integer = 0 To 15 ' Laagfrequente componenten (index 0 tot 15)
            Dim real As Single = fft(i).Real
            Dim imag As Single = fft(i).Imaginary
            sum += Math.Sqrt(real * real + imag * imag)
        Next
        SyncLock beatlockB
            If sum > 0.013 Then
                ' Voorspel de tijd van de volgende beat
                Dim expectedNextBeatInterval As Double = 60000 / (Program.ChangeBpmB * _pitchShifterB.Tempo)
                Dim expectedNextBeatTime As DateTime = Program.lastBeatDetectedB.AddMilliseconds(expectedNextBeatInterval)
                Dim actualInterval As Double = (expectedNextBeatTime - Program.lastBeatDetectedB).TotalMilliseconds
                Dim timeDifference As Double = (Now - expectedNextBeatTime).TotalMilliseconds

                If actualInterval >= expectedNextBeatInterval - timeDifference Then
                    ' Als de beat op tijd is of max 150ms te laat
                    If Math.Abs(timeDifference) < 150 Then
                        ' Synchroniseer de beat door de tijd van de laatste gedetecteerde beat bij te stellen
                        Program.lastBeatDetectedB = expectedNextBeatTime
                    Else
                        ' Update de lastBeatDetected als de beat om 150ms of meer uit de tempo loopt
                        Program.lastBeatDetectedB = Now
                    End If

                    Return Not sum = 0
                End If
            End If
        End SyncLock
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Deck B meter and FFT feed, scaled by slider 2.
    ''' </summary>
    Private Sub OnSingleBlockRead2(sender As Object, e As SingleBlockReadEventArgs)
        Dim sample As Single = Math.Max(Math.Abs(e.Left), Math.Abs(e.Right))
        lastSample2 = sample

        ' Verminder de impact van de ColorSlider op de piek
        Dim pick As Single = sample * Convert.ToSingle(ColorSlider2.Value) / 100

        ' Dempen van kleine ruis
        If pick < 0.00001F Then pick = 0.00001F

        Dim curLastValue As Double = 33 * Math.Log10(pick)

        ' Thread-safe update met SyncLock
        SyncLock valueLock2
            lastValue2 = CInt(curLastValue)
        End SyncLock

        Dim cleft As Single = Math.Abs(e.Left)
        Dim cright As Single = Math.Abs(e.Right)

        Dim leftval As Single
        Dim rightval As Single

        ' The crossfader sign is mirrored from deck A. At zero or below, v2/100 * c3/100 is added,
        ' which is zero or negative, so B's meter drops as the crossfader goes negative. Example:
        ' peak 0.5, v2 100, c3 -50 gives 0, then -165 dB.
        If ColorSlider3.Value <= 0 Then
            leftval = cleft * Convert.ToSingle(ColorSlider2.Value) / 100 + Convert.ToSingle((ColorSlider2.Value / 100) * (ColorSlider3.Value / 100))
        Else
            leftval = cleft * Convert.ToSingle(ColorSlider2.Value) / 100
        End If

        If leftval < 0.00001F Then leftval = 0.00001F
        Dim volumeLefta As Double = 33 * Math.Log10(leftval)

        SyncLock valueLockL
            volumeLeft2 = CInt(volumeLefta)
        End SyncLock

        If ColorSlider3.Value <= 0 Then
            rightval = cright * Convert.ToSingle(ColorSlider2.Value) / 100 + Convert.ToSingle((ColorSlider2.Value / 100) * (ColorSlider3.Value / 100))
        Else
            rightval = cright * Convert.ToSingle(ColorSlider2.Value) / 100
        End If

        If rightval < 0.00001F Then rightval = 0.00001F
        Dim volumeRighta As Double = 33 * Math.Log10(rightval)

        SyncLock valueLockR
            volumeRight2 = CInt(volumeRighta)
        End SyncLock

        ' Process each sample through the bandpass filter
        Dim inputSample As Single = (e.Left + e.Right) / 2


        ' bandpass2 keeps deck B's filter state separate from deck A's bandpass.
        Dim filteredSample As Double = bandpass2.Process(inputSample)

        ' Add filtered sample to FFT provider
        fftProviderB.AddSample(CSng(filteredSample))

    End Sub

    ''' <summary>
    ''' Paints segments directly through CreateGraphics, so the drawing is not kept and disappears
    ''' at the control's next repaint. value is a percentage clamped to 0..100.
    ''' </summary>
    Private Sub DrawVerticalProgress(VerBar As PictureBox, value As Integer, chrom1 As Integer)
        Using graphics As Graphics = VerBar.CreateGraphics()
            Dim _height As Integer = VerBar.Height
            Dim _width As Integer = VerBar.Width - 6
            value = Math.Max(0, Math.Min(100, value))
            ' Example: height 200 and value 50 give valueY 100 and offsetTop 100. Segments whose
            ' top is at or below y 100 are lit, and the rest are painted black.
            Dim valueY As Integer = CInt((value / 100.0F) * _height)
            Dim offsetTop As Integer = _height - valueY
            ' Definieer de grenswaarden voor lage, midden en hoge frequentie
            Dim lowFrequencyThreshold As Integer = 60 ' 60% van de wijzerplaat voor lage frequenties
            Dim midFrequencyThreshold As Integer = 80 ' 80% van de wijzerplaat voor middentonen

            ' Verkrijg de Y-coördinaten van de drempelwaarden
            Dim highFrequencyThreshold As Integer = CInt((_height * (1.0F - lowFrequencyThreshold / 100.0F)))
            Dim midtoneFrequencyThreshold As Integer = CInt((_height * (1.0F - midFrequencyThreshold / 100.0F)))

            Dim chan As Integer = 7
            Dim chandiv As Integer = 3
            ' Teken de staafjes van onder naar boven
            For i As Integer = _height - chan To 0 Step -(chan + chandiv)
                Dim brush As Brush

                ' Stel de kleur in volgens de frequentie
                If i >= offsetTop Then
                    If i <= midtoneFrequencyThreshold Then ' Hoge frequenties
                        ' chrom1 = 1 selects the red palette, and any other value selects the teal
                        ' palette.
                        brush = If(chrom1 = 1, Brushes.OrangeRed, Brushes.MediumAquamarine)
                    ElseIf i <= highFrequencyThreshold Then ' Midden frequenties
                        brush = If(chrom1 = 1, Brushes.OrangeRed, Brushes.MediumAquamarine)
                    Else ' Lage frequenties
                        brush = If(chrom1 = 1, Brushes.DarkRed, Brushes.Teal)
                    End If


                Else
                    brush = Brushes.Black

                End If
                graphics.FillRectangle(brush, 3, i, _width, chan)
            Next

        End Using

    End Sub

    Private Sub EnableDoubleBuffering(pic As PictureBox)
        ' DoubleBuffered is protected on Control, so reflection is used to switch it on for a
        ' PictureBox from outside.
        Dim prop As Reflection.PropertyInfo = GetType(Control).GetProperty("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        prop.SetValue(pic, True, Nothing)
    End Sub


End Class
