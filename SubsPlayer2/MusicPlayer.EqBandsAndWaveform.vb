' Steps equalizer presets and draws waveform images for two decks on the player form. Each of four
' value labels holds a step from -6 to 6, changed by its plus and minus labels. Its TextChanged
' handler looks up four band steps, stores them in the EqA or EqB fields and, when the equalizer
' exists, sets step / 10 × MaxDBA or MaxDBB as each filter's AverageGainDB. DrawWaveformAsync runs
' DrawWaveform on a pool thread: it decodes the file once, draws an overview sized to the deck's
' picture box and a wider beat-marked colormap, then hands both to the UI thread through
' Me.Invoke.
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.SoundOut
Imports CSCore.Streams

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

#Region "Peak Backbeat Excitement SoundTouch"

#End Region

#Region "Equalizer"

    ''' <summary>
    ''' Applies Label26's step to bands 8 to 11 of equalizer A, both in the EqA8–EqA11 fields and,
    ''' if the equalizer exists, in its filters. It runs for any text change, including the ones
    ''' Label27 and Label25 make.
    ''' </summary>
    Private Sub Label26_TextChanged(sender As Object, e As EventArgs) Handles Label26.TextChanged

        ' The Integer declaration converts the label text implicitly, so text that is not a whole
        ' number throws here. A number outside -6 to 6 matches no Case and leaves o, p, q and r at
        ' 0, which sets all four bands to 0.
        Dim Value As Integer = Label26.Text
        Dim o, p, q, r As Integer

        ' o, p, q, r nehmen als Hilfsvariable die Ergebnisse aus der Bereichsangleichung an

        Select Case Value

            ' The table spreads one step over four bands, weighted toward the highest band. For
            ' example, step 3 gives o=0, p=1, q=2, r=4, so band 11 moves most and band 8 not at
            ' all. The negative cases mirror the positive ones, but not exactly: -2 gives r=-3
            ' where 2 gives 3, and -6 gives r=-8 where 6 gives 7.
            Case 0
                o = 0
                p = 0
                q = 0
                r = 0
            Case 1
                o = 0
                p = 0
                q = 1
                r = 2
            Case 2
                o = 0
                p = 0
                q = 1
                r = 3
            Case 3
                o = 0
                p = 1
                q = 2
                r = 4
            Case 4
                o = 0
                p = 2
                q = 3
                r = 5
            Case 5
                o = 0
                p = 2
                q = 4
                r = 6
            Case 6
                o = 1
                p = 3
                q = 5
                r = 7
            Case -1
                o = 0
                p = 0
                q = -1
                r = -1
            Case -2
                o = 0
                p = 0
                q = -1
                r = -3
            Case -3
                o = 0
                p = -1
                q = -2
                r = -3
            Case -4
                o = 0
                p = -2
                q = -3
                r = -4
            Case -5
                o = -1
                p = -3
                q = -4
                r = -6
            Case -6
                o = -2
                p = -3
                q = -4
                r = -8

        End Select

        ' Der Ursprungsvariablen EqA8 - EqA11 werden nun die Variablen o, p,q, r die angegelichenen Werte zugewiesen

        EqA8 = o
        EqA9 = p
        EqA10 = q
        EqA11 = r

        ' The fields are updated even when no equalizer exists yet. Only the filter gains wait for
        ' _equalizerA.
        If _equalizerA IsNot Nothing Then

            ' Dividing by 10 turns a band step into a fraction of MaxDBA. For example, r=4 gives
            ' 0.4, so band 11 gets 0.4 × MaxDBA dB.
            Dim value1 As Double = o / 10
            Dim value2 As Double = p / 10
            Dim value3 As Double = q / 10
            Dim value4 As Double = r / 10

            ' Filter indexes 8 to 11 must match the fields EqA8–EqA11 set above. If these indexes
            ' change, the stored values and the live gains no longer agree.
            Dim filter8 = _equalizerA.SampleFilters(8)
            Dim filter9 = _equalizerA.SampleFilters(9)
            Dim filter10 = _equalizerA.SampleFilters(10)
            Dim filter11 = _equalizerA.SampleFilters(11)

            ' The Double product is narrowed to Single because AverageGainDB is set from these
            ' Single variables.
            Dim gain0 As Single = value1 * MaxDBA
            Dim gain1 As Single = value2 * MaxDBA
            Dim gain2 As Single = value3 * MaxDBA
            Dim gain3 As Single = value4 * MaxDBA

            filter8.AverageGainDB = gain0
            filter9.AverageGainDB = gain1
            filter10.AverageGainDB = gain2
            filter11.AverageGainDB = gain3

        End If

    End Sub

    ''' <summary>
    ''' Raises Label26 by one step. Assigning the new text fires Label26_TextChanged, which is what
    ''' actually changes the gains.
    ''' </summary>
    Private Sub Label27_Click(sender As Object, e As EventArgs) Handles Label27.Click

        ' CInt throws if Label26 holds text that is not numeric.
        Dim newValue As Integer = CInt(Label26.Text) + 1

        ' The upper limit is 6, the highest step the table handles. A click at 6 changes nothing
        ' and fires no TextChanged.
        If newValue <= 6 Then
            Label26.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Lowers Label26 by one step and stops at -6, the lowest tabled value. The text change again
    ''' drives the equalizer update.
    ''' </summary>
    Private Sub Label25_Click(sender As Object, e As EventArgs) Handles Label25.Click

        Dim newValue As Integer = CInt(Label26.Text) - 1

        If newValue >= -6 Then
            Label26.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Applies Label41's step to bands 0 to 3 of equalizer B and to the fields EqB0–EqB3. It uses
    ''' the same convert, look up, store and scale steps as the Label26 handler.
    ''' </summary>
    Private Sub Label41_TextChanged(sender As Object, e As EventArgs) Handles Label41.TextChanged

        Dim Value As Integer = Label41.Text
        Dim o, p, q, r As Integer

        ' o, p, q, r nehmen als Hilfsvariable die Ergebnisse aus der Bereichsangleichung an

        Select Case Value

            ' This table leans the other way: the lowest bands o and p move most. For example,
            ' step 4 gives o=5, p=5, q=3, r=1, so band 0 gets 0.5 × MaxDBB and band 3 gets 0.1 ×
            ' MaxDBB.
            Case 0
                o = 0
                p = 0
                q = 0
                r = 0
            Case 1
                o = 2
                p = 2
                q = 0
                r = 0
            Case 2
                o = 3
                p = 3
                q = 1
                r = 0
            Case 3
                o = 4
                p = 4
                q = 2
                r = 0
            Case 4
                o = 5
                p = 5
                q = 3
                r = 1
            Case 5
                o = 6
                p = 5
                q = 4
                r = 1
            Case 6
                o = 6
                p = 6
                q = 5
                r = 3
            Case -1
                o = -2
                p = -2
                q = 0
                r = 0
            Case -2
                o = -3
                p = -2
                q = -1
                r = 0
            Case -3
                o = -4
                p = -3
                q = -2
                r = 0
            Case -4
                o = -5
                p = -4
                q = -3
                r = -1
            Case -5
                o = -6
                p = -5
                q = -4
                r = -2
            Case -6
                o = -6
                p = -6
                q = -5
                r = -3

        End Select

        ' Der Ursprungsvariablen EqB0 - EqB3 werden nun die Variablen o, p,q, r die angegelichenen Werte zugewiesen

        EqB0 = o
        EqB1 = p
        EqB2 = q
        EqB3 = r

        ' When _equalizerB is Nothing, only EqB0–EqB3 change. The filters are not touched, and the
        ' values sit in the fields until something else reads them.
        If _equalizerB IsNot Nothing Then

            Dim value1 As Double = o / 10
            Dim value2 As Double = p / 10
            Dim value3 As Double = q / 10
            Dim value4 As Double = r / 10

            Dim filter0 = _equalizerB.SampleFilters(0)
            Dim filter1 = _equalizerB.SampleFilters(1)
            Dim filter2 = _equalizerB.SampleFilters(2)
            Dim filter3 = _equalizerB.SampleFilters(3)

            Dim gain0 As Single = value1 * MaxDBB
            Dim gain1 As Single = value2 * MaxDBB
            Dim gain2 As Single = value3 * MaxDBB
            Dim gain3 As Single = value4 * MaxDBB

            filter0.AverageGainDB = gain0
            filter1.AverageGainDB = gain1
            filter2.AverageGainDB = gain2
            filter3.AverageGainDB = gain3

        End If

    End Sub

    ''' <summary>
    ''' Raises Label41 by one step, capped at 6. The resulting TextChanged updates bands 0 to 3.
    ''' </summary>
    Private Sub Label42_Click(sender As Object, e As EventArgs) Handles Label42.Click

        Dim newValue As Integer = CInt(Label41.Text) + 1

        If newValue <= 6 Then
            Label41.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Lowers Label41 by one step, floored at -6. The TextChanged handler then applies the new
    ''' step.
    ''' </summary>
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click

        Dim newValue As Integer = CInt(Label41.Text) - 1

        If newValue >= -6 Then
            Label41.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Applies Label38's step to the middle bands 4 to 7 of equalizer B and to EqB4–EqB7. It uses
    ''' the same convert, look up, store and scale steps as the other value labels.
    ''' </summary>
    Private Sub Label38_TextChanged(sender As Object, e As EventArgs) Handles Label38.TextChanged

        Dim Value As Integer = Label38.Text
        Dim o, p, q, r As Integer

        ' o, p, q, r nehmen als Hilfsvariable die Ergebnisse aus der Bereichsangleichung an

        Select Case Value

            ' The middle-band table stays fairly even across the four bands and tops out at 5. For
            ' example, step 2 gives 2, 3, 3, 3, and step 6 gives 5 on every band, so 0.5 × MaxDBB
            ' is the largest gain this label can set.
            Case 0
                o = 0
                p = 0
                q = 0
                r = 0
            Case 1
                o = 1
                p = 2
                q = 2
                r = 1
            Case 2
                o = 2
                p = 3
                q = 3
                r = 3
            Case 3
                o = 3
                p = 3
                q = 4
                r = 4
            Case 4
                o = 3
                p = 4
                q = 5
                r = 4
            Case 5
                o = 4
                p = 5
                q = 5
                r = 4
            Case 6
                o = 5
                p = 5
                q = 5
                r = 5
            Case -1
                o = -1
                p = -2
                q = -2
                r = -1
            Case -2
                o = -2
                p = -3
                q = -3
                r = -3
            Case -3
                o = -3
                p = -3
                q = -4
                r = -4
            Case -4
                o = -3
                p = -4
                q = -5
                r = -4
            Case -5
                o = -4
                p = -5
                q = -5
                r = -4
            Case -6
                o = -5
                p = -5
                q = -5
                r = -5

        End Select

        ' Der Ursprungsvariablen EqB4 - EqB7 werden nun die Variablen o, p,q, r die angegelichenen Werte zugewiesen

        EqB4 = o
        EqB5 = p
        EqB6 = q
        EqB7 = r

        ' This uses the same Nothing guard as the other bank-B handlers. The fields are written
        ' either way.
        If _equalizerB IsNot Nothing Then

            Dim value1 As Double = o / 10
            Dim value2 As Double = p / 10
            Dim value3 As Double = q / 10
            Dim value4 As Double = r / 10

            Dim filter4 = _equalizerB.SampleFilters(4)
            Dim filter5 = _equalizerB.SampleFilters(5)
            Dim filter6 = _equalizerB.SampleFilters(6)
            Dim filter7 = _equalizerB.SampleFilters(7)

            Dim gain0 As Single = value1 * MaxDBB
            Dim gain1 As Single = value2 * MaxDBB
            Dim gain2 As Single = value3 * MaxDBB
            Dim gain3 As Single = value4 * MaxDBB

            filter4.AverageGainDB = gain0
            filter5.AverageGainDB = gain1
            filter6.AverageGainDB = gain2
            filter7.AverageGainDB = gain3

        End If

    End Sub

    ''' <summary>
    ''' Raises Label38 by one step, capped at 6.
    ''' </summary>
    Private Sub Label39_Click(sender As Object, e As EventArgs) Handles Label39.Click

        Dim newValue As Integer = CInt(Label38.Text) + 1

        If newValue <= 6 Then
            Label38.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Lowers Label38 by one step, floored at -6.
    ''' </summary>
    Private Sub Label37_Click(sender As Object, e As EventArgs) Handles Label37.Click

        Dim newValue As Integer = CInt(Label38.Text) - 1

        If newValue >= -6 Then
            Label38.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Applies Label35's step to bands 8 to 11 of equalizer B and to EqB8–EqB11. It uses the same
    ''' table as Label26 uses for equalizer A.
    ''' </summary>
    Private Sub Label35_TextChanged(sender As Object, e As EventArgs) Handles Label35.TextChanged

        Dim Value As Integer = Label35.Text
        Dim o, p, q, r As Integer

        ' o, p, q, r nehmen als Hilfsvariable die Ergebnisse aus der Bereichsangleichung an

        Select Case Value

            ' This table is identical to Label26's, so the same step on both labels gives both
            ' equalizers the same high-band shape. Each scales by its own MaxDBA or MaxDBB,
            ' though.
            Case 0
                o = 0
                p = 0
                q = 0
                r = 0
            Case 1
                o = 0
                p = 0
                q = 1
                r = 2
            Case 2
                o = 0
                p = 0
                q = 1
                r = 3
            Case 3
                o = 0
                p = 1
                q = 2
                r = 4
            Case 4
                o = 0
                p = 2
                q = 3
                r = 5
            Case 5
                o = 0
                p = 2
                q = 4
                r = 6
            Case 6
                o = 1
                p = 3
                q = 5
                r = 7
            Case -1
                o = 0
                p = 0
                q = -1
                r = -1
            Case -2
                o = 0
                p = 0
                q = -1
                r = -3
            Case -3
                o = 0
                p = -1
                q = -2
                r = -3
            Case -4
                o = 0
                p = -2
                q = -3
                r = -4
            Case -5
                o = -1
                p = -3
                q = -4
                r = -6
            Case -6
                o = -2
                p = -3
                q = -4
                r = -8

        End Select

        ' Der Ursprungsvariablen EqB8 - EqB11 werden nun die Variablen o, p,q, r die angegelichenen Werte zugewiesen

        EqB8 = o
        EqB9 = p
        EqB10 = q
        EqB11 = r

        ' Bank B's high bands go to filters 8 to 11. The full B bank is covered by the three B
        ' labels: 0–3, 4–7 and 8–11.
        If _equalizerB IsNot Nothing Then

            Dim value1 As Double = o / 10
            Dim value2 As Double = p / 10
            Dim value3 As Double = q / 10
            Dim value4 As Double = r / 10

            Dim filter8 = _equalizerB.SampleFilters(8)
            Dim filter9 = _equalizerB.SampleFilters(9)
            Dim filter10 = _equalizerB.SampleFilters(10)
            Dim filter11 = _equalizerB.SampleFilters(11)

            Dim gain0 As Single = value1 * MaxDBB
            Dim gain1 As Single = value2 * MaxDBB
            Dim gain2 As Single = value3 * MaxDBB
            Dim gain3 As Single = value4 * MaxDBB

            filter8.AverageGainDB = gain0
            filter9.AverageGainDB = gain1
            filter10.AverageGainDB = gain2
            filter11.AverageGainDB = gain3

        End If

    End Sub

    ''' <summary>
    ''' Raises Label35 by one step, capped at 6.
    ''' </summary>
    Private Sub Label36_Click(sender As Object, e As EventArgs) Handles Label36.Click

        Dim newValue As Integer = CInt(Label35.Text) + 1

        If newValue <= 6 Then
            Label35.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Lowers Label35 by one step, floored at -6.
    ''' </summary>
    Private Sub Label34_Click(sender As Object, e As EventArgs) Handles Label34.Click

        Dim newValue As Integer = CInt(Label35.Text) - 1

        If newValue >= -6 Then
            Label35.Text = newValue
        End If

    End Sub

    ''' <summary>
    ''' Swaps the Lime highlight between Label43 and Label44. The pair always ends with exactly one
    ''' label Lime and the other White.
    ''' </summary>
    Private Sub Label43_Click(sender As Object, e As EventArgs) Handles Label43.Click

        If Label43.ForeColor = Color.Lime Then

            Label43.ForeColor = Color.White
            Label44.ForeColor = Color.Lime

        Else

            Label43.ForeColor = Color.Lime
            Label44.ForeColor = Color.White

        End If

    End Sub

    ''' <summary>
    ''' Has the same body as Label43_Click, so clicking either label toggles the pair the same way.
    ''' </summary>
    Private Sub Label44_Click(sender As Object, e As EventArgs) Handles Label44.Click

        If Label43.ForeColor = Color.Lime Then

            Label43.ForeColor = Color.White
            Label44.ForeColor = Color.Lime

        Else

            Label43.ForeColor = Color.Lime
            Label44.ForeColor = Color.White

        End If

    End Sub

#End Region

#Region "Waveform-Draw"

    ' Diese Funktion läuft im Hintergrund auf einem Thread des Thread-Pools
    Public Async Function DrawWaveformAsync(mp3Path As String, extpicture As Integer) As Task
        ' Task.Run moves decoding and drawing off the UI thread. The returned task completes only
        ' after DrawWaveform's final Me.Invoke has run on the UI thread.
        Await Task.Run(Sub() DrawWaveform(mp3Path, extpicture))
    End Function

    ''' <summary>
    ''' Builds two bitmaps for one deck. The first is a min/max overview the size of the deck's
    ''' picture box. The second is a colormap one pixel per step of i1 wide and 51 pixels high,
    ''' padded by extpicture on the sides.
    ''' </summary>
    Private Sub DrawWaveform(mp3Path As String, extpicture As Integer)

        Dim fileUri = MediaUri(mp3Path)
        Dim keyword As String = mp3Path
        ' The deck is picked by comparing the path with SongA. Any other path, even one that
        ' matches no deck, is drawn into deck B's picture box and fields.
        Dim deckA As Boolean = keyword = SongA

        Dim tmp_im As Bitmap
        If deckA Then
            ' If() falls back to a blank bitmap only when the box has no image yet.
            tmp_im = If(pictureBoxTop.Image, New Bitmap(pictureBoxTop.Width, pictureBoxTop.Height))
        Else
            tmp_im = If(pictureBoxTop2.Image, New Bitmap(pictureBoxTop2.Width, pictureBoxTop2.Height))
        End If

        ' The picture box's image (or, before the first load, a blank one of its size) fixes the
        ' overview's width and height; its pixels are cleared below.
        Dim waveformBitmap As New Bitmap(tmp_im)
        ' waveformBitmap2 is declared outside the Using block so that the Me.Invoke after the
        ' block can still clone and dispose it.
        Dim waveformBitmap2 As Bitmap

        ' Decoding, reading and drawing run on the pool thread started by DrawWaveformAsync. Only
        ' the final assignments go through Me.Invoke, and this thread waits until they return.

                      'tricky way to draw the waveform
                      Using waveSource As IWaveSource = CodecFactory.Instance.GetCodec(fileUri)

                          ' Resampling to 44100 Hz and converting to float samples means every
                          ' file yields values in the same sample format, whatever its codec.
                          Dim source As ISampleSource = waveSource.ChangeSampleRate(44100).ToSampleSource()

                          ' This Graphics draws onto the copy, not onto the picture box's current
                          ' image.
                          Dim grp = Graphics.FromImage(waveformBitmap)
                          grp.Clear(Color.FromArgb(40, 40, 40))

                          Dim width = waveformBitmap.Width
                          Dim height = waveformBitmap.Height

                          ' Read fills up to 4096 samples per call. The last call may return
                          ' fewer, and 0 ends the loop.
                          Dim buffer = New Single(4095) {}
                          Dim read As Integer
                          Dim i1 As Integer
                          Dim beatsPerSeconds As Double

                          Dim counter As New List(Of Single)
                          Dim counter2 As New List(Of Single)

                          beatsPerSeconds = 0.5

                          'Number of beats per second, determines the length of the waveform (lower value means shorter waveform)
                          i1 = CInt(source.WaveFormat.BytesToMilliseconds(source.Length) * beatsPerSeconds)
                          ' i1 sets the colormap's width in pixels: half the value
                          ' BytesToMilliseconds returns for source.Length, with at least 1 so the
                          ' Bitmap constructor and the later division get a positive size. For
                          ' example, 180000 gives i1 = 90000.
                          If i1 < 1 Then
                              i1 = 1
                          End If

                          ' The fixed colormap height of 51 pixels also becomes waveformBitmap2's
                          ' height through sprung.
                          Dim height1 As Integer = 51

                          'Create bitmap and draw beats for Colormap
                          Dim waveformBitmap1 As Bitmap = New Bitmap(i1, height1, Imaging.PixelFormat.Format32bppArgb)

                          Dim beatColor As Color

                          ' The queue holds the RMS values of the last pufferGroesse colormap
                          ' columns, at most 20. A column counts as a beat when its RMS exceeds
                          ' 1.2 times their average.
                          Dim aa3 As New Queue(Of Double) 'Puffer initialisieren
                          Dim pufferGroesse As Integer = 20 'Größe des Vergleichspuffers (ca. 1–2 Sekunde)
                          Dim schwelle As Double = 1.2 'Empfindlichkeit

                          ' Starting far to the left ensures the first detected beat always passes
                          ' the spacing test.
                          Dim lastBeatX As Integer = -9999 'Letzter Beat-X-Wert
                          ' CInt(0.5 * 2) gives 1, so deck A needs x − lastBeatX > 1: beats at
                          ' least two columns apart.
                          Dim minBeatAbstand As Integer = CInt(beatsPerSeconds * 2) 'Mindestabstand in Pixel

                          Dim penA As New Pen(Color.DarkRed, 1)
                          Dim penB As New Pen(Color.Teal, 1)

                          ' ButtonEnabled is set through Invoke on the UI thread, before any
                          ' samples are read.
                          Me.Invoke(Sub() ButtonEnabled = True)

                          ' Lese die gesamte Audioquelle Block für Block über die Read-Methode in das Array
                          Do
                              ' The whole file is read into memory. Every sample goes into
                              ' counter, and a sparse subset goes into counter2.
                              read = source.Read(buffer, 0, buffer.Length)

                              For i = 0 To read - 1

                                  ' Once counter holds more than 265000000 values, further samples
                                  ' are dropped but reading continues until the source is
                                  ' exhausted.
                                  If counter.Count > 265000000 Then
                                      Exit For
                                  End If

                                  'Zufügen das Buffers zur Liste 265000000
                                  counter.Add(buffer(i))

                              Next

                              'Zufügen des waveformBitmap1 zur Liste
                              For i As Integer = 0 To read - 1 Step 1024

                                  If counter2.Count > 265000000 Then
                                      Exit For
                                  End If

                                  ' Only block indexes 0, 1024, 2048 and 3072 are kept, so a full
                                  ' 4096-sample block adds four values to counter2 and a short
                                  ' block adds fewer.
                                  counter2.Add(buffer(i))

                              Next

                          Loop While read > 0

                          ' These totals bound every index used below. When a total is 0, both
                          ' drawing loops exit at once and the bitmaps keep only their background.
                          Dim counterTotal As Integer = counter.Count
                          Dim counter2Total As Integer = counter2.Count

                          'Alle Punkte behandeln – unabhängig von der Breite
                          Dim counter2Ratio As Integer = Math.Max(1, counter2Total \ width)  'Ganzzahlige Teilung (Schrittweite), minimal 1, um Endlosschleifen zu vermeiden

                          'Spezielle Behandlung für die letzte Strecke: Sonderfall, wenn die Pixelanzahl unterschreitet
                          For x As Integer = 0 To width - 1

                              ' Column x covers counter2 indexes x·ratio through x·ratio + ratio,
                              ' inclusive, so neighbours share one sample. For example, 40000
                              ' values over width 800 gives ratio 50, and column 3 reads indexes
                              ' 150 to 200. i5 is clamped to the last index.
                              Dim i4 As Integer = x * counter2Ratio
                              Dim i5 As Integer = Math.Min(i4 + counter2Ratio, counter2Total - 1)

                              ' With fewer values than pixels the ratio is 1, and once i4 passes
                              ' the end the remaining columns stay background-coloured.
                              If i4 >= counter2Total Then Exit For

                              ' The start values are inverted so that the first sample in [-1, 1]
                              ' replaces both.
                              Dim min2 As Single = 1.0F 'Setzen des Startwert für PeakMin
                              Dim max2 As Single = -1.0F 'Setzen des Startwert für PeakMax
                              Dim y As Integer
                              Dim x1 As Integer

                              'Hier wird die Schleife geöffnet, mit i3 als Zählvariable
                              For i3 As Integer = i4 To i5

                                  Dim Value3 = counter2(i3)

                                  'Peaks ermitteln
                                  If Value3 < min2 Then
                                      min2 = Value3 'Abspeichern des neuen kleinsten Wertes 
                                  End If
                                  If Value3 > max2 Then
                                      max2 = Value3 'Abspeichern des neuen größeren Wertes 
                                  End If

                              Next

                              ' Amplitude 1 maps to the top and -1 to the bottom. For example,
                              ' height 100 with max2 = 0.5 gives y = 25, and min2 = -0.5 gives x1
                              ' = 75, a vertical line from 25 to 75.
                              y = CInt(((1 - max2) * height) / 2)
                              x1 = CInt(((1 - min2) * height) / 2)

                              'Das hier repräsentiert eine Art von graphischen Start der Anzeige
                              Dim l2 As Double = Math.Max(Math.Abs(min2), Math.Abs(max2))

                              ' The colour depends on the column's peak magnitude l2. Below 0.2 it
                              ' is Thistle on both decks; from 0.2 to below 0.4 it is Violet on A
                              ' or Turquoise on B; otherwise it is DarkRed on A or Teal on B.
                              If deckA Then

                                  If l2 < 0.2 Then

                                      beatColor = Color.Thistle

                                  ElseIf l2 < 0.4 Then

                                      beatColor = Color.Violet

                                  Else

                                      beatColor = Color.DarkRed

                                  End If

                              Else

                                  If l2 < 0.2 Then

                                      beatColor = Color.Thistle

                                  ElseIf l2 < 0.4 Then

                                      beatColor = Color.Turquoise

                                  Else

                                      beatColor = Color.Teal

                                  End If

                              End If

                              ' Alpha 250 keeps the overview lines nearly opaque over the dark
                              ' grey background.
                              Using linePen = New Pen(Color.FromArgb(250, beatColor))

                                  grp.DrawLine(linePen, x, y, x, x1)

                              End Using

                          Next

                          ' The overview bitmap is finished here. Only the colormap and its padded
                          ' copy remain to draw.
                          grp.Dispose()

                          'Nebenfenster waveformBitmap1 waveformBitmap2 Farben: 
                          Dim grp1 = Graphics.FromImage(waveformBitmap1)
                          ' The colormap is cleared to black, and later the padding in
                          ' waveformBitmap2 is black too, so the margins and the map blend
                          ' together.
                          grp1.Clear(Color.Black)

                          ' The colormap steps through the full-resolution list. For example,
                          ' 4000000 samples over i1 = 90000 gives a ratio of 44 samples per pixel.
                          Dim counterRatio As Integer = Math.Max(1, counterTotal \ i1)  'Ganzzahlige Teilung (Schrittweite), minimal 1, um Endlosschleifen zu vermeiden
                          ' When counter2's count equals 265000000, the ratio and, in the loop
                          ' below, the upper index come from counter2's count instead, while
                          ' values are still read from counter.
                          If counter2.Count = 265000000 Then
                              counterRatio = Math.Max(1, counter2Total \ i1)
                          End If

                          'Spezielle Behandlung für die letzte Stelle: Sonderfall, wenn die Pixelanzahl unterschreitet
                          For x As Integer = 0 To i1 - 1

                              ' As in the overview, each window is inclusive at both ends and is
                              ' clamped to the last valid index of counter.
                              Dim i4 As Integer = x * counterRatio
                              Dim i5 As Integer = Math.Min(i4 + counterRatio, counterTotal - 1)

                              If i4 >= counterTotal Then Exit For

                              If counter2.Count = 265000000 Then
                                  i5 = Math.Min(i4 + counterRatio, counter2Total - 1)
                                  If i4 >= counter2Total Then Exit For
                              End If

                              Dim min2 As Single = 1.0F 'Setzen des Startwert für PeakMin
                              Dim max2 As Single = -1.0F 'Setzen des Startwert für PeakMax
                              Dim acc As Double = 0 'RMS
                              Dim count As Integer = 0 'RMS Zähler der Werte
                              Dim y, x1 As Integer

                              For i2 As Integer = i4 To i5

                                  ' Each sample updates the peaks and adds its square to acc, so
                                  ' one pass yields both the line's extent and the column's RMS.
                                  Dim value2 As Single = counter(i2)

                                  If value2 < min2 Then
                                      min2 = value2
                                  End If

                                  If value2 > max2 Then
                                      max2 = value2
                                  End If
                                  'RMS berechnen
                                  acc += value2 * value2
                                  count += 1

                              Next

                              'Pixelpositionen berechnen
                              '(andere Skalierfaktoren bringen hier hier keine größeren Variationen)
                              y = CInt(((1 - max2 / 1.3) * height1) / 2)
                              ' Dividing by 1.3 keeps lines inside the 51-pixel height. For
                              ' example, max2 = 0.65 gives y = 13, and min2 = -0.65 gives x1 = 38.
                              ' Deck A then draws at -6 (7 to 32) and deck B at +6 (19 to 44).
                              x1 = CInt(((1 - min2 / 1.3) * height1) / 2)

                              'RMS (mittlere Lautstärke) in Dezibel
                              'RMS als Mittelwert
                              Dim rms As Double = If(count > 0, Math.Sqrt(acc / count), 0)
                              'vergleichspuffer aktualisieren
                              aa3.Enqueue(rms)
                              ' The queue is trimmed after adding, so the average includes the
                              ' current column. The first column can therefore never count as a
                              ' beat, because rms > 1.2 × rms is false.
                              If aa3.Count > pufferGroesse Then aa3.Dequeue()
                              Dim durchschnitt As Double = aa3.Average()
                              'Beat-Erkennung
                              Dim l3 As Boolean = rms > durchschnitt * schwelle
                              'Beatintensität
                              Dim l2 As Double = Math.Max(Math.Abs(min2), Math.Abs(max2))

                              ' On deck A, a beat column gets a DarkRed penA line. Other columns
                              ' are coloured by peak through Thistle, Violet, HotPink and
                              ' LightCoral, with cut points at 0.2, 0.5 and 0.7.
                              If deckA Then

                                  ' A detected beat that falls too close to the previous one is
                                  ' drawn as an ordinary peak-coloured line.
                                  If l3 AndAlso ((x - lastBeatX) > minBeatAbstand) Then
                                      lastBeatX = x
                                      grp1.DrawLine(penA, x, y - 6, x, x1 - 6)

                                  Else

                                      If l2 < 0.2 Then

                                          beatColor = Color.Thistle

                                      ElseIf l2 < 0.5 Then

                                          beatColor = Color.Violet

                                      ElseIf l2 < 0.7 Then

                                          beatColor = Color.HotPink

                                      Else

                                          beatColor = Color.LightCoral

                                      End If

                                      ' Alpha 220 lets the peak-coloured lines stand slightly back
                                      ' from the full-opacity beat lines.
                                      Using linePen = New Pen(Color.FromArgb(220, beatColor), 1)
                                          grp1.DrawLine(linePen, x, y - 6, x, x1 - 6)
                                      End Using

                                  End If

                              Else

                                  'Beat schreiben
                                  If l3 AndAlso ((x - lastBeatX) > 0) Then
                                      ' Deck B's spacing test is only > 0, so beats may fall in
                                      ' adjacent columns. Beat lines use Teal penB, and the others
                                      ' run from Thistle to DarkTurquoise.
                                      lastBeatX = x
                                      grp1.DrawLine(penB, x, y + 6, x, x1 + 6)
                                  Else

                                      If l2 < 0.2 Then

                                          beatColor = Color.Thistle

                                      ElseIf l2 < 0.5 Then

                                          beatColor = Color.Aquamarine

                                      ElseIf l2 < 0.7 Then

                                          beatColor = Color.Turquoise

                                      Else

                                          beatColor = Color.DarkTurquoise

                                      End If

                                      Using linePen = New Pen(Color.FromArgb(220, beatColor), 1)
                                          grp1.DrawLine(linePen, x, y + 6, x, x1 + 6)
                                      End Using

                                  End If

                              End If

                          Next

                          ' The colormap Graphics and both beat pens are disposed before
                          ' waveformBitmap1 is copied into the padded bitmap.
                          grp1.Dispose()
                          penA.Dispose()
                          penB.Dispose()

                          ' Schritte und Launch-Punkt berechnen
                          Dim step1 As Integer = extpicture \ 2
                          ' Both margins use the same integer half of extpicture. For example,
                          ' extpicture = 601 gives 300 on each side.
                          Dim A1 As Integer = extpicture \ 2

                          ' The padded width is the colormap width plus both margins. For example,
                          ' i1 = 90000 with margins of 300 gives 90600.
                          Dim launchpunkt As Integer = waveformBitmap1.Width + step1 + A1

                          ' The padded bitmap keeps the colormap's 51-pixel height, with no
                          ' vertical padding.
                          Dim sprung As Integer = waveformBitmap1.Height

                          ' Neue waveformBitmap erstellen
                          waveformBitmap2 = New Bitmap(launchpunkt, sprung)

                          ' The colormap is drawn at x = step1, leaving black margins of step1 and
                          ' A1 on its two sides.
                          Using grp2 As Graphics = Graphics.FromImage(waveformBitmap2)

                              ' waveformBitmap2 löschen
                              grp2.Clear(Color.Black)

                              ' waveformBitmap2 zeichnen
                              grp2.DrawImage(waveformBitmap1, step1, 0)

                          End Using

                          ' waveformBitmap1 can be disposed here because DrawImage has already
                          ' copied its pixels into waveformBitmap2.
                          waveformBitmap1.Dispose()

                      End Using

        ' All control and field updates run on the UI thread. Invoke blocks this pool thread until
        ' they finish, so DrawWaveformAsync completes only afterwards.
        Me.Invoke(Sub()

                      If deckA Then
                          ' The new overview becomes the picture box image itself, while the
                          ' fields below receive separate clones.
                          pictureBoxTop.Image = waveformBitmap
                      Else
                          pictureBoxTop2.Image = waveformBitmap
                      End If

                      If deckA Then
                          ' Each field's previous bitmap is disposed before a fresh clone replaces
                          ' it, so one image per field is held per deck.
                          _waveformBitmap?.Dispose()
                          _waveformBitmap = CType(waveformBitmap.Clone(), Bitmap)
                          _extwaveformBitmapA?.Dispose()
                          _extwaveformBitmapA = CType(waveformBitmap2.Clone(), Bitmap)
                      Else
                          _waveformBitmap2?.Dispose()
                          _waveformBitmap2 = CType(waveformBitmap.Clone(), Bitmap)
                          _extwaveformBitmap2B?.Dispose()
                          _extwaveformBitmap2B = CType(waveformBitmap2.Clone(), Bitmap)
                      End If
                      ' waveformBitmap2 can be disposed because only its clone in the deck's field
                      ' is kept.
                      waveformBitmap2.Dispose()

                  End Sub)

    End Sub

#End Region

End Class
