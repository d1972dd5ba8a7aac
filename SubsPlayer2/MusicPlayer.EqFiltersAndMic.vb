' Extends the player form with two parallel twelve-band equalizer chains (A and B), a microphone
' level meter, waveform progress painting and seeking for deck A, rounded window corners and edge
' resizing. Each equalizer builder decodes and resamples a file, stores its Equalizer in a field,
' and only then applies the band gains, so the gain refresh methods depend on that field being set
' first. The mic path has three stages: a capture thread pulls samples, a per-sample handler folds
' them into the shared meter value, and a UI timer paints that value as a segmented bar.
' DrawProgress and DrawProgress2 publish the drawn bitmap width in BmpWid and BmpWid2, and the
' click handler for deck A uses BmpWid to turn a mouse position into a seek time.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.SoundIn
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports CSCore.Streams.Effects
Imports CSCore.Win32
Imports SoundTouchWrapper

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form


#Region "Fields"

    ''' <summary>
    ''' Answers WM_NCHITTEST (&amp;H84) itself so the window can be resized from a 10-pixel band
    ''' inside its client edges; every other message goes straight to the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = &H84 Then
            ' The base handler runs first so m.Result already holds the default hit-test answer,
            ' which is kept when the cursor lies in none of the bands below.
            MyBase.WndProc(m)
            ' Cursor.Position is in screen coordinates, while the band tests compare against
            ' ClientSize, so it is converted to client coordinates first.
            Dim cursorPos As Point = Me.PointToClient(Cursor.Position)
            Dim gripSize As Integer = 10 ' マージンのサイズをここに設定します

            ' Corners are tested before plain edges so they win where two bands overlap: at (5, 5)
            ' the answer is HTTOPLEFT (13) rather than HTLEFT. The next three corners return
            ' HTTOPRIGHT (14), HTBOTTOMLEFT (16) and HTBOTTOMRIGHT (17).
            If cursorPos.X <= gripSize AndAlso cursorPos.Y <= gripSize Then
                m.Result = CType(&HD, IntPtr)
                Return
            End If

            If cursorPos.X >= Me.ClientSize.Width - gripSize AndAlso cursorPos.Y <= gripSize Then
                m.Result = CType(&HE, IntPtr)
                Return
            End If

            If cursorPos.X <= gripSize AndAlso cursorPos.Y >= Me.ClientSize.Height - gripSize Then
                m.Result = CType(&H10, IntPtr)
                Return
            End If

            If cursorPos.X >= Me.ClientSize.Width - gripSize AndAlso cursorPos.Y >= Me.ClientSize.Height - gripSize Then
                m.Result = CType(&H11, IntPtr)
                Return
            End If

            ' Single edges follow: HTLEFT (10), HTRIGHT (11), HTTOP (12) and HTBOTTOM (15).
            If cursorPos.X <= gripSize Then
                m.Result = CType(&HA, IntPtr)
                Return
            End If

            If cursorPos.X >= Me.ClientSize.Width - gripSize Then
                m.Result = CType(&HB, IntPtr)
                Return
            End If

            If cursorPos.Y <= gripSize Then
                m.Result = CType(&HC, IntPtr)
                Return
            End If

            If cursorPos.Y >= Me.ClientSize.Height - gripSize Then
                m.Result = CType(&HF, IntPtr)
                Return
            End If

        Else
            MyBase.WndProc(m)
        End If

    End Sub

#Region "Variables"

#End Region



#End Region

#Region "EQ A"


    ''' <summary>
    ''' Builds equalizer A over the file named by StrSour and stores it in _equalizerA before
    ''' returning it. Decoding or resampling errors are not caught here and propagate to the caller.
    ''' </summary>
    Private Function GetEqualiserA(StrSour As String) As Object
        Dim channels As Integer = 2

        Dim uri1 As Uri = MediaUri(StrSour)
        ' The decoded stream is resampled with ChangeSampleRate and converted to a float sample
        ' source, which the Equalizer requires.
        Dim source As ISampleSource = CodecFactory.Instance.GetCodec(uri1).ChangeSampleRate(48030).ToSampleSource()

        ' Twelve bands, all created with a gain of 0. Their order matters, because EqualFilterA
        ' addresses them by index 0 to 11.
        Dim filters As EqualizerChannelFilter() = New EqualizerChannelFilter() {
        New EqualizerChannelFilter(48084, 33, 19, 0),
        New EqualizerChannelFilter(48079, 63, 20, 0),
        New EqualizerChannelFilter(48090, 126, 24, 0),
        New EqualizerChannelFilter(48102, 252, 22, 0),
        New EqualizerChannelFilter(48188, 634, 22, 0),
        New EqualizerChannelFilter(48226, 1510, 23, 0),
        New EqualizerChannelFilter(48420, 2660, 24, 0),
        New EqualizerChannelFilter(48518, 4660, 26, 0),
        New EqualizerChannelFilter(48860, 8112, 24, 0),
        New EqualizerChannelFilter(50701, 12281, 21, 0),
        New EqualizerChannelFilter(55720, 14200, 22, 0),
        New EqualizerChannelFilter(60300, 16000, 23, 0)
    }

        _equalizerA = New Equalizer(source)
        For Each filter As EqualizerChannelFilter In filters
            ' Each band is wrapped for two channels, with the count fixed by the channels variable
            ' above.
            _equalizerA.SampleFilters.Add(New EqualizerFilter(channels, filter))
        Next filter

        ' Gains are applied only after _equalizerA holds all twelve filters, since EqualFilterA
        ' reads them through that field.
        Call EqualFilterA()

        Return _equalizerA
    End Function

#End Region

#Region "EQ B"

    ''' <summary>
    ''' Same construction as GetEqualiserA, but it stores the result in _equalizerB and takes its
    ''' gains from the B band fields.
    ''' </summary>
    Private Function GetEqualiserB(StrSour As String) As Object
        Dim channels As Integer = 2

        Dim uri1 As Uri = MediaUri(StrSour)
        Dim source As ISampleSource = CodecFactory.Instance.GetCodec(uri1).ChangeSampleRate(48030).ToSampleSource()

        Dim filters As EqualizerChannelFilter() = New EqualizerChannelFilter() {
        New EqualizerChannelFilter(48084, 33, 19, 0),
        New EqualizerChannelFilter(48079, 63, 20, 0),
        New EqualizerChannelFilter(48090, 126, 24, 0),
        New EqualizerChannelFilter(48102, 252, 22, 0),
        New EqualizerChannelFilter(48188, 634, 22, 0),
        New EqualizerChannelFilter(48226, 1510, 23, 0),
        New EqualizerChannelFilter(48420, 2660, 24, 0),
        New EqualizerChannelFilter(48518, 4660, 26, 0),
        New EqualizerChannelFilter(48860, 8112, 24, 0),
        New EqualizerChannelFilter(50701, 12281, 21, 0),
        New EqualizerChannelFilter(55720, 14200, 22, 0),
        New EqualizerChannelFilter(60300, 16000, 23, 0)
    }

        _equalizerB = New Equalizer(source)
        For Each filter As EqualizerChannelFilter In filters
            _equalizerB.SampleFilters.Add(New EqualizerFilter(channels, filter))
        Next filter

        Call EqualFilterB()

        Return _equalizerB
    End Function


    ''' <summary>
    ''' Sets each of the twelve gains from its band field as (EqAn / 10) * MaxDBA. For example, EqA3
    ''' = 5 with MaxDBA = 12 gives 6 dB on band 3. This requires _equalizerA to be set and to hold
    ''' at least 12 filters, otherwise the index or field access throws.
    ''' </summary>
    Private Sub EqualFilterA()

        For i As Integer = 0 To 11 Step 1

            Dim y As EqualizerFilter

            y = _equalizerA.SampleFilters(i)

            Select Case i

                Case 0

                    ' The VB "/" operator divides in floating point, so a band value of 5 becomes
                    ' 0.5 rather than 0.
                    Dim j As Single = (EqA0 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 1

                    Dim j As Single = (EqA1 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 2

                    Dim j As Single = (EqA2 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 3

                    Dim j As Single = (EqA3 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 4

                    Dim j As Single = (EqA4 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 5

                    Dim j As Single = (EqA5 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 6

                    Dim j As Single = (EqA6 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 7

                    Dim j As Single = (EqA7 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 8

                    Dim j As Single = (EqA8 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 9

                    Dim j As Single = (EqA9 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 10

                    Dim j As Single = (EqA10 / 10) * MaxDBA
                    y.AverageGainDB = j

                Case 11

                    Dim j As Single = (EqA11 / 10) * MaxDBA
                    y.AverageGainDB = j

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Mirror of EqualFilterA for _equalizerB, using the EqBn fields scaled by MaxDBB.
    ''' </summary>
    Private Sub EqualFilterB()

        For i As Integer = 0 To 11 Step 1

            Dim y As EqualizerFilter

            y = _equalizerB.SampleFilters(i)

            Select Case i

                Case 0

                    Dim j As Single = (EqB0 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 1

                    Dim j As Single = (EqB1 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 2

                    Dim j As Single = (EqB2 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 3

                    Dim j As Single = (EqB3 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 4

                    Dim j As Single = (EqB4 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 5

                    Dim j As Single = (EqB5 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 6

                    Dim j As Single = (EqB6 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 7

                    Dim j As Single = (EqB7 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 8

                    Dim j As Single = (EqB8 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 9

                    Dim j As Single = (EqB9 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 10

                    Dim j As Single = (EqB10 / 10) * MaxDBB
                    y.AverageGainDB = j

                Case 11

                    Dim j As Single = (EqB11 / 10) * MaxDBB
                    y.AverageGainDB = j

            End Select

        Next

    End Sub

#End Region


#Region "RoundCorners"

    ''' <summary>
    ''' Clips the form to a rounded rectangle whose corner arcs have a 20-pixel diameter. Because
    ''' the path uses the current Width and Height, the clip must be rebuilt after any size change.
    ''' </summary>
    Private Sub RoundCorners()
        Using Path As New System.Drawing.Drawing2D.GraphicsPath()

            Dim Curve As Integer = 20
            Path.StartFigure()
            ' The arcs run clockwise from the top-left corner (start angles 180, 270, 0 and 90),
            ' and CloseFigure joins them with straight edges.
            Path.AddArc(New Drawing.Rectangle(0, 0, Curve, Curve), 180, 90)
            Path.AddArc(New Drawing.Rectangle(Me.Width - Curve, 0, Curve, Curve), 270, 90)
            Path.AddArc(New Drawing.Rectangle(Me.Width - Curve, Me.Height - Curve, Curve, Curve), 0, 90)
            Path.AddArc(New Drawing.Rectangle(0, Me.Height - Curve, Curve, Curve), 90, 90)
            Path.CloseFigure()

            ' The previous Region is disposed before being replaced so repeated calls don't
            ' accumulate GDI handles.
            If IsNothing(Me.Region) = False Then Me.Region.Dispose()
            Me.Region = New Drawing.Region(Path)

        End Using
    End Sub

#End Region

#Region "Microphone Test"

    ''' <summary>
    ''' Starts capture from the default WASAPI device and a reader thread that feeds OnVolumeRead.
    ''' If any step throws, the remaining steps are skipped and nothing is reported.
    ''' </summary>
    Private Sub StartMic()

        Try

            capture1 = New WasapiCapture()

            capture1.Initialize()

            ' With FillWithZeros off, Read returns only captured data and returns 0 when none is
            ' waiting, which is why NotificationThread sleeps on a zero read.
            Dim micInSource As New CSCore.Streams.SoundInSource(capture1) With {
                .FillWithZeros = False
            }

            volumeSource = micInSource.ToSampleSource()

            notificationSourceMic = New SingleBlockNotificationStream(volumeSource)

            ' The handler is attached before capture starts so the first captured block already
            ' updates the meter.
            AddHandler notificationSourceMic.SingleBlockRead, AddressOf OnVolumeRead


            Dim SoundCap2 = notificationSourceMic.ToWaveSource()

            ' Capture is started before the reader thread so the thread has data to pull from the
            ' start.
            capture1.Start()

            readThread = New Thread(AddressOf NotificationThread)
            Call readThread.Start()

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' readThread's loop: pulling the mic's samples through notificationSourceMic raises
    ''' OnVolumeRead for each of them; the samples themselves are dropped. It ends when the thread
    ''' is aborted or the capture is disposed.
    ''' </summary>
    Private Sub NotificationThread()
        ' As a background thread it does not keep the process alive when the form closes.
        Thread.CurrentThread.IsBackground = True
        ' The buffer holds 480 frames, for example 960 floats for a stereo device.
        Dim buffer(notificationSourceMic.WaveFormat.Channels * 480 - 1) As Single
        Try
            While True
                If notificationSourceMic.Read(buffer, 0, buffer.Length) = 0 Then Thread.Sleep(10)
            End While
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on readThread once per sample frame. It keeps the louder channel's magnitude and lets
    ''' the meter decay by 15 % per frame unless the new level is higher. For example, meter 0.5 and
    ''' level 0.1 give max(0.1, 0.425) = 0.425.
    ''' </summary>
    Private Sub OnVolumeRead(sender As Object, e As SingleBlockReadEventArgs)
        Dim level As Single = Math.Max(Math.Abs(e.Left), Math.Abs(e.Right))
        meter = Math.Max(level, meter * 0.85F)
        ' Clamps the meter to the 0 to 1 range in case samples exceed full scale.
        meter = Math.Min(1.0F, Math.Max(0.0F, meter))
    End Sub


    ''' <summary>
    ''' Reads the meter written by the capture thread and repaints the bar on the UI thread.
    ''' </summary>
    Private Sub TimerMic_Tick(sender As Object, e As EventArgs)

        ' Update bars
        Dim valueMic As Integer = CInt((meter * 220))


        ' DrawHorizontalBar treats its value as a percentage of width, so meter × 220 reaches 100
        ' at a meter of about 0.455, and any louder input fills the whole bar.
        DrawHorizontalBar(PictureBox1, valueMic)

    End Sub

    ''' <summary>
    ''' Paints a segmented level bar into a new bitmap sized to the PictureBox, then swaps it in.
    ''' Segments are 7 pixels wide, with a 3-pixel gap.
    ''' </summary>
    Private Sub DrawHorizontalBar(pb As PictureBox, value As Integer)

        Dim bmp As New Bitmap(pb.Width, pb.Height)

        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(40, 40, 40))

            Dim barWidth As Integer = pb.Width
            Dim barHeight As Integer = pb.Height - 7
            ' Converts the value to pixels: with value 55 and a width of 200, activeWidth = 110.
            Dim activeWidth As Integer = CInt((value / 100.0F) * barWidth)

            Dim yellowStart As Integer = 60 ' percent
            ' The colour thresholds follow the same example: 60 % and 80 % of 200 are pixels 120
            ' and 160.
            Dim yellowStartPixel As Integer = CInt(barWidth * (yellowStart / 100.0F))

            Dim redStart As Integer = 80 ' percent
            Dim redStartPixel As Integer = CInt(barWidth * (redStart / 100.0F))

            Dim segmentWidth As Integer = 7
            Dim segmentSpacing As Integer = 3

            ' Only whole segments are drawn: the loop stops once a segment would not fit inside
            ' activeWidth, so an activeWidth below 7 draws nothing.
            For x As Integer = 0 To activeWidth - segmentWidth Step segmentWidth + segmentSpacing
                Dim fillBrush As Brush
                ' A segment's colour is chosen by its start x: below yellowStartPixel it is
                ' DodgerBlue, from there up to redStartPixel it is LightSteelBlue, and from
                ' redStartPixel on it is red. With width 200, the segment at x = 120 is
                ' LightSteelBlue.
                If x >= redStartPixel Then
                    fillBrush = Brushes.Red
                ElseIf x >= yellowStartPixel Then
                    fillBrush = Brushes.LightSteelBlue
                Else
                    fillBrush = Brushes.DodgerBlue
                End If
                g.FillRectangle(fillBrush, x, 3, segmentWidth, barHeight)
            Next
        End Using

        ' The old frame is disposed because a new bitmap is created on every tick.
        If pb.Image IsNot Nothing Then pb.Image.Dispose()
        pb.Image = bmp
    End Sub

#End Region

#Region " DrawProgress"

    ''' <summary>
    ''' Redraws deck A's waveform stretched to pb.Width × Tempo. It adds a white playhead at
    ''' _currentPlaybackX, tints everything left of it with ColA, and draws the start and end
    ''' markers. It returns without drawing until both the waveform and _pitchShifterA exist.
    ''' </summary>
    Private Sub DrawProgress(pb As PictureBox)

        If _waveformBitmap Is Nothing Then Return

        If IsNothing(_pitchShifterA) Then Return

        Dim bmp As New Bitmap(_waveformBitmap, CInt(pb.Width * (_pitchShifterA.Tempo)), _waveformBitmap.Height)

        ' BmpWid is the width that PictureBoxTop_MouseClick uses to map clicks back to time.
        BmpWid = bmp.Width

        Using g As Graphics = Graphics.FromImage(bmp)

            Using linePen As New Pen(Color.White, 2)
                g.DrawLine(linePen, _currentPlaybackX, 0, _currentPlaybackX, _waveformBitmap.Height)
            End Using

            Dim CurPos As Integer
            CurPos = _currentPlaybackX

            Using shadeBrush = New SolidBrush(Color.FromArgb(80, ColA))

                g.FillRectangle(shadeBrush, 0, 0, CurPos, _waveformBitmap.Height)

            End Using

            ' Comparing against Nothing tests for the default 0, so a marker at exactly 0 ms is
            ' not drawn. Milliseconds map to pixels linearly: with BmpWid 800, a length of 200000
            ' ms and StartA1 50000, the line lands at x = 200.
            If StartA1 <> Nothing Then
                Dim l As Single = StartA1 * (BmpWid / _pitchShifterA.GetLength.TotalMilliseconds)
                Using linePen As New Pen(Color.Lime, 2)
                    g.DrawLine(linePen, l, 0, l, _waveformBitmap.Height)
                End Using

            End If

            If EndA1 <> Nothing Then
                Dim l As Single = EndA1 * (BmpWid / _pitchShifterA.GetLength.TotalMilliseconds)
                Using linePen As New Pen(Color.Yellow, 2)
                    g.DrawLine(linePen, l, 0, l, _waveformBitmap.Height)
                End Using

            End If

        End Using

        ' The previous image is disposed unless it is the shared source waveform itself, which
        ' must stay usable for the next redraw.
        If pb.Image IsNot Nothing AndAlso pb.Image IsNot _waveformBitmap Then pb.Image.Dispose()
        pb.Image = bmp

    End Sub

    ''' <summary>
    ''' Deck B counterpart of DrawProgress. It uses _waveformBitmap2, _pitchShifterB,
    ''' _currentPlaybackX1, ColB and the B markers, and publishes its width in BmpWid2.
    ''' </summary>
    Private Sub DrawProgress2(pb2 As PictureBox)

        If _waveformBitmap2 Is Nothing Then Return

        If IsNothing(_pitchShifterB) Then Return

        Dim bmp As New Bitmap(_waveformBitmap2, CInt(pb2.Width * (_pitchShifterB.Tempo)), _waveformBitmap2.Height)

        BmpWid2 = bmp.Width

        Using g As Graphics = Graphics.FromImage(bmp)

            Using linePen As New Pen(Color.White, 2)
                g.DrawLine(linePen, _currentPlaybackX1, 0, _currentPlaybackX1, _waveformBitmap2.Height)
            End Using

            Dim CurPos As Integer
            CurPos = _currentPlaybackX1

            Using shadeBrush = New SolidBrush(Color.FromArgb(80, ColB))

                g.FillRectangle(shadeBrush, 0, 0, CurPos, _waveformBitmap2.Height)

            End Using

            If StartB1 <> Nothing Then
                Dim l As Single = StartB1 * (BmpWid2 / _pitchShifterB.GetLength.TotalMilliseconds)
                Using linePen As New Pen(Color.Lime, 2)
                    g.DrawLine(linePen, l, 0, l, _waveformBitmap2.Height)
                End Using

            End If

            If EndB1 <> Nothing Then
                Dim l As Single = EndB1 * (BmpWid2 / _pitchShifterB.GetLength.TotalMilliseconds)
                Using linePen As New Pen(Color.Yellow, 2)
                    g.DrawLine(linePen, l, 0, l, _waveformBitmap2.Height)
                End Using

            End If

        End Using

        If pb2.Image IsNot Nothing AndAlso pb2.Image IsNot _waveformBitmap2 Then pb2.Image.Dispose()
        pb2.Image = bmp

    End Sub


#End Region

#Region "Click WaveForm A"

    ''' <summary>
    ''' Seeks deck A to the clicked point, and moves the _soundOutAH output to the same time when it
    ''' exists. It does nothing before playback output is created, and any error is ignored.
    ''' </summary>
    Private Sub PictureBoxTop_MouseClick(sender As Object, e As MouseEventArgs) Handles pictureBoxTop.MouseClick

        Try

            If _soundOutA Is Nothing Then Return

            Dim totalSec1 As Double
            totalSec1 = _pitchShifterA.AdjustedLength.TotalSeconds

            Dim etc As Single
            ' Rescales the click by BmpWid / Width. With Width 400, BmpWid 800 and X 100 this
            ' gives etc = 200, and the next line turns that into 200 / 400, which is half of
            ' AdjustedLength.
            etc = e.X / (pictureBoxTop.Width / BmpWid)

            Dim newPos = TimeSpan.FromSeconds(totalSec1 * etc / pictureBoxTop.Width)

            Dim bytes As Long
            ' Seconds become a byte offset through the output format's BytesPerSecond, which is
            ' the unit WaveSource.Position expects.
            bytes = CLng(newPos.TotalSeconds * (_soundOutA.WaveSource.WaveFormat.BytesPerSecond))

            _soundOutA.WaveSource.Position = bytes

            If Not _soundOutAH Is Nothing Then

                Dim bytesH As Long
                bytesH = CLng(newPos.TotalSeconds * (_soundOutAH.WaveSource.WaveFormat.BytesPerSecond))

                _soundOutAH.WaveSource.Position = bytesH

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Move Lines A"

    ''' <summary>
    ''' Only raises the drag flag for deck A's marker lines; the press position itself is not
    ''' recorded here.
    ''' </summary>
    Private Sub PictureBox4_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox4.MouseDown

        isDraggingA = True

    End Sub


#End Region

End Class
