' Holds shared playback state for two decks, A and B (BPM, loop, cue and start/end marker
' positions), and renders each deck's scrolling waveform view into its own back-buffer bitmap.
' DrawProgressA and DrawProgressB take a picture box, a pre-rendered wide waveform bitmap and the
' deck's SoundTouch source. They refresh cached geometry through ProgA or ProgB and skip the frame
' when the cache was empty or the tempo changed. Position comes from a stopwatch clock that is
' nudged toward the source's reported position, then smoothed by a spring-damper into a pixel
' offset. Each draw posts Invalidate to the UI thread and stores a frame wait in sleepTimeA or
' sleepTimeB.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Management
Imports System.Runtime.InteropServices

Module Program
    ''' <summary>
    ''' Binds the ANSI entry point, so the two 32-character string fields of DEVMODE marshal as
    ''' single-byte inline buffers. The structure is passed ByRef so the call can fill it.
    ''' </summary>
    Public Declare Ansi Function EnumDisplaySettings Lib "user32.dll" Alias "EnumDisplaySettingsA" (ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Boolean

    ''' <summary>
    ''' Mirrors the Win32 DEVMODE layout field for field, using the display variant of the
    ''' position/orientation union. Field order and sizes must stay as they are for the marshalled
    ''' size and offsets to match.
    ''' </summary>
    Public Structure DEVMODE
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmDeviceName As String
        Public dmSpecVersion As Short
        Public dmDriverVersion As Short
        Public dmSize As Short
        Public dmDriverExtra As Short
        Public dmFields As Integer
        Public dmPositionX As Integer
        Public dmPositionY As Integer
        Public dmDisplayOrientation As Integer
        Public dmDisplayFixedOutput As Integer
        Public dmColor As Short
        Public dmDuplex As Short
        Public dmYResolution As Short
        Public dmTTOption As Short
        Public dmCollate As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmFormName As String
        Public dmLogPixels As Short
        Public dmBitsPerPel As Integer
        Public dmPelsWidth As Integer
        Public dmPelsHeight As Integer
        Public dmDisplayFlags As Integer
        Public dmDisplayFrequency As Integer
        Public dmICMMethod As Integer
        Public dmICMIntent As Integer
        Public dmMediaType As Integer
        Public dmDitherType As Integer
        Public dmReserved1 As Integer
        Public dmReserved2 As Integer
        Public dmPanningWidth As Integer
        Public dmPanningHeight As Integer
    End Structure

    ''' <summary>
    ''' Passed as the mode number to ask for the mode currently in use instead of an indexed entry
    ''' from the mode list.
    ''' </summary>
    Private Const ENUM_CURRENT_SETTINGS As Integer = -1

    ''' <summary>
    ''' Loop start positions, in the same milliseconds as AdjustedLength, mapped to pixels by value
    ''' / totalms * waveformWidth. Zero or less hides the loop.
    ''' </summary>
    Public Loop1Start As Double
    Public Loop2Start As Double

    ' Last detected beat time (shared)
    Public lastBeatDetectedA As DateTime = DateTime.MinValue
    Public lastBeatDetectedB As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Shared by both decks. 1000 / Hz is the assumed frame time after a large backward clock jump.
    ''' Any value other than 1 is used directly as the frame budget in milliseconds for
    ''' sleepTimeA/B, and the default 1 selects a fixed 13 ms budget.
    ''' </summary>
    Public Hz As Integer = 1
    ''' <summary>
    ''' When True, large position errors in either deck are no longer corrected at the fast 18% rate
    ''' and fall through to the slow drift correction.
    ''' </summary>
    Public MixAB As Boolean = False
    Public CueEnabledA As Boolean = False
    Public CueEnabledB As Boolean = False
    Public CueStopA As Double = 0
    Public CueStopB As Double = 0
    Public Loop1Enabled As Boolean = False
    ''' <summary>
    ''' Loop length multiplier for deck A: the loop spans LoopA1 beats at ChangeBpmA. Zero hides the
    ''' loop highlight.
    ''' </summary>
    Public LoopA1 As Integer = 0
    Public Loop2Enabled As Boolean = False
    Public LoopB1 As Integer = 0
    ''' <summary>
    ''' Base BPM for deck A, which ProgA multiplies by the source tempo. While it is 0 or negative,
    ''' DrawProgressA stops before drawing anything.
    ''' </summary>
    Public ChangeBpmA As Double = 0
    Public ChangeBpmB As Double = 0
    Public TempoA As Single = 1.0
    Public TempoB As Single = 1.0
    Public StartAEnabled As Boolean = False
    Public EndAEnabled As Boolean = False
    Public StartBEnabled As Boolean = False
    Public EndBEnabled As Boolean = False

    Public Function GetMonitorRefresh() As Integer
        Dim dm As New DEVMODE
        ' The API needs dmSize set to the structure's size before the call. The size is taken from
        ' the marshalled layout rather than the managed one.
        dm.dmSize = CShort(Marshal.SizeOf(GetType(DEVMODE)))
        EnumDisplaySettings(Nothing, ENUM_CURRENT_SETTINGS, dm)
        Return 1
    End Function

    Public Function GetMonitorRefreshRate() As Integer
        Dim rate As Integer = 0
        Try
            ' Asks WMI for the CurrentRefreshRate of the video controllers and keeps only the
            ' first result. With no controllers, rate stays 0.
            Using searcher As New ManagementObjectSearcher("SELECT CurrentRefreshRate FROM Win32_VideoController")
                Using results As ManagementObjectCollection = searcher.Get()
                    For Each obj As ManagementObject In results
                        ' Convert.ToInt32 turns a null property value into 0.
                        rate = Convert.ToInt32(obj("CurrentRefreshRate"))
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception
            Return rate = 1
        End Try
        Return rate
    End Function

    ''' <summary>
    ''' Keeps _backBuffer at MusicPlayer.PictureBox4's size, disposing and recreating it only when
    ''' the size changes. A zero width or height leaves the current buffer, possibly Nothing,
    ''' untouched, and DrawProgressA checks for that before drawing.
    ''' </summary>
    Private Sub EnsureBackBuffer()
        Dim w As Integer = MusicPlayer.PictureBox4.Width
        Dim h As Integer = MusicPlayer.PictureBox4.Height
        If w > 0 AndAlso h > 0 Then
            If _backBuffer Is Nothing OrElse _backBuffer.Width <> w OrElse _backBuffer.Height <> h Then
                _backBuffer?.Dispose()
                _backBuffer = New Bitmap(w, h, PixelFormat.Format32bppPArgb)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same resize rule as EnsureBackBuffer, applied to _backBuffer2 and MusicPlayer.PictureBox5;
    ''' DrawProgressB checks the result.
    ''' </summary>
    Private Sub EnsureBackBuffer2()
        Dim w As Integer = MusicPlayer.PictureBox5.Width
        Dim h As Integer = MusicPlayer.PictureBox5.Height
        If w > 0 AndAlso h > 0 Then
            If _backBuffer2 Is Nothing OrElse _backBuffer2.Width <> w OrElse _backBuffer2.Height <> h Then
                _backBuffer2?.Dispose()
                _backBuffer2 = New Bitmap(w, h, PixelFormat.Format32bppPArgb)
            End If
        End If
    End Sub

#Region "Progress A"
    ''' <summary>
    ''' Deck A's estimated position is _visualBaseMsA plus _visualClockA's elapsed time.
    ''' DrawProgressA moves this base toward the source position instead of restarting the clock.
    ''' </summary>
    Public _visualBaseMsA As Double = 0.0
    ''' <summary>
    ''' Smoothed scroll offset of deck A in pixels; it is also the source x of the slice copied from
    ''' the wide bitmap.
    ''' </summary>
    Public _visualOffset As Double = 0
    ''' <summary>
    ''' Clock reading of the previous frame. -1 means no frame has run yet and makes DrawProgressA
    ''' rebuild its cache.
    ''' </summary>
    Public _lastRenderTimeA As Double = -1
    Public _visualClockA As New Stopwatch()
    Public _backBuffer As Bitmap
    ''' <summary>
    ''' Its first 4000 ms select the beat-phase source, and it supplies the timing for paused
    ''' frames.
    ''' </summary>
    Public _frameClockA As New Stopwatch()
    ''' <summary>
    ''' Spring velocity in pixels per millisecond, carried from frame to frame.
    ''' </summary>
    Private _visualVelocityA As Double = 0
    ''' <summary>
    ''' Marker positions for both decks, in the same milliseconds as totalms. Zero or less hides a
    ''' marker.
    ''' </summary>
    Public StartA1 As Double
    Public EndA1 As Double
    Public StartB1 As Double
    Public EndB1 As Double

    Private ReadOnly centerPen As New Pen(Color.White, 2)
    Private ReadOnly Dots As New Pen(Color.Red, 2)
    ' caching different parameters
    Private totalms As Double = 0
    ''' <summary>
    ''' Waveform scale shared by both decks: 0.5 pixel per millisecond of unscaled source audio, so
    ''' one second spans 500 pixels.
    ''' </summary>
    Private pixelsPerms0 As Double = 1 / 2
    Private durPix0 As Double = 0
    Private viewportWidth0 As Integer
    Private viewportHeight0 As Integer
    Private waveformWidth0 As Integer = 0
    Private pixelsPerms1 As Double = 0
    Private stS As Double = 0
    Private bpm0 As Double = 0
    ''' <summary>
    ''' Holds milliseconds per beat despite its name.
    ''' </summary>
    Private secondsPerBeat0 As Double = 0
    ''' <summary>
    ''' Suggested wait before deck A's next frame, set at the end of each completed draw. It goes
    ''' negative when a frame overran its budget.
    ''' </summary>
    Public sleepTimeA As Integer = 0

    ''' <summary>
    ''' Rebuilds deck A's cache. Example: 180,000 ms of source audio at tempo 1.25 gives durPix0 =
    ''' 90,000 px and waveformWidth0 = 72,000. With AdjustedLength at 144,000 ms, pixelsPerms1 =
    ''' 0.625. With ChangeBpmA at 120, bpm0 = 150 and secondsPerBeat0 = 400 ms.
    ''' </summary>
    Private Sub ProgA(ByVal pictureBoxTop As PictureBox, ByVal extendedBitmap As Bitmap, ByVal stSource As SoundTouchWrapper.SoundTouchSampleSource)
        viewportWidth0 = pictureBoxTop.Width
        viewportHeight0 = pictureBoxTop.Height

        totalms = stSource.AdjustedLength.TotalMilliseconds
        stS = stSource.Tempo
        durPix0 = stSource.WaveFormat.BytesToMilliseconds(stSource.Length) * pixelsPerms0
        ' Assigned to an Integer, so the quotient is rounded to a whole pixel count.
        waveformWidth0 = durPix0 / stSource.Tempo
        pixelsPerms1 = durPix0 / totalms
        bpm0 = ChangeBpmA * stSource.Tempo
        ' When bpm0 is 0, this Double division gives Infinity rather than throwing. DrawProgressA
        ' returns on bpm0 <= 0 before the value is used.
        secondsPerBeat0 = (60 * 1000 / bpm0)
    End Sub

    ''' <summary>
    ''' Draws one frame of deck A into _backBuffer and requests a repaint. Nothing happens unless
    ''' both the wide bitmap and the source are present.
    ''' </summary>
    Public Sub DrawProgressA(ByVal pictureBoxTop As PictureBox, ByVal extendedBitmap As Bitmap, ByVal stSource As SoundTouchWrapper.SoundTouchSampleSource)
        Dim isPaused = MusicPlayer._soundOutA IsNot Nothing AndAlso MusicPlayer._soundOutA.PlaybackState = CSCore.SoundOut.PlaybackState.Paused
        If extendedBitmap IsNot Nothing AndAlso stSource IsNot Nothing Then
            ' Reads the cached length. If ProgA runs further down, this local keeps the value read
            ' here for the rest of the frame.
            Dim totalms As Double = Program.totalms
            ' An empty cache, or a tempo different from the cached one, forces a rebuild and skips
            ' the frame. The first frame after any tempo change therefore draws nothing.
            If totalms <= 0 OrElse stSource.Tempo <> stS Then
                ProgA(pictureBoxTop, extendedBitmap, stSource)
                Return
            End If

            Dim viewportWidth = pictureBoxTop.Width
            Dim viewportHeight = viewportHeight0

            ' A width change, a zero size, a zero beat length or the first frame also rebuild the
            ' cache, but drawing continues with the new values. Height comes from the cache, so a
            ' height change alone does not trigger this.
            If viewportWidth = 0 OrElse viewportHeight = 0 OrElse secondsPerBeat0 = 0 OrElse viewportWidth <> viewportWidth0 OrElse _lastRenderTimeA = -1 Then
                ProgA(pictureBoxTop, extendedBitmap, stSource)
            End If

            Dim durPix = durPix0
            Dim waveformWidth = waveformWidth0
            Dim pixelsPerms = pixelsPerms1
            ' rawPositionMs comes from the free-running stopwatch model and positionMs from the
            ' source. Only the base is corrected, so the stopwatch keeps motion continuous between
            ' audio position updates.
            Dim rawPositionMs = _visualBaseMsA + _visualClockA.Elapsed.TotalMilliseconds
            Dim positionMs = stSource.AdjustedPositionSeconds * 1000.0
            Dim correctionMs As Double = positionMs - rawPositionMs

            ' Errors above 85 ms move the base 18% of the way per frame. A 1,000 ms seek leaves
            ' roughly 820, then 672, then 551 ms of error, and so on, until the error drops under
            ' 85 ms and the slow branch takes over.
            If Math.Abs(correctionMs) > 85 AndAlso Not MixAB Then
                ' Large jump → accept correction quickly
                _visualBaseMsA += correctionMs * 0.18
            ElseIf Math.Abs(correctionMs) > 2 Then
                ' Normal drift → smooth it
                Dim knownCorrection As Double = correctionMs * If(stSource.Tempo < 0.98, 0.01, 0.002)
                ' Below tempo 0.98, 1% of the error is taken per frame, otherwise 0.2%. Errors of
                ' 2 ms or less are left alone as a dead band.
                _visualBaseMsA += knownCorrection
            End If

            ' Clamped only after the error was measured, so the target offset stays within the
            ' track even when the model runs past either end.
            rawPositionMs = Math.Max(0, Math.Min(totalms, rawPositionMs))
            ' Frame time is measured on _visualClockA. A backward jump of 65 ms or more is
            ' replaced by one frame at Hz, which is 1000 ms while Hz is 1. Smaller non-positive
            ' gaps become 1 ms so the spring still advances.
            Dim nowMs As Double = _visualClockA.Elapsed.TotalMilliseconds
            Dim deltaMs As Double = nowMs - _lastRenderTimeA
            If deltaMs <= -65 Then
                deltaMs = 1000 / Hz
            ElseIf deltaMs <= 0 Then
                deltaMs = 1
            End If
            _lastRenderTimeA = nowMs
            Dim targetOffset As Double = rawPositionMs * pixelsPerms
            ' Without a positive BPM, nothing is drawn, no repaint is posted and sleepTimeA keeps
            ' its old value, although the clock base and last render time have already changed.
            If bpm0 <= 0 Then Return

            ' Beat-grid phase anchor. For the first 4000 ms of _frameClockA it is the millisecond
            ' part (0 to 999) of the last detected beat's timestamp, which is 0 for
            ' DateTime.MinValue. After that it is the visual clock's elapsed time.
            Dim stableTimeMs As Double = 0
            If _frameClockA.Elapsed.TotalMilliseconds <= 4000 Then
                stableTimeMs = lastBeatDetectedA.Millisecond
            Else
                stableTimeMs = _visualClockA.Elapsed.TotalMilliseconds
            End If

            Dim secondsPerBeat = secondsPerBeat0
            ' Below tempo 0.98 the spring is three times stiffer and velocity is cut to 15% each
            ' frame. Otherwise a softer spring keeps 85% of the velocity.
            Dim springK As Double = If(stSource.Tempo < 0.98, 0.009, 0.003) ' strong pull toward target
            Dim damping As Double = If(stSource.Tempo < 0.98, 0.15, 0.85) ' controls oscillation

            ' --- Apply acceleration safely ---
            Dim displacement As Double = (targetOffset - _visualOffset) * springK
            ' Example at tempo 1: with the target 100 px ahead and velocity 0, displacement is 0.3
            ' and velocity 0.255 px/ms, so a 16 ms frame moves the view 4.08 px. Below 0.98, the
            ' old velocity is also scaled by the tempo before damping.
            _visualVelocityA = If(stSource.Tempo < 0.98,
                (_visualVelocityA * stSource.Tempo + displacement) * damping,
                (_visualVelocityA + displacement) * damping)
            _visualOffset += _visualVelocityA * deltaMs

            ' --- Snap on seek ---
            If isPaused Then
                ' While paused, the smoothed offset is replaced by the source position directly,
                ' so seeks show at once. The velocity is kept as it was.
                _visualOffset = positionMs * pixelsPerms
                _lastRenderTimeA = _frameClockA.Elapsed.TotalMilliseconds
            End If

            ' Phase within one beat. Example: with 400 ms per beat, a 1,050 ms anchor gives 250
            ' ms, so beats fall at 250, 650, 1,050 ms and so on.
            Dim phaseShift As Double = stableTimeMs Mod secondsPerBeat
            Dim pixelsPerBeat = secondsPerBeat * pixelsPerms
            ' Math
            Dim currentBeatFloat = (positionMs - phaseShift) / secondsPerBeat
            ' Assigning the Double to a Long rounds to the nearest beat, with halves going to
            ' even. Position 10,250 ms with a 250 ms phase and 400 ms beats gives exactly 25;
            ' 10,450 ms gives 25.5, which rounds to 26.
            Dim currentBeat As Long = (positionMs - phaseShift) / secondsPerBeat

            ' Create or reuse back buffer if size changed
            EnsureBackBuffer()
            ' Stays Nothing until PictureBox4 has had a positive size.
            If _backBuffer Is Nothing Then Return

            Using g As Graphics = Graphics.FromImage(_backBuffer)
                g.InterpolationMode = InterpolationMode.Bilinear
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.SmoothingMode = SmoothingMode.HighQuality

                ' Calculate sub-pixel offset
                Dim baseX = Math.Floor(_visualOffset)
                Dim fractionX = CSng(_visualOffset - baseX)
                g.SetClip(New RectangleF(0, 0, viewportWidth + 1, viewportHeight))
                g.TranslateTransform(-fractionX, 0)
                Dim destRect = New Rectangle(CInt(baseX), 0, viewportWidth + 1, viewportHeight)
                g.DrawImage(extendedBitmap, 0, 0, destRect, GraphicsUnit.Pixel)
                ' The overlays below are drawn in untransformed viewport coordinates.
                g.ResetTransform()

                ' Integer division puts the line on a whole pixel; a width of 801 gives 400.
                Dim centerX As Single = viewportWidth \ 2
                g.DrawLine(centerPen, centerX, 0, centerX, viewportHeight)
                ' Ticks are drawn for visibleBeats beats on each side of currentBeat. Example: a
                ' width of 800 with 200 px per beat gives 4 + 2 = 6, so 13 ticks are drawn, and
                ' the clip discards those outside.
                Dim visibleBeats As Integer = CInt(Math.Ceiling(viewportWidth / pixelsPerBeat)) + 2

                For offset As Integer = -visibleBeats To visibleBeats
                    Dim beat As Long = currentBeat + offset
                    ' A beat's x is its time multiplied by pixelsPerms, minus the smoothed offset.
                    Dim xFloat = CSng((beat * secondsPerBeat * pixelsPerms) - _visualOffset)

                    ' Draw beat gridlines
                    If beat Mod 4 = 0 Then
                        g.DrawLine(Dots, xFloat, viewportHeight - 15, xFloat, viewportHeight - 1)
                    Else
                        g.DrawLine(Dots, xFloat, viewportHeight - 6, xFloat, viewportHeight - 1)
                    End If
                Next

                ' Draw loop highlights
                If Loop1Enabled AndAlso Loop1Start > 0 AndAlso LoopA1 > 0 Then
                    Dim loopStartX = CSng(Loop1Start / totalms * waveformWidth + (viewportWidth / 2) - _visualOffset)
                    Dim loopEndX = CSng((Loop1Start + (secondsPerBeat * LoopA1 * stSource.Tempo)) / totalms * waveformWidth + (viewportWidth / 2) - _visualOffset)
                    ' Keeps the start left of the end so the clamped fill width below cannot be
                    ' negative.
                    If loopEndX < loopStartX Then
                        Dim tmp = loopStartX : loopStartX = loopEndX : loopEndX = tmp
                    End If
                    ' The flat fill is clamped to the viewport. The edge gradients below use the
                    ' unclamped ends and rely on the clip.
                    Dim drawStart = Math.Max(0, loopStartX)
                    Dim drawEnd = Math.Min(viewportWidth, loopEndX)
                    Dim drawWidth = drawEnd - drawStart
                    If drawWidth > 0 Then
                        Using loopFill As New SolidBrush(Color.FromArgb(70, Color.White))
                            g.FillRectangle(loopFill, drawStart, 0, drawWidth, viewportHeight)
                        End Using
                    End If

                    ' Draw fading loop rectangle
                    Dim x1 = loopStartX
                    Dim x2 = loopEndX
                    Dim gradientHeight = viewportHeight

                    ' Edge fades are half a beat wide, capped at half the loop's width so the two
                    ' fades never overlap. With 200 px per beat and a 150 px loop, each fade is 75
                    ' px.
                    Dim drawOffset = CSng(0.5 * secondsPerBeat * pixelsPerms)

                    Dim y1 As Single = 0
                    Dim y2 As Single = y1 + gradientHeight
                    Dim rectHeight As Single = gradientHeight
                    Dim rectWidth As Single = drawOffset
                    rectWidth = Math.Min(rectWidth, (x2 - x1) / 2)

                    ' Left edge
                    Using brushLeft As New LinearGradientBrush(New RectangleF(x1, y1, rectWidth, rectHeight), Color.Transparent, Color.FromArgb(100, Color.AntiqueWhite), LinearGradientMode.Horizontal)
                        g.FillRectangle(brushLeft, x1, y1, rectWidth, rectHeight)
                    End Using

                    ' Right edge
                    Using brushRight As New LinearGradientBrush(New RectangleF(x2 - rectWidth, y1, rectWidth, rectHeight), Color.FromArgb(100, Color.AntiqueWhite), Color.Transparent, LinearGradientMode.Horizontal)
                        g.FillRectangle(brushRight, x2 - rectWidth, y1, rectWidth, rectHeight)
                    End Using
                End If

                ' Draw start and end markers
                If StartA1 > 0 Then
                    ' Markers map time to x as value / totalms * waveformWidth, rounded to a whole
                    ' pixel, plus half the viewport, minus the offset. At offset 0, time 0
                    ' therefore sits on the centre line.
                    Dim sx As Single = CInt(StartA1 / totalms * waveformWidth) + (viewportWidth / 2) - _visualOffset
                    ' Drawn only when the triangle's base lies inside the viewport; the 10 px tip
                    ' may cross the edge.
                    If sx >= 0 AndAlso sx < viewportWidth Then
                        Dim pts = {New Point(sx, 0), New Point(sx + 10, 25), New Point(sx, 50)}
                        Using startBrush As New SolidBrush(Color.FromArgb(220, Color.Lime))
                            g.FillPolygon(startBrush, pts)
                        End Using
                    End If
                End If

                If EndA1 > 0 Then
                    Dim ex As Single = CInt(EndA1 / totalms * waveformWidth) + (viewportWidth / 2) - _visualOffset
                    If ex >= 0 AndAlso ex < viewportWidth Then
                        Dim pts = {New Point(ex, 0), New Point(ex - 10, 25), New Point(ex, 50)}
                        Using endBrush As New SolidBrush(Color.FromArgb(220, Color.Yellow))
                            g.FillPolygon(endBrush, pts)
                        End Using
                    End If
                End If

                ' Draw cue stop triangle
                If CueEnabledA Then
                    ' Unlike the start and end markers, the cue triangle is drawn whenever cueing
                    ' is enabled, even at position 0.
                    Dim cx As Single = CInt(CueStopA / totalms * waveformWidth) + (viewportWidth / 2) - _visualOffset
                    If cx >= 0 AndAlso cx < viewportWidth Then
                        Dim pts = {New Point(CInt(cx) - 2, 12), New Point(CInt(cx) + 10, 25), New Point(CInt(cx) - 2, 38)}
                        Using cueBrush As New SolidBrush(Color.FromArgb(200, Color.GhostWhite))
                            g.FillPolygon(cueBrush, pts)
                        End Using
                    End If
                End If
            End Using

            ' Transfer back buffer to UI thread for painting
            pictureBoxTop.BeginInvoke(New MethodInvoker(Sub() pictureBoxTop.Invalidate()))

            ' nframe is the time spent since nowMs was read, and sleepTimeA is the budget minus
            ' that. Example: with Hz at 1 and 5 ms of drawing, sleepTimeA is 8; with Hz at 16 and
            ' 20 ms of drawing, it is -4.
            Dim nframe As Long = _visualClockA.ElapsedMilliseconds - CLng(nowMs)
            If isPaused Then nframe = _frameClockA.ElapsedMilliseconds - CLng(nowMs)
            If Hz <> 1 Then
                sleepTimeA = Hz - nframe
            Else
                sleepTimeA = 13 - nframe
            End If
        End If
    End Sub
#End Region

#Region "Progress B"

    ''' <summary>
    ''' Deck B ticks hang from the top edge in this colour, while deck A's rise from the bottom.
    ''' </summary>
    Private ReadOnly Dots2 As New Pen(Color.MediumAquamarine, 2)
    ''' <summary>
    ''' Smoothed scroll offset of deck B in pixels, the counterpart of _visualOffset.
    ''' </summary>
    Public _visualOffset1 As Double = 0
    ''' <summary>
    ''' Stays -1 until deck B's first frame, which forces a cache rebuild as for deck A.
    ''' </summary>
    Public _lastRenderTimeB As Double = -1
    Public _visualClockB As New Stopwatch()
    Public _visualBaseMsB As Double = 0.0
    Public _visualOffsetB As Double = 0
    ''' <summary>
    ''' Times deck B's frame deltas, its 5000 ms beat-phase window and its paused frames.
    ''' </summary>
    Public _frameClockB As New Stopwatch()
    Private _visualVelocityB As Double = 0

    ' caching different parameters
    Private totalms1 As Double = 0
    Private durPix1 As Double = 0
    Private viewportWidth1 As Integer
    Private viewportHeight1 As Integer
    Private waveformWidth1 As Integer = 0
    Private pixelsPerms3 As Double = 0
    Private stS1 As Double = 0
    Private bpm1 As Double = 0
    Private secondsPerBeat1 As Double = 0

    ''' <summary>
    ''' Same derivation as ProgA for deck B. It checks its own inputs and stops after storing
    ''' totalms1 when the length is not positive, leaving the other cached values unchanged, so
    ''' DrawProgressB rebuilds again on the next frame.
    ''' </summary>
    Private Sub ProgB(ByVal pictureBoxTop As PictureBox, ByVal extendedBitmap As Bitmap, ByVal stSource As SoundTouchWrapper.SoundTouchSampleSource)
        viewportWidth1 = pictureBoxTop.Width
        viewportHeight1 = pictureBoxTop.Height
        If extendedBitmap IsNot Nothing AndAlso stSource IsNot Nothing Then
            totalms1 = stSource.AdjustedLength.TotalMilliseconds
            If totalms1 <= 0 Then Exit Sub
            stS1 = stSource.Tempo
            ' Uses deck A's pixelsPerms0, so both decks share one waveform scale.
            durPix1 = stSource.WaveFormat.BytesToMilliseconds(stSource.Length) * pixelsPerms0
            waveformWidth1 = durPix1 / stSource.Tempo
            pixelsPerms3 = durPix1 / totalms1
            bpm1 = ChangeBpmB * stSource.Tempo
            secondsPerBeat1 = (60 * 1000 / bpm1)
        End If
    End Sub

    ''' <summary>
    ''' Suggested wait before deck B's next frame, computed like sleepTimeA.
    ''' </summary>
    Public sleepTimeB As Integer = 0

    ''' <summary>
    ''' Deck B counterpart of DrawProgressA, using the same correction, spring and marker maths;
    ''' differences are noted where they occur.
    ''' </summary>
    Public Sub DrawProgressB(ByVal pictureBoxTop As PictureBox, ByVal extendedBitmap As Bitmap, ByVal stSource As SoundTouchWrapper.SoundTouchSampleSource)
        Dim isPaused = MusicPlayer._soundOutB IsNot Nothing AndAlso MusicPlayer._soundOutB.PlaybackState = CSCore.SoundOut.PlaybackState.Paused
        If extendedBitmap IsNot Nothing AndAlso stSource IsNot Nothing Then
            Dim totalms = totalms1
            ' As for deck A, a rebuild caused by an empty cache or a tempo change skips the frame.
            If totalms <= 0 OrElse stSource.Tempo <> stS1 Then
                ProgB(pictureBoxTop, extendedBitmap, stSource)
                Return
            End If

            Dim viewportWidth = pictureBoxTop.Width
            Dim viewportHeight = viewportHeight1

            If viewportWidth = 0 OrElse viewportHeight = 0 OrElse secondsPerBeat1 = 0 OrElse viewportWidth <> viewportWidth1 OrElse _lastRenderTimeB = -1 Then
                ProgB(pictureBoxTop, extendedBitmap, stSource)
            End If

            Dim durPix = durPix1
            Dim waveformWidth = waveformWidth1
            Dim pixelsPerms = pixelsPerms3
            Dim rawPositionMs = _visualBaseMsB + _visualClockB.Elapsed.TotalMilliseconds
            Dim positionMs = stSource.AdjustedPositionSeconds * 1000.0
            Dim correctionMs As Double = positionMs - rawPositionMs

            ' Same 85 ms threshold with 18% fast correction, and the same 2 ms dead band, as deck
            ' A.
            If Math.Abs(correctionMs) > 85 AndAlso Not MixAB Then
                _visualBaseMsB += correctionMs * 0.18
            ElseIf Math.Abs(correctionMs) > 2 Then
                Dim knownCorrection As Double = correctionMs * If(stSource.Tempo < 0.98, 0.01, 0.002)
                _visualBaseMsB += knownCorrection
            End If

            rawPositionMs = Math.Max(0, Math.Min(totalms, rawPositionMs))

            Dim targetOffset As Double = rawPositionMs * pixelsPerms
            ' Unlike deck A, frame time is measured on _frameClockB, the same clock the paused
            ' snap below writes into _lastRenderTimeB.
            Dim nowMs As Double = _frameClockB.Elapsed.TotalMilliseconds
            Dim deltaMs As Double = nowMs - _lastRenderTimeB
            If deltaMs <= -65 Then
                deltaMs = 1000 / Hz
            ElseIf deltaMs <= 0 Then
                deltaMs = 1
            End If
            _lastRenderTimeB = nowMs

            ' Returns before drawing on a non-positive BPM, after the base and last render time
            ' were updated.
            If bpm1 <= 0 Then Return

            Dim stableTimeMs As Double = 0
            ' The beat-phase window here is 5000 ms, against deck A's 4000 ms.
            If _frameClockB.Elapsed.TotalMilliseconds <= 5000 Then
                stableTimeMs = lastBeatDetectedB.Millisecond
            Else
                stableTimeMs = _visualClockB.Elapsed.TotalMilliseconds
            End If

            Dim secondsPerBeat = secondsPerBeat1
            Dim springK As Double = If(stSource.Tempo < 0.98, 0.009, 0.003)
            Dim damping As Double = If(stSource.Tempo < 0.98, 0.15, 0.85)

            ' --- Apply acceleration safely ---
            Dim displacement As Double = (targetOffset - _visualOffset1) * springK
            _visualVelocityB = If(stSource.Tempo < 0.98,
                    (_visualVelocityB * stSource.Tempo + displacement) * damping,
                    (_visualVelocityB + displacement) * damping)
            _visualOffset1 += _visualVelocityB * deltaMs

            ' --- Snap on seek ---
            If isPaused Then
                _visualOffset1 = positionMs * pixelsPerms
                _lastRenderTimeB = _frameClockB.Elapsed.TotalMilliseconds
            End If

            Dim phaseShift As Double = stableTimeMs Mod secondsPerBeat
            Dim pixelsPerBeat = secondsPerBeat * pixelsPerms
            Dim currentBeatFloat = (positionMs - phaseShift) / secondsPerBeat
            ' Rounded to the nearest beat, as for deck A.
            Dim currentBeat As Long = (positionMs - phaseShift) / secondsPerBeat

            ' Create or reuse back buffer if size changed
            EnsureBackBuffer2()
            If _backBuffer2 Is Nothing Then Return

            Using g As Graphics = Graphics.FromImage(_backBuffer2)
                g.InterpolationMode = InterpolationMode.Bilinear
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.SmoothingMode = SmoothingMode.HighQuality

                ' Sub-pixel-precise drawing
                Dim baseX = Math.Floor(_visualOffset1)
                Dim fractionX = CSng(_visualOffset1 - baseX)
                g.SetClip(New RectangleF(0, 0, viewportWidth + 1, viewportHeight))

                g.TranslateTransform(-fractionX, 0)

                ' Draw background
                Dim destRect = New Rectangle(CInt(baseX), 0, viewportWidth + 1, viewportHeight)
                g.DrawImage(extendedBitmap, 0, 0, destRect, GraphicsUnit.Pixel)

                ' Reset transform for overlay elements
                g.ResetTransform()

                Dim centerX As Single = viewportWidth \ 2
                g.DrawLine(centerPen, centerX, 0, centerX, viewportHeight)
                Dim visibleBeats As Integer = CInt(Math.Ceiling(viewportWidth / pixelsPerBeat)) + 2

                For offset As Integer = -visibleBeats To visibleBeats
                    Dim beat As Long = currentBeat + offset
                    Dim xFloat = CSng((beat * secondsPerBeat * pixelsPerms) - _visualOffset1)

                    ' Draw beat gridlines
                    If beat Mod 4 = 0 Then
                        g.DrawLine(Dots2, xFloat, 0, xFloat, 15)
                    Else
                        g.DrawLine(Dots2, xFloat, 0, xFloat, 6)
                    End If
                Next

                ' Draw loop highlights
                If Loop2Enabled AndAlso Loop2Start > 0 AndAlso LoopB1 > 0 Then
                    ' The loop span works as for deck A: the tempo cancels, so the length is
                    ' LoopB1 beats at ChangeBpmB.
                    Dim loopStartX = CSng(Loop2Start / totalms * waveformWidth + (pictureBoxTop.Width / 2) - _visualOffset1)
                    Dim loopEndX = CSng((Loop2Start + (secondsPerBeat * LoopB1 * stSource.Tempo)) / totalms * waveformWidth + (pictureBoxTop.Width / 2) - _visualOffset1)
                    If loopEndX < loopStartX Then
                        Dim tmp = loopStartX : loopStartX = loopEndX : loopEndX = tmp
                    End If
                    Dim drawStart = Math.Max(0, loopStartX)
                    Dim drawEnd = Math.Min(viewportWidth, loopEndX)
                    Dim drawWidth = drawEnd - drawStart
                    If drawWidth > 0 Then
                        Using loopFill As New SolidBrush(Color.FromArgb(70, Color.White))
                            g.FillRectangle(loopFill, drawStart, 0, drawWidth, viewportHeight)
                        End Using
                    End If

                    ' Draw fading loop rectangle
                    Dim x1 = loopStartX
                    Dim x2 = loopEndX
                    Dim gradientHeight = viewportHeight
                    Dim drawOffset = CSng(0.5 * secondsPerBeat * pixelsPerms)

                    Dim y1 As Single = 0
                    Dim y2 As Single = y1 + gradientHeight
                    Dim rectHeight As Single = gradientHeight
                    Dim rectWidth As Single = drawOffset
                    ' The fades are capped at half the loop width, as for deck A.
                    rectWidth = Math.Min(rectWidth, (x2 - x1) / 2)

                    ' Left edge
                    Using brushLeft As New LinearGradientBrush(New RectangleF(x1, y1, rectWidth, rectHeight), Color.Transparent, Color.FromArgb(100, Color.AntiqueWhite), LinearGradientMode.Horizontal)
                        g.FillRectangle(brushLeft, x1, y1, rectWidth, rectHeight)
                    End Using

                    ' Right edge
                    Using brushRight As New LinearGradientBrush(New RectangleF(x2 - rectWidth, y1, rectWidth, rectHeight), Color.FromArgb(100, Color.AntiqueWhite), Color.Transparent, LinearGradientMode.Horizontal)
                        g.FillRectangle(brushRight, x2 - rectWidth, y1, rectWidth, rectHeight)
                    End Using
                End If

                ' Draw start and end markers
                If StartB1 > 0 Then
                    Dim sx As Single = CInt(StartB1 / totalms * waveformWidth) + (pictureBoxTop.Width / 2) - _visualOffset1
                    If sx >= 0 AndAlso sx < viewportWidth Then
                        Dim pts = {New Point(sx, 0), New Point(sx + 10, 25), New Point(sx, 50)}
                        Using startBrush As New SolidBrush(Color.FromArgb(220, Color.Lime))
                            g.FillPolygon(startBrush, pts)
                        End Using
                    End If
                End If

                If EndB1 > 0 Then
                    Dim ex As Single = CInt(EndB1 / totalms * waveformWidth) + (pictureBoxTop.Width / 2) - _visualOffset1
                    If ex >= 0 AndAlso ex < viewportWidth Then
                        Dim pts = {New Point(ex, 0), New Point(ex - 10, 25), New Point(ex, 50)}
                        Using endBrush As New SolidBrush(Color.FromArgb(220, Color.Yellow))
                            g.FillPolygon(endBrush, pts)
                        End Using
                    End If
                End If

                ' Draw cue stop triangle
                If CueEnabledB Then
                    ' Drawn whenever CueEnabledB is set, including at position 0.
                    Dim cx As Single = CInt(CueStopB / totalms * waveformWidth) + (pictureBoxTop.Width / 2) - _visualOffset1
                    If cx >= 0 AndAlso cx < viewportWidth Then
                        Dim pts = {New Point(CInt(cx) - 2, 12), New Point(CInt(cx) + 10, 25), New Point(CInt(cx) - 2, 38)}
                        Using cueBrush As New SolidBrush(Color.FromArgb(200, Color.GhostWhite))
                            g.FillPolygon(cueBrush, pts)
                        End Using
                    End If
                End If
            End Using

            ' Transfer back buffer to UI thread for painting
            pictureBoxTop.BeginInvoke(New MethodInvoker(Sub() pictureBoxTop.Invalidate()))

            ' Same budget rule as deck A: 13 ms minus the frame's work while Hz is 1, otherwise Hz
            ' minus it.
            Dim nframe As Long = _visualClockB.ElapsedMilliseconds - CLng(nowMs)
            If isPaused Then nframe = _frameClockB.ElapsedMilliseconds - CLng(nowMs)
            If Hz <> 1 Then
                sleepTimeB = Hz - nframe
            Else
                sleepTimeB = 13 - nframe
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deck B's back buffer, created and resized by EnsureBackBuffer2 to PictureBox5's size.
    ''' </summary>
    Public _backBuffer2 As Bitmap

#End Region
End Module
