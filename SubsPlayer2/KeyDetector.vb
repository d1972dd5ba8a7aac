Imports System.Math
Imports System.IO
Imports CSCore
Imports CSCore.Codecs

''' <summary>
''' The constructor decodes up to 12 minutes of audio into memory at 44.1 kHz. AnalyzeKey then
''' estimates a key for each 4-second window and returns the Camelot code with the highest summed
''' confidence.
''' </summary>
Public Class KeyDetectorAsync
    Implements IDisposable

    Private ReadOnly _source As ISampleSource
    Private ReadOnly _sampleRate As Integer
    Private ReadOnly _samples As Single()
    Dim durationSec As Integer ' durasi sample audio
    Private Const MIN_NOTE As Integer = 24 '   C1 ≈ 32 Hz — cukup rendah tapi masih akurat. Cocok untuk beat ringan–techno
    Private Const MAX_NOTE As Integer = 108 '  C8 ≈ 4186 Hz — cukup tinggi untuk deteksi piano, vokal, atau synth high note.

    Public Sub New(filePath As String)
        ' akses URL dan file lokal
        If Not filePath.Contains("http") AndAlso Not File.Exists(filePath) Then
            Throw New FileNotFoundException("Audio file not found.", filePath)
        End If

        Dim uri As Uri = MediaUri(filePath)

        ' Decode audio langsung dari URL atau file lokal
        Dim original As IWaveSource = CodecFactory.Instance.GetCodec(uri).
                                  ChangeSampleRate(44100)
        _source = original.ToSampleSource().ToMono()
        _sampleRate = _source.WaveFormat.SampleRate

        durationSec = CInt(_source.GetMilliseconds(_source.Length) / 1000)
        If durationSec > 720 Then durationSec = 720 ' batas maksimum 12 menit
        ' The buffer size is sampleRate times whole seconds, e.g. 44100 × 720 = 31,752,000 floats
        ' (about 127 MB) at the cap.
        Dim buffer(_sampleRate * durationSec - 1) As Single
        Dim read As Integer
        Dim totalRead As Integer = 0

        ' Read may return fewer samples than asked, so the loop runs until the buffer is full or
        ' the stream ends.
        Do
            read = _source.Read(buffer, totalRead, buffer.Length - totalRead)
            If read <= 0 Then Exit Do
            totalRead += read
        Loop

        ' A stream shorter than its reported length leaves only the samples actually read.
        _samples = buffer.Take(totalRead).ToArray() ' simpan data audio ke array
    End Sub

    Private Function NoteFrequency(midiNote As Integer) As Double
        ' MIDI 69 gives 440 Hz, 57 gives 220 Hz and 60 gives about 261.63 Hz.
        Return 440.0 * 2 ^ ((midiNote - 69) / 12) ' konversi nada MIDI ke Hz
    End Function
    Public Function AnalyzeKey() As String
        ' Hitung chroma total
        Dim chromaAccum(11) As Double

        ' Tambahkan: Chroma per 4 detik
        Dim windowSizeSec As Integer = 4
        Dim samplesPerWindow As Integer = _sampleRate * windowSizeSec
        Dim keyFrames As New List(Of CamelotResult)

        Dim copySamples As Single() = CType(_samples.Clone(), Single())

        ' Only whole windows are analysed. Audio shorter than one window (176,400 samples) gives
        ' no frames and "Unknown"; 10 s gives windows at 0 and 176,400.
        For offset = 0 To copySamples.Length - samplesPerWindow Step samplesPerWindow
            Dim window = copySamples.Skip(offset).Take(samplesPerWindow).ToArray()
            Dim chromaWindow = ComputeChromaCQT(window, _sampleRate)

            ' Normalisasi energi chroma berdasarkan RMS (Root Mean Square)
            Dim rms As Double = Sqrt(window.Sum(Function(x) x * x) / copySamples.Length)
            ' ini untuk meratakan level chroma agar tidak bias terhadap amplitudo tinggi
            Dim chromaNormalized(11) As Double

            For i = 0 To 11
                chromaAccum(i) += chromaWindow(i) * rms
                chromaNormalized(i) += chromaWindow(i) * rms ' tambahkan weight seperti biasa
            Next

            ' A silent window gives an all-zero vector, every correlation is 0, and confidence is
            ' 0, so it adds no weight in the vote.
            Dim camelotRes As CamelotResult = EstimateCamelot(chromaNormalized) ' estimasi kunci berdasarkan chroma yang sudah dinormalisasi
            keyFrames.Add(camelotRes)
        Next

        ' Tambahan: clustering hasil estimasi kunci
        If keyFrames.Count = 0 Then Return "Unknown"

        Dim smoothedKey = EstimateCamelot(chromaAccum)
        ' This returns a Camelot code such as "8A", or "??" when no window's key maps to one.
        Return ClusterWeightedKeys(keyFrames)

    End Function

    Private Function Normalize(v As Double()) As Double()
        Dim norm = Sqrt(v.Sum(Function(x) x * x))
        ' A zero vector is returned unchanged rather than divided by zero.
        If norm = 0 Then Return v
        Return v.Select(Function(x) x / norm).ToArray()
    End Function

    Private Function GoertzelMagnitude(samples() As Single, sampleRate As Integer, targetFreq As Double) As Double
        Dim N As Integer = samples.Length
        ' E.g. N = 176,400, f = 440 Hz, fs = 44,100 gives k = 1760.5.
        Dim k As Double = 0.5 + (N * targetFreq / sampleRate) 'Ini adalah bin terdekat dari targetFreq. Alasan ada 0.5 adalah agar posisi k tidak integer, yang bisa menyebabkan "spectral leakage".
        Dim omega As Double = (2.0 * PI * k) / N
        Dim cosw As Double = Cos(omega)
        Dim sinw As Double = Sin(omega)
        'Mengambil bagian real dan imajiner dari transformasi spektrum, ini representasi frekuensi target.
        Dim coeff As Double = 2 * cosw
        Dim q0 As Double = 0.0, q1 As Double = 0.0, q2 As Double = 0.0

        ' The Goertzel recurrence costs one pass over all samples for every note tested.
        For Each sampleValue In samples
            Dim s As Double = sampleValue
            q0 = coeff * q1 - q2 + s
            q2 = q1
            q1 = q0
        Next

        'Mengambil real dan imajiner
        Dim real As Double = q1 - q2 * cosw
        Dim imag As Double = q2 * sinw

        'Hitung magnitude final (utk CQT)
        Return Sqrt(real * real + imag * imag)

    End Function

    Private Function ComputeChromaCQT(samples As Single(), sampleRate As Integer) As Double()
        Dim chroma(11) As Double ' untuk 12 nada dalam satu oktaf (C, C#, D, D#, E, F, F#, G, G#, A, A#, B)

        For midi As Integer = MIN_NOTE To MAX_NOTE
            Dim freq As Double = NoteFrequency(midi)
            ' Only MIDI 42 (about 92.5 Hz) to 83 (about 987.8 Hz) pass this filter, so MIN_NOTE
            ' and MAX_NOTE have no effect beyond it.
            If freq < 92 OrElse freq > 1020 Then Continue For
            '     12-TET (Twelve Tone Equal Temperament): Membagi satu oktaf menjadi 12 bagian
            '     12 = Jumlah nada dalam satu oktaf (C, C#, D, ..., B)
            Dim magnitude As Double = GoertzelMagnitude(samples, sampleRate, freq)
            If freq < 150 Then
                magnitude *= 1.4 'lowbass bantu bass kick dan sub-bass
            ElseIf freq < 400 Then
                magnitude *= 1.25 ' sedikit boost untuk vocal range bawah
            End If
            ' ===  Perkuatan spesifik untuk oktaf bawah dan oktaf tengah-bawah ===

            If midi < 48 Then
                magnitude *= 2.5 ' boost kuat untuk nada sangat bawah (bass)
            ElseIf midi < 60 Then
                magnitude *= 1.8 ' sedikit penguatan di atas oktaf 2
            End If

            ' Index 0 is C because MIDI 60 is C.
            Dim ch As Integer = midi Mod 12
            If ch < 0 Then ch += 12

            ' MIDI 42 gets weight 0.38 and MIDI 83 gets 0.13, so no bin reaches full weight.
            Dim weight As Double = 1.0 / (1.0 + Math.Pow(midi - MIN_NOTE, 1.2) * 0.05) ' pelemahan ringan untuk nada tinggi
            chroma(ch) += magnitude * weight
        Next
        ' Hapus DC offset chroma sebelum normalisasi
        Dim mean = chroma.Average()
        For i = 0 To 11
            chroma(i) -= mean
        Next
        ' Menghilangkan DC offset biasanya dilakukan sebelum normalisasi atau analisa frekuensi, agar spektrum tidak terdistorsi oleh offset konstan.
        Dim energy = Sqrt(chroma.Sum(Function(x) x * x))
        ' Energy is 0 only when all 12 bins were equal, e.g. silence; the zero vector is then
        ' returned as is.
        If energy > 0 Then
            For i = 0 To 11
                chroma(i) /= energy
            Next
        End If
        Return chroma
    End Function
    ' === 2. MAJOR/MINOR DECISION ===
    Private Function DecideMajorMinor(chroma As Double(), keyIndex As Integer) As Boolean
        Dim root As Double = chroma(keyIndex)
        Dim minorThird As Double = chroma((keyIndex + 3) Mod 12)
        Dim majorThird As Double = chroma((keyIndex + 4) Mod 12)

        ' Toleransi sedikit, agar nada pendekatan tidak langsung dianggap minor
        Dim isMinor As Boolean = minorThird > majorThird * 1.1

        Return Not isMinor ' true = major, false = minor
    End Function
    ''' <summary>
    ''' This returns all 24 scores, best first. The sort is stable, so on ties majors come before
    ''' minors and lower roots first.
    ''' </summary>
    Private Function ComputeKeyScores(chroma As Double()) As List(Of KeyScore)
        Dim allScores As New List(Of KeyScore)

        For i = 0 To 11
            Dim majorCorr As Double = Correlation(chroma, RotateArray(majorProfile, i))
            allScores.Add(New KeyScore With {.KeyName = noteNames(i) & " major", .Score = majorCorr})
        Next

        For i = 0 To 11
            Dim minorCorr As Double = Correlation(chroma, RotateArray(minorProfile, i))
            allScores.Add(New KeyScore With {.KeyName = noteNames(i) & " minor", .Score = minorCorr})
        Next

        Dim sortedMajors = allScores.Where(Function(s) s.KeyName.Contains("major")).OrderByDescending(Function(s) s.Score)
        Dim bestMajor As KeyScore = sortedMajors.First()

        Dim sortedMinors = allScores.Where(Function(s) s.KeyName.Contains("minor")).OrderByDescending(Function(s) s.Score)
        Dim bestMinor As KeyScore = sortedMinors.First()

        allScores = allScores.OrderByDescending(Function(k) k.Score).ToList()
        Return allScores
    End Function
    ' Hapus angka oktaf dan spasi, ambil bagian nada utama saja
    Private Function noteIndex(key As String) As Integer
        Dim rootNote As String = key.Split(" "c)(0) ' Hanya ambil bagian nada
        ' This gives -1 when the text before the first space is not one of noteNames.
        Return Array.IndexOf(noteNames, rootNote)   ' Hasil 0–11 sesuai chroma
    End Function

    Private Function EstimateKeyWithConfidence(chroma As Double(), ByRef confidence As Double) As String
        ' Pastikan kita estimasi kunci terlebih dahulu
        Dim scores = ComputeKeyScores(chroma)
        Dim best = scores(0)
        Dim second = scores(1)

        Dim delta = best.Score - second.Score
        ' A lead of 0.06 or more scores 100; a lead of 0.015 scores 25; e.g. 0.80 against 0.77
        ' scores 50.
        confidence = Max(0, Min(1, delta / 0.06))
        confidence *= 100 ' Ubah ke persentase

        ' Jika confidence rendah, coba cek major/minor berdasarkan root note
        If confidence < 25 Then
            Dim rootIdx = noteIndex(best.KeyName)
            Dim minorThird = chroma((rootIdx + 3) Mod 12)
            Dim majorThird = chroma((rootIdx + 4) Mod 12)

            If majorThird > minorThird * 1.1 Then
                best.KeyName = noteNames(rootIdx) & " major"
                confidence = Math.Min(100, confidence + 10)
            ElseIf minorThird > majorThird * 1.15 Then
                best.KeyName = noteNames(rootIdx) & " minor"
                confidence = Math.Min(100, confidence + 10)
            Else
                best.KeyName = noteNames(rootIdx) & " ambiguous"
            End If
        End If

        Return best.KeyName
    End Function
    Private Function EstimateKey(chroma As Double()) As String
        ' Correlation is never below -1, so bestKey is always replaced and "Unknown" is never
        ' returned; ties keep the earlier major or lower root.
        Dim bestCorr As Double = Double.MinValue
        Dim bestKey As String = "Unknown"

        For i = 0 To 11
            Dim majorCorr = Correlation(chroma, RotateArray(majorProfile, i))
            If majorCorr > bestCorr Then
                bestCorr = majorCorr
                bestKey = noteNames(i) & " major"
            End If
        Next

        For i = 0 To 11
            Dim minorCorr = Correlation(chroma, RotateArray(minorProfile, i))
            If minorCorr > bestCorr Then
                bestCorr = minorCorr
                bestKey = noteNames(i) & " minor"
            End If
        Next

        Return bestKey
    End Function

    Private Function RotateArray(arr() As Double, shift As Integer) As Double()
        Dim n = arr.Length
        Dim result(n - 1) As Double
        For i = 0 To n - 1
            ' Element i moves to i + shift, so the profile's tonic lands at index shift; e.g.
            ' shift 7 puts it on G. shift must not be negative.
            result((i + shift) Mod n) = arr(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' This is Pearson correlation in [-1, 1]; b must be at least as long as a, and a constant
    ''' array such as all zeros gives 0.
    ''' </summary>
    Private Function Correlation(a() As Double, b() As Double) As Double
        Dim meanA = a.Average()
        Dim meanB = b.Average()
        Dim num As Double = 0
        Dim denA As Double = 0
        Dim denB As Double = 0

        For i = 0 To a.Length - 1
            Dim da = a(i) - meanA
            Dim db = b(i) - meanB
            num += da * db
            denA += da * da
            denB += db * db
        Next

        If denA = 0 OrElse denB = 0 Then Return 0
        Return num / Sqrt(denA * denB)
    End Function

    ''' <summary>
    ''' Both profiles start at the tonic and have 12 entries, matching noteNames.
    ''' </summary>
    Private ReadOnly majorProfile() As Double = {17.766, 0.145, 14.926, 0.16, 19.804, 11.358, 0.291, 22.062, 0.145, 8.154, 0.232, 4.957} ' profil kunci major
    Private ReadOnly minorProfile() As Double = {18.264, 0.737, 13.049, 15.381, 0.999, 14.429, 1.057, 18.749, 7.744, 1.299, 1.278, 6.96} ' profil kunci minor
    Private ReadOnly noteNames() As String = {"C", "C#", "D", "D#", "E", "F", "F#", "G", "G#", "A", "A#", "B"}

    ' tambahan camelot untuk konversi kunci ke format Camelot
    Private ReadOnly camelotMap As New Dictionary(Of String, String) From {
    {"C major", "8B"}, {"G major", "9B"}, {"D major", "10B"}, {"A major", "11B"},
    {"E major", "12B"}, {"B major", "1B"}, {"F# major", "2B"}, {"C# major", "3B"},
    {"G# major", "4B"}, {"D# major", "5B"}, {"A# major", "6B"}, {"F major", "7B"},
    {"A minor", "8A"}, {"E minor", "9A"}, {"B minor", "10A"}, {"F# minor", "11A"},
    {"C# minor", "12A"}, {"G# minor", "1A"}, {"D# minor", "2A"}, {"A# minor", "3A"},
    {"F minor", "4A"}, {"C minor", "5A"}, {"G minor", "6A"}, {"D minor", "7A"}
}
    ' Fungsi praktis
    Private Function KeyToCamelot(key As String) As String
        If camelotMap.ContainsKey(key) Then Return camelotMap(key)
        Return "??"
    End Function
    'model (struktur data) khusus untuk menyimpan hasil estimasi kunci lagu dalam format Camelot.
    'supaya setiap kali ngasih hasil bisa tahu: "Lagunya mirip yang mana, dan seberapa yakin?"
    'Digunakan oleh model CamelotResult
    Private Function EstimateCamelot(chroma As Double()) As CamelotResult
        Dim conf As Double = 0
        Dim key = EstimateKeyWithConfidence(chroma, conf) ' gunakan EstimateKeyWithConfidence
        Dim camelot = KeyToCamelot(key)
        Return New CamelotResult With {
        .Key = key,
        .Camelot = camelot,
        .Confidence = conf
    }
    End Function

    'Digunakan oleh DJ atau aplikasi DJ: jika lagu A akan mudah mix ke lagu B, biasanya Camelot-nya harus:
    ' 1. Sama persis (8A → 8A)
    ' 2. Berbeda +1 (8A → 9A atau 8A → 7A)
    ' 3. Switch A ↔ B di angka yang sama (8A ↔ 8B) — mode berubah
    Private Function CamelotCompatible(a As String, b As String) As Boolean
        ' Equal numbers match regardless of the letter. Integer.Parse throws FormatException when
        ' the text before the last character is not a number, as in "??".
        If a.Length < 2 OrElse b.Length < 2 Then Return False

        Dim na = Integer.Parse(a.Substring(0, a.Length - 1)) ' angka
        Dim nb = Integer.Parse(b.Substring(0, b.Length - 1))
        Dim ma = a.Last() ' huruf A/B
        Dim mb = b.Last()

        If na = nb Then Return True              ' Sama         : 8A ↔ 8A
        If ma = mb AndAlso Math.Abs(na - nb) = 1 Then Return True ' Dekat         : 8A ↔ 9A / 7A
        ' 12 and 1 sit next to each other on the wheel.
        If ma = mb AndAlso Math.Abs(na - nb) = 11 Then Return True ' Wrap-around  : 1A ↔ 12A
        Return False
    End Function
    ' clustering hasil estimasi kunci untuk mencari kunci yang paling sering muncul
    Private Function ClusterPeaks(peaks As List(Of Double)) As List(Of Double)
        ' Only exactly equal values group together; the result lists each distinct value once,
        ' most frequent first.
        Dim clusters As New Dictionary(Of Double, List(Of Double))

        For Each freq In peaks
            If String.IsNullOrWhiteSpace(freq) Then Continue For
            If Not clusters.ContainsKey(freq) Then
                clusters(freq) = New List(Of Double)
            End If
            clusters(freq).Add(freq)
        Next

        Dim sorted = clusters.OrderByDescending(Function(kvp) kvp.Value.Count).ToList()

        Dim result = New List(Of Double)
        For Each kvp In sorted
            result.Add(kvp.Value.First())
        Next

        Return result
    End Function
    Private Function ClusterStrings(values As List(Of String)) As List(Of String)
        ' Grouping ignores case, and each group keeps the spelling seen first; blank entries are
        ' skipped.
        Dim clusters As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

        For Each key In values
            If String.IsNullOrWhiteSpace(key) Then Continue For
            If Not clusters.ContainsKey(key) Then
                clusters(key) = New List(Of String)
            End If
            clusters(key).Add(key)
        Next

        Dim sorted = clusters.OrderByDescending(Function(kvp) kvp.Value.Count).ToList()

        Dim result = New List(Of String)
        For Each kvp In sorted
            result.Add(kvp.Key)
        Next

        Return result
    End Function

    Private Function ClusterWeightedKeys(results As List(Of CamelotResult)) As String
        ' Cluster dengan confidence sebagai bobot
        Dim weightMap As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)

        For Each res In results
            If res.Camelot = "??" Then Continue For

            If Not weightMap.ContainsKey(res.Camelot) Then
                weightMap(res.Camelot) = 0
            End If
            ' Confidences are summed, so three windows at 30 (total 90) outweigh one window at 80.
            weightMap(res.Camelot) += res.Confidence ' jumlahkan confidence sebagai bobot
        Next

        ' Ambil Camelot dengan bobot terbesar
        If weightMap.Count = 0 Then Return "??"
        Return weightMap.OrderByDescending(Function(kvp) kvp.Value).First().Key
    End Function

    ' IDisposable pattern
    Public Sub Dispose() Implements IDisposable.Dispose
        ' _samples were already copied out, so AnalyzeKey still works after Dispose.
        _source?.Dispose()
    End Sub
    Public Async Function AnalyzeKeysync() As Task(Of String)
        ' Await resumes on the caller's synchronization context, so a UI caller receives the
        ' result on its own thread.
        Return Await Task.Run(Function() AnalyzeKey()) ' jika kamu jalankan ini dari thread, masukkan invoke
    End Function
End Class

''' <summary>
''' Camelot is "??" when Key has no Camelot code, e.g. an "ambiguous" key.
''' </summary>
Public Class CamelotResult
    ' Kelas ini untuk menyimpan hasil estimasi kunci lagu dalam format Camelot
    ' Setiap kali kita estimasi kunci lagu, kita akan mendapatkan hasilnya dalam format ini
    ' Key: Nama kunci dalam format musikal (contoh: "C major", "A minor")
    ' Camelot: Format Camelot yang lebih sederhana (contoh: "8B", "9A")
    ' Confidence: Tingkat kepercayaan dari estimasi kunci (0 - 100)
    Public Property Key As String
    Public Property Camelot As String
    Public Property Confidence As Double

End Class
