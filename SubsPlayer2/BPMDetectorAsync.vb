Imports CSCore.Codecs
Imports CSCore
Imports CSCore.DSP
Imports System.Numerics
''' <summary>
''' Decodes the audio once in the constructor and keeps it in memory, so each analysis call works
''' only on _samples.
''' </summary>
Public Class BPMDetectorAsync
    Implements IDisposable

    Private ReadOnly _source As ISampleSource
    Private ReadOnly _sampleRate As Integer
    Private ReadOnly _samples As Single()
    Private durationSec As Integer    '  720 = 12min *60
    Public Sub New(filePath As String)
        ' Paths that contain "http" skip the existence check and go straight to the codec factory
        ' as a URI.
        If Not filePath.Contains("http") AndAlso Not System.IO.File.Exists(filePath) Then
            Throw New System.IO.FileNotFoundException("Audio file not found.", filePath)
        End If

        ' Resampling to 44100 and mixing to mono fix the rate, so every frame and lag figure below
        ' assumes 44100 samples per second.
        _source = CodecFactory.Instance.GetCodec(MediaUri(filePath)) _
                  .ChangeSampleRate(44100) _
                  .ToSampleSource().ToMono()

        _sampleRate = _source.WaveFormat.SampleRate

        ' CInt rounds to the nearest second. The cap of 720 keeps the buffer at most 720 * 44100 =
        ' 31,752,000 values, about 127 MB of Single.
        durationSec = CInt((_source.GetMilliseconds(_source.Length) / 1000.0))
        If durationSec > 720 Then
            durationSec = 720
        End If
        Dim buffer(_sampleRate * durationSec - 1) As Single  ' get samples for the fist n seconds

        Dim read As Integer
        Dim total As Integer = 0
        ' Read may return fewer values than asked for, so the loop keeps filling from the current
        ' offset until the source returns 0 or less.
        Do
            read = _source.Read(buffer, total, buffer.Length - total)
            If read <= 0 Then Exit Do
            total += read
        Loop
        ' The stream can end before the length reported earlier, so only the values actually read
        ' are kept.
        _samples = buffer.Take(total).ToArray()
    End Sub

    ''' <summary>
    ''' Rolling state for AnalyzeWindow2. It lives on the instance, so it carries over between
    ''' calls.
    ''' </summary>
    Dim bpmHistory As New Queue(Of Double)()
    Const bpmHistorySize = 3


    Public Function AnalyzeBPM() As Double
        Dim PeaksMonoMix(bpmLearningMax - 1) As Double
        Dim allPeaks As New List(Of Double)()
        Dim PeaksMono1 As New List(Of Double)()
        Dim PeaksMono2 As New List(Of Double)()
        ' One window holds 18 * 44100 = 793,800 values. With less than 18 s of audio the loop never
        ' runs, allPeaks stays empty, and 0 is returned.
        Dim half As Integer = 18 * _sampleRate
        Dim buffer As Single() = DirectCast(_samples.Clone(), Single())
        For i As Integer = 0 To buffer.Length - half Step half
            Dim window As Single() = buffer.Skip(i).Take(half).ToArray()
            Dim bpm = AnalyzeWindow(window)
            ' Only estimates strictly between 53.5 and 160 are kept. Both peaks of every window go
            ' into one shared pool for clustering.
            If bpm.Item1 > 53.5 And bpm.Item1 < 160 Then
                PeaksMono1.Add(bpm.Item1)
                allPeaks.Add(bpm.Item1)
            End If
            If bpm.Item2 > 53.5 And bpm.Item1 < 160 Then
                PeaksMono2.Add(bpm.Item2)
                allPeaks.Add(bpm.Item2)
            End If
        Next
        ' Returns the average of the most populated cluster. A tie goes to the cluster created
        ' first.
        If allPeaks.Count = 0 Then Return 0
        Return ClusterPeaks(allPeaks)(0)
    End Function


    ' Storage for the learned BPM range
    Dim learnedBpmRange As String = Nothing
    '    Storage for BPM learning, so, potentially, the first beats isn't the most significant one
    Dim bpmLearningCount As Integer = 0
    Const bpmLearningMax As Integer = 12 'Max vals
    '   Storage for determining if learnedBpmRange is a stable value
    Dim bpmRangeStableCount As Integer = 0
    Const bpmRangeStableThreshold As Integer = 4
    ''' <summary>
    ''' Smooths successive estimates with a median of the last three values, then classes the result
    ''' as low (&lt;81), mid or high (&gt;140).
    ''' </summary>
    Private Function AnalyzeWindow2(buffer As Single()) As Double

        Dim newBPM As Double


        Dim overlap = 2048


        Dim onsets = ComputeSpectralFlux1(buffer, _sampleRate, overlap)

        Dim bpmEstimate = EstimateBpmFromEnvelope(onsets, _sampleRate, overlap)

        newBPM = RefineBpmWithOnsets(bpmEstimate, onsets, _sampleRate, overlap)

        ' Step 2: Stabilize estimate using rolling BPM median
        bpmHistory.Enqueue(newBPM)
        ' Keeps at most bpmHistorySize (3) entries, dropping the oldest first.
        If bpmHistory.Count > bpmHistorySize Then
            bpmHistory.Dequeue()
        End If

        ' Compute rolling BPM median
        Dim sortedBpmHistory = bpmHistory.OrderBy(Function(v) v).ToList()
        Dim medianBpm As Double
        Dim midIndex = sortedBpmHistory.Count \ 2
        ' With an even count the median is the mean of the two middle values: {120, 124} gives
        ' 122.
        If sortedBpmHistory.Count Mod 2 = 0 Then
            medianBpm = (sortedBpmHistory(midIndex - 1) + sortedBpmHistory(midIndex)) / 2
        Else
            medianBpm = sortedBpmHistory(midIndex)
        End If

        ' Step 3: Stabilize estimate using rolling base BPM range
        Dim tempRange As String
        ' Determine base BPM range for current value
        If medianBpm < 81 Then
            tempRange = "low"
        ElseIf medianBpm > 140 Then
            tempRange = "high"
        Else
            tempRange = "mid"
        End If

        ' Determine base BPM range
        If learnedBpmRange Is Nothing AndAlso bpmLearningCount < bpmLearningMax Then
            ' Wait until we have a base BPM value
            bpmLearningCount += 1
            ' learnedBpmRange is set on the first call, so this branch runs only once per
            ' instance.
            learnedBpmRange = tempRange
            bpmRangeStableCount = 1

        Else
            ' Determine if base BPM range is a stable value
            If tempRange = learnedBpmRange Then
                bpmRangeStableCount += 1
            Else
                bpmRangeStableCount = 1
                learnedBpmRange = tempRange
            End If

            ' If we have a stable BPM range, use the median value for the range
            If bpmRangeStableCount >= bpmRangeStableThreshold Then
                learnedBpmRange = tempRange
            End If
        End If


        ' Adjust final estimate based on learned BPM range, so we select from above / below
        ' Use learned range (if available) for this calculation
        Select Case learnedBpmRange
            Case "low"
                If medianBpm > 100 Then
                    medianBpm /= 2
                End If
            Case "high"
                If medianBpm < 120 Then
                    medianBpm *= 2
                End If
        End Select

        Return medianBpm
    End Function
    ''' <summary>
    ''' The frame is twice the hop, so consecutive frames overlap by half. For hop 2048 the frame is
    ''' 4096 values and covers about 93 ms at 44100 Hz.
    ''' </summary>
    Private Function ComputeSpectralFlux1(samples As Single(), sampleRate As Integer, hopSize As Integer) As Double()

        Dim windowSize As Integer = hopSize * 2 ' doubling the window size for better frequency resolution
        ' Samples past the end of the last frames are zero-filled, not skipped.
        Dim frameCount As Integer = (samples.Length \ hopSize) - 1
        'sampleRate: The sample rate of the audio
        'windowSize: The window size used during spectral flux computation
        'hopSize: The hop size used during spectral flux computation


        Dim onsets(frameCount - 1) As Double
        ' Starts at zero, so the first frame's flux is the sum of all its magnitudes.
        Dim previousSpectrum(windowSize \ 2 - 1) As Double

        Dim input(windowSize - 1) As Double
        ' RealFFT reads the array as interleaved re/im pairs. The 4096 inputs therefore give 2048
        ' complex outputs, which are read back in pairs below.
        Dim fft As New LomontFFT


        ' Loop through each frame
        For frame As Integer = 0 To frameCount - 1

            ' Apply window to input signal
            For i As Integer = 0 To windowSize - 1
                Dim n As Integer = frame * hopSize + i
                If n < samples.Length Then
                    input(i) = samples(n) * (0.5D - 0.5D * Math.Cos(2 * Math.PI * i / (windowSize - 1)))
                Else
                    input(i) = 0
                End If
            Next

            ' Compute the spectrum using Fast Fourier Transform
            fft.RealFFT(input, True)

            Dim currentSpectrum(windowSize \ 2 - 1) As Double
            For i As Integer = 0 To currentSpectrum.Length - 1
                Dim re As Double = input(2 * i)
                Dim im As Double = input(2 * i + 1)
                currentSpectrum(i) = Math.Sqrt(re * re + im * im)
            Next


            ' Compute the spectral flux as the sum of the positive differences between consecutive frames
            Dim flux As Double = 0

            For i As Integer = 0 To currentSpectrum.Length - 1
                Dim diff As Double = currentSpectrum(i) - previousSpectrum(i)
                If diff > 0 Then
                    flux += diff
                End If
            Next
            onsets(frame) = flux

            ' Update the previous spectrum for the next iteration
            System.Array.Copy(currentSpectrum, previousSpectrum, currentSpectrum.Length)
        Next

        ' Normalize the spectral flux values
        Dim maxFlux As Double = onsets.Max()
        ' A silent buffer has a maximum of 0 and is left as zeros instead of dividing by zero.
        If maxFlux > 0 Then
            For i As Integer = 0 To onsets.Length - 1
                onsets(i) /= maxFlux
            Next
        End If

        Return onsets
    End Function

    ''' <summary>
    ''' Frames start hopSize apart and are zero-padded past the end. 18 s at hop 1024 gives
    ''' Ceiling(793,800 / 1024) - 1 = 775 frames.
    ''' </summary>
    Private Function ComputeSpectralFlux(buffer As Single(), frameSize As Integer, hopSize As Integer) As Double()

        Dim frameCount As Integer = CInt(Math.Ceiling(buffer.Length / hopSize)) - 1
        Dim spectralFlux(frameCount - 1) As Double

        Dim window(frameSize - 1) As Double
        For i As Integer = 0 To frameSize - 1
            window(i) = 0.5 - 0.5 * Math.Cos(2 * Math.PI * i / (frameSize - 1))
        Next

        Dim previousSpectrum(frameSize \ 2 - 1) As Double
        For f As Integer = 0 To frameCount - 1
            Dim complexSignal(frameSize - 1) As Complex
            Dim offset = f * hopSize
            For i As Integer = 0 To frameSize - 1
                Dim index = offset + i
                If index < buffer.Length Then
                    complexSignal(i) = New Complex(buffer(index) * window(i), 0)
                Else
                    complexSignal(i) = Complex.Zero
                End If
            Next

            'Call the custom FFT implementation
            FFT(complexSignal)

            Dim currentSpectrum(frameSize \ 2 - 1) As Double
            For i As Integer = 0 To currentSpectrum.Length - 1
                currentSpectrum(i) = Math.Sqrt(complexSignal(i).Real * complexSignal(i).Real + complexSignal(i).Imaginary * complexSignal(i).Imaginary)
                ' Every magnitude is scaled by the same factor, so every flux value scales by 1.5
                ' as well, and the normalisation below removes it.
                currentSpectrum(i) *= 1.5
            Next
            ' Calculate the spectral flux as the sum of the positive differences between consecutive frames
            Dim flux As Double = 0
            For i As Integer = 0 To currentSpectrum.Length - 1
                Dim diff = currentSpectrum(i) - previousSpectrum(i)
                If diff > 0 Then
                    flux += diff
                End If
            Next
            spectralFlux(f) = flux

            Array.Copy(currentSpectrum, previousSpectrum, currentSpectrum.Length)


            ' currentSpectrum is allocated anew each frame, so holding its reference is not
            ' overwritten by the next frame.
            previousSpectrum = currentSpectrum
        Next

        ' Normalize the spectral flux values
        Dim maxFlux As Double = spectralFlux.Max()
        If maxFlux > 0 Then
            For i As Integer = 0 To spectralFlux.Length - 1
                spectralFlux(i) /= maxFlux
            Next
        End If

        Return spectralFlux
    End Function


    ''' <summary>
    ''' Folds the estimate once toward 53.5..160, then tries half, same and double, and considers
    ''' only candidates within 54.15..160. If none qualifies, the folded value is returned.
    ''' </summary>
    Private Function RefineBpmWithOnsets(estimatedBpm As Double, envelope() As Double, sampleRate As Integer, hopSize As Integer) As Double
        Dim bpm = estimatedBpm
        ' Only a single fold is applied: 20 becomes 40 and stays below the range.
        If bpm < 53.5 Then bpm *= 2    ' realistically?
        If bpm > 160 Then bpm /= 2

        ' Define candidate BPM values (original, halved, doubled)
        Dim candidateBpms As Double() = {bpm / 2, bpm, bpm * 2}
        Dim bestBpm As Double = bpm
        Dim bestStability As Double = Double.MinValue

        ' Evaluate onset stability for each candidate BPM
        For Each candidateBpm As Double In candidateBpms
            If candidateBpm < 54.15 OrElse candidateBpm > 160 Then Continue For
            Dim stability As Double = EvaluateOnsetStability(candidateBpm, envelope, sampleRate, hopSize)
            If stability < bestStability Then
                bestStability = stability
                bestBpm = candidateBpm
            End If
        Next

        Return bestBpm
    End Function

    ''' <summary>
    ''' Scores a tempo by the variance of onset spacing measured in beats. Lower means steadier, and
    ''' Double.MaxValue is the worst score.
    ''' </summary>
    Private Function EvaluateOnsetStability(bpm As Double, envelope() As Double, sampleRate As Integer, hopSize As Integer) As Double
        ' This counts envelope frames, not samples: at 120 BPM and hop 1024, CInt(0.5 * 44100 /
        ' 1024) = 22.
        Dim samplesPerBeat As Integer = CInt((60 / bpm) * sampleRate / hopSize)
        Dim onsets As New List(Of Integer)

        ' Detect onsets as local maxima in the energy envelope
        For i As Integer = 1 To envelope.Length - 2
            If envelope(i) > envelope(i - 1) AndAlso envelope(i) > envelope(i + 1) Then
                onsets.Add(i)
            End If
        Next

        ' Calculate the average interval between onsets
        If onsets.Count < 2 Then Return Double.MaxValue
        Dim onsetIntervals As New List(Of Double)
        For i As Integer = 1 To onsets.Count - 1
            onsetIntervals.Add((onsets(i) - onsets(i - 1)) / samplesPerBeat)
        Next
        Dim averageInterval As Double = onsetIntervals.Average()

        ' Return the variance of the intervals as a measure of stability
        Return onsetIntervals.Sum(Function(d) (d - averageInterval) ^ 2) / onsetIntervals.Count
    End Function

    ''' <summary>
    ''' Picks the envelope lag with the highest autocorrelation inside the tempo range and converts
    ''' it to BPM.
    ''' </summary>
    Private Function EstimateBpmFromEnvelope(envelope() As Double, sampleRate As Integer, overlap As Integer) As Double
        ' Define the range of possible BPM values
        Dim minBpm As Double = 53.5
        Dim maxBpm As Double = 160.0

        ' Envelope frames per second: 44100 / 2048 = 21.53.
        Dim overlapduration = CDbl(sampleRate / overlap)


        ' Convert BPM range to lag range (number of frames)
        Dim minLag As Integer = CInt(overlapduration * 60D / maxBpm)
        ' Lags 8..24: lag 8 gives 161.5 BPM and lag 24 gives 53.8 BPM.
        Dim maxLag As Integer = CInt(overlapduration * 60D / minBpm)

        ' Calculate autocorrelation for lags within the specified range
        Dim bestLag As Integer = minLag
        Dim bestScore As Double = Double.MinValue

        For lag As Integer = minLag To maxLag
            Dim score As Double = 0
            ' The sum is not divided by its term count, so longer lags add up fewer products.
            For i As Integer = 0 To envelope.Length - lag - 1
                score += envelope(i) * envelope(i + lag)
            Next
            ' The strict comparison keeps the shortest lag on a tie.
            If score > bestScore Then
                bestScore = score
                bestLag = lag
            End If
        Next

        ' Convert the best lag to BPM
        Dim estimatedBpm As Double = 60 * overlapduration / bestLag

        ' Adjust BPM if it's outside the typical range
        If estimatedBpm < minBpm Then
            estimatedBpm *= 2
        ElseIf estimatedBpm > maxBpm Then
            estimatedBpm /= 2
        End If

        Return estimatedBpm


    End Function
    ''' <summary>
    ''' Builds an onset envelope (2048-point frames, hop 1024), takes the FFT of that envelope, and
    ''' reads the two strongest periodicities between 0.5 and 4 Hz (30 to 240 BPM).
    ''' </summary>
    Private Function AnalyzeWindow(buffer As Single()) As (BPM1 As Double, BPM2 As Double)
        Dim fftSize = 2048
        Dim overlap As Integer = CInt(fftSize / 2)


        ' Envelope frames per second: 44100 / 1024 = 43.07.
        Dim overlapDuration = _sampleRate / overlap

        Dim onsets = ComputeSpectralFlux(buffer, fftSize, overlap)

        ' need n power of two, pad with zero

        ' frequencyResolution è la risoluzione in frequenza L'FFT (ovvero quanti Hz ci sono tra ogni bin dell'FFT).
        ' sampleRate: La frequenza di campionamento dell'audio (ad es. sampleRate).
        ' fftBins: Questo è il numero di bin che sono stati calcolati durante l'FFT

        '    e hai la frequenza di campionamento (sampleRate), puoi calcolare la risoluzione in frequenza:

        ' In generale, minore è la risoluzione in frequenza, maggiore sarà la capacità di distinguere frequenze vicine tra loro, ma allo stesso tempo sarà necessario analizzare un segmento più lungo del segnale audio.
        'La risoluzione in frequenza è un parametro chiave nell'analisi ritmica perché definisce quanto sarà accurata la rilevazione del tempo.
        'Minore lunghezza → lunghezza in campioni più corta → Risoluzione più grossolana, ma analisi più veloce.
        'Maggiore lunghezza → Più campioni nel blocco FFT → Risoluzione più fine.

        Dim fftBins = 1
        ' Next power of two at or above the frame count, as FFT requires: 775 frames gives 1024.
        While fftBins < onsets.Length
            fftBins *= 2
        End While

        ' Entries past onsets.Length stay Complex.Zero as padding.
        Dim complexSignal(fftBins - 1) As Complex
        For i As Integer = 0 To onsets.Length - 1
            complexSignal(i) = New Complex(onsets(i), 0)
        Next
        FFT(complexSignal)


        'Calculate magnitude spectrum
        Dim frequencyResolution = overlapDuration / fftBins

        ' Convert BPM to frequency (Hz)
        '2.2 Hz corrisponde a circa 132 BPM (ottima risposta ritmica)
        '3.2 Hz vs 2.2 Hz: Se l’intervallo tra i picchi è 0.3 secondo (3.2 Hz), il pezzo è più mosso e orientato verso il 160 BPM.
        '2.2 Hz: Un intervallo tra picchi di 0.45 secondo (2.2 Hz) suggerisce un pezzo più lento,
        Dim lowFreq As Double = 0.5 ' Minimum frequency (in Hz)
        Dim highFreq As Double = 4

        ' With 1024 bins the resolution is 43.07 / 1024 = 0.0421 Hz, so the search covers bins
        ' CInt(11.9) = 12 through CInt(95.1) = 95.
        Dim lowBin = CInt(lowFreq / frequencyResolution) ' Convert to bin index
        Dim highBin = CInt(highFreq / frequencyResolution) ' Convert to bin index

        ' Find the two largest peaks
        Dim peak1 As Double = 0
        Dim peak1Index = 0
        Dim peak2 As Double = 0
        Dim peak2Index = 0
        For i As Integer = lowBin To highBin
            Dim magnitude = Math.Sqrt(complexSignal(i).Real * complexSignal(i).Real + complexSignal(i).Imaginary * complexSignal(i).Imaginary)

            ' A new maximum moves the previous maximum into second place. If every magnitude is 0,
            ' both indices stay 0.
            If magnitude > peak1 Then
                peak2 = peak1
                peak2Index = peak1Index
                peak1 = magnitude
                peak1Index = i
            ElseIf magnitude > peak2 Then
                peak2 = magnitude
                peak2Index = i
            End If
        Next

        ' Calculate the BPM from each peak
        Dim bpm1Hz As Double = peak1Index * frequencyResolution  'Hz
        ' Bin to BPM is index * resolution * 60: bin 48 gives 48 * 0.0421 * 60 = 121.1 BPM.
        Dim bpm2 As Double = peak2Index * frequencyResolution  'Hz
        Dim bpm1 As Double = bpm1Hz * 60
        Dim bpm1BPM = bpm1Hz * 60
        Dim bpm2BPM = bpm2 * 60

        If String.Format("{0:F2}", bpm1BPM) = 30.09 AndAlso String.Format("{0:F2}", bpm2BPM) <> 30.09 Then
            bpm1BPM = bpm2BPM
            bpm1 = bpm2BPM
        ElseIf String.Format("{0:F2}", bpm1BPM) <> 30.09 AndAlso String.Format("{0:F2}", bpm2BPM) = 30.09 Then
            bpm2BPM = bpm1BPM
        ElseIf String.Format("{0:F2}", bpm1BPM) = 30.09 AndAlso String.Format("{0:F2}", bpm2BPM) = 30.09 Then
            bpm1 = 0
            bpm2BPM = 0
        End If


        ' do we have doubled BPM due to FFT overtones?
        If bpm1BPM > 148.8 AndAlso Math.Abs(bpm1BPM / 2 - bpm2BPM) < 5 Then
            ' Only the first matching rule applies. Each rule compares the top peak with the
            ' second one to undo half, double or quadruple picks.
            bpm1 = bpm1 / 2
        ElseIf bpm1BPM < 32.5 And bpm2BPM < bpm1BPM + 5 Then
            bpm1 = bpm1 * 4
        ElseIf bpm1BPM < 45 AndAlso Math.Abs(bpm1BPM * 4 - bpm2BPM) < 5 AndAlso bpm2BPM > 115 AndAlso bpm2BPM < 130 Then
            bpm1 = bpm1 * 2
        ElseIf bpm1BPM < 63.5 AndAlso Math.Abs(bpm1BPM * 2 - bpm2BPM) < 5 Then
            bpm1 = bpm1 * 2
        ElseIf bpm1BPM < 63.5 AndAlso Math.Abs(bpm1BPM * 2 - bpm2BPM / 2) < 5 Then
            bpm1 = bpm1 * 2
        End If

        If bpm1 < 61 And bpm1 < bpm1BPM + 5 Then
            bpm1 = bpm1 * 2
        End If
        If bpm1 > 148.80 Then
            bpm1 = bpm1 / 2
        End If


        If bpm2BPM < 86 AndAlso bpm2BPM > bpm1 + 11 AndAlso bpm1 < 60 Then
            bpm1 = bpm1 * 2
        End If


        ' The first estimate is refined against the onset envelope at hop 1024. The second is only
        ' folded below.
        Dim bpm1Onset As Double = RefineBpmWithOnsets(bpm1, onsets, _sampleRate, overlap)


        If bpm2BPM > 148.8 Then
            bpm2BPM = bpm2BPM / 2
        End If

        If bpm2BPM > 53.5 AndAlso bpm2BPM < 54.1 Then
            bpm2BPM = bpm2BPM * 2
        End If

        ' One fold each way, toward 54.1..148.8.
        If bpm1Onset < 54.1 Then
            bpm1Onset = bpm1Onset * 2
        End If
        If bpm1Onset > 148.8 Then
            bpm1Onset = bpm1Onset / 2
        End If

        If bpm2BPM < 54.1 Then
            If Math.Abs(bpm1Onset - bpm2BPM * 2) < 5 OrElse Math.Abs(bpm1Onset - bpm2BPM * 4) < 5 Then
                bpm2BPM = bpm2BPM * 2
            End If

        End If

        ' Item1 is the refined top peak. Item2 is the second peak after folding.
        Return (bpm1Onset, bpm2BPM)
    End Function


    Function AnalyzeBPM_old() As Double
        'Audio analysis

        Dim buffer As Single() = DirectCast(_samples.Clone(), Single())

        Dim windowSize As Integer = 4096
        ' hop has to be less than windowSize to overlap windows, more accurancy
        Dim hopSize As Integer = CInt(windowSize / 1.1)
        Dim windowLengthInSeconds As Double = CDbl(_sampleRate / hopSize)

        Dim numberOfWindow As Integer = CInt(buffer.Length / hopSize)


        Dim Avgvolume(numberOfWindow - 1) As Double
        Dim window(windowSize - 1) As Double ' hann window buffer
        For i As Integer = 0 To windowSize - 1 ' prepare the window
            window(i) = 0.5D - 0.5D * Math.Cos(2 * Math.PI * i / (windowSize - 1))

        Next

        Dim beatsFactor As Single = hopSize / _sampleRate

        ' compute the volume of each window
        For w As Integer = 0 To numberOfWindow - 1

            Dim ampl As Double = 0
            For n As Integer = 0 To windowSize - 1
                Dim index As Integer = w * hopSize + n
                If index >= buffer.Length Then
                    Exit For
                End If
                Dim value As Double = buffer(index) * window(n)
                ampl += value * value ' value squared
            Next

            Avgvolume(w) = Math.Sqrt(ampl / windowSize)

        Next
        Dim lowFreq As Double = 0.5 ' Minimum frequency (in Hz)
        Dim highFreq As Double = 2.9

        Dim myFilter = MakeBandPass(lowFreq, highFreq, CInt(windowLengthInSeconds))

        For i As Integer = 0 To Avgvolume.Length - 1
            Avgvolume(i) = myFilter.Process(Avgvolume(i))
        Next

        Dim averageVolume As Double = Avgvolume.Average()


        ' Derivative
        Dim derivate(Avgvolume.Length - 1) As Double
        For i As Integer = 1 To Avgvolume.Length - 2
            If Avgvolume(i) > Avgvolume(i - 1) AndAlso Avgvolume(i) > Avgvolume(i + 1) Then
                Avgvolume(i) = 1
            Else
                Avgvolume(i) = 0
            End If

        Next

        Return (0)

    End Function


#Region "Utilities"

    Public Shared Function MakeBandPass(lowFreq As Double, highFreq As Double, sampleRate As Integer) As BiQuadFilterPro
        ' Calculate the center frequency and bandwidth from the provided low and high frequencies
        Dim centerFreq As Double = (lowFreq + highFreq) / 2.0
        Dim bandwidth As Double = highFreq - lowFreq

        ' Calculate Q from bandwidth and center frequency
        Dim Q As Double = centerFreq / bandwidth


        ' A floor on Q. highFreq must exceed lowFreq: 0.5..2.9 Hz gives centre 1.7, bandwidth 2.4
        ' and Q 0.708.
        If Q < 0.1 Then Q = 0.1

        ' Create and return the band-pass filter using the calculated parameters
        Return BiQuadFilterPro.BandPassFilter(sampleRate, centerFreq, Q)
    End Function

    ''' <summary>
    ''' Greedy clustering. A peak joins the first existing key within 7 BPM, otherwise it starts a
    ''' cluster keyed by its rounded value. Example: 120.3, 122.1, 60.2, 124.0 returns {122.13,
    ''' 60.2}.
    ''' </summary>
    Private Function ClusterPeaks(peaks As List(Of Double)) As List(Of Double)

        Dim _clusters As New Dictionary(Of Integer, List(Of Double))()
        ' Clustering logic to group nearby peaks together and select the one that gets picked the most
        Dim clusteringThreshold = 7

        For Each peak In peaks
            Dim foundCluster = False
            For Each key In _clusters.Keys.ToList()
                If Math.Abs(peak - key) < clusteringThreshold Then
                    ' Peak is within the clustering threshold of a previous peak
                    _clusters(key).Add(peak)
                    foundCluster = True
                    Exit For
                End If
            Next

            If Not foundCluster Then
                ' Peak is not within the clustering threshold of any previous peaks
                _clusters.Add(CInt(peak), New List(Of Double)() From {peak})
            End If
        Next


        ' Sort the _clusters dictionary by the count of items in each group, in descending order
        Dim sortedClusters = _clusters.OrderByDescending(Function(g) g.Value.Count).ToList()

        ' Select the peak value from each of the sorted _clusters
        Dim selectedPeaks As New List(Of Double)
        For Each cluster In sortedClusters
            selectedPeaks.Add(cluster.Value.Average())
        Next

        Return selectedPeaks
    End Function
    Private Function ClusterStrings(values As List(Of String)) As List(Of String)
        ' This dictionary contains strings as keys and a list of identical strings as values
        Dim _clusters As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

        ' Clustering the strings
        For Each value As String In values
            If Not String.IsNullOrWhiteSpace(value) Then
                If Not _clusters.ContainsKey(value) Then
                    _clusters(value) = New List(Of String)()
                End If
                _clusters(value).Add(value)
            End If
        Next

        ' Sort the _clusters dictionary by the count of items in each group, in descending order
        Dim sortedClusters = _clusters.OrderByDescending(Function(g) g.Value.Count).ToList()

        ' Select the first string from each of the sorted _clusters
        Dim selectedStrings As New List(Of String)
        For Each cluster In sortedClusters
            selectedStrings.Add(cluster.Key)
        Next

        Return selectedStrings
    End Function
    ''' <summary>
    ''' In-place Complex FFT (radix-2). Data.Length must be power of 2.
    ''' </summary>
    Private Sub FFT(buffer As Complex())
        Dim n = buffer.Length
        ' Zero and one both pass this test and leave the buffer unchanged.
        If (n And (n - 1)) <> 0 Then
            Throw New ArgumentException("FFT length must be a power of two.")
        End If

        ' Determina log2(n)
        Dim m = 0, tmp = n
        ' m = log2(n): 1024 gives 10.
        While tmp > 1 : tmp >>= 1 : m += 1 : End While
        ' Bit reversal
        Dim j = 0,
        i = 0
        While i < n - 1
            If i < j Then
                Dim tmpC = buffer(i)
                buffer(i) = buffer(j)
                buffer(j) = tmpC
            End If

            Dim k = n >> 1
            While k <= j
                j -= k
                k >>= 1
            End While

            j += k
            i += 1
        End While

        ' Cooley-Tukey butterfly
        Dim len = 2
        ' halfLen holds the whole block size here, 2, 4 and so on up to n, and paired entries sit
        ' halfLen \ 2 apart.
        For stage = 1 To m
            Dim halfLen = len
            len <<= 1

            ' The negative angle makes this a forward transform. The output is not scaled.
            Dim angle = -2.0 * Math.PI / halfLen
            Dim wRe = Math.Cos(angle)
            Dim wIm = Math.Sin(angle)

            For k0 = 0 To n - 1 Step halfLen
                Dim cw = Complex.One
                For k1 = 0 To halfLen \ 2 - 1
                    Dim u = buffer(k0 + k1 + halfLen \ 2)
                    Dim v = cw * u
                    Dim t = buffer(k0 + k1)
                    buffer(k0 + k1) = t + v
                    buffer(k0 + k1 + halfLen \ 2) = t - v
                    cw *= New Complex(wRe, wIm)
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Releases only the decoder. AnalyzeBPM reads _samples alone, so it still works after
    ''' disposal.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _source?.Dispose()
    End Sub
#End Region
    ''' <summary>
    ''' Runs the CPU-bound analysis on the thread pool so the calling UI thread is not blocked.
    ''' </summary>
    Public Async Function AnalyzeBPMAsync() As Task(Of Double)
        Return Await Task.Run(Function() AnalyzeBPM())
    End Function
End Class
