Imports CSCore
Imports CSCore.Codecs
Imports CSCore.Streams.Effects
Imports SoundTouchWrapper
Imports Subs_Player_2

''' <summary>
''' The analysis classes, the SoundTouch wrapper and the equalizer on audio the
''' tests generate themselves.
''' </summary>
Public Class AudioAnalysisTests

    Private Shared ReadOnly TestDir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-tests")

    ''' <summary>Writes 16-bit PCM WAV; samples are interleaved when channels > 1.</summary>
    Private Shared Function WriteWav(name As String, samples As Single(), rate As Integer, channels As Integer) As String
        Directory.CreateDirectory(TestDir)
        Dim file = Path.Combine(TestDir, name)
        Using w As New BinaryWriter(System.IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + samples.Length * 2) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(channels)) : w.Write(rate)
            w.Write(rate * channels * 2) : w.Write(CShort(channels * 2)) : w.Write(CShort(16))
            w.Write("data".ToCharArray()) : w.Write(samples.Length * 2)
            For Each s In samples
                w.Write(CShort(Math.Max(-1.0F, Math.Min(1.0F, s)) * 32767))
            Next
        End Using
        Return file
    End Function

    Private Shared Function Tones(seconds As Double, rate As Integer, ParamArray freqs As Double()) As Single()
        Dim n = CInt(seconds * rate)
        Dim a(n - 1) As Single
        For i = 0 To n - 1
            For Each f In freqs
                a(i) += CSng(0.25 * Math.Sin(2 * Math.PI * f * i / rate))
            Next
        Next
        Return a
    End Function

    ''' <summary>Click track, by default 40 s mono at 120 BPM: a 30 ms decaying 150 Hz + 2 kHz burst on every beat, alike in all channels.</summary>
    Private Shared Function ClickTrack(Optional bpm As Integer = 120, Optional seconds As Integer = 40, Optional channels As Integer = 1) As String
        Const rate = 44100
        Dim a(seconds * rate * channels - 1) As Single
        For start = 0 To seconds * rate - 1 Step rate * 60 \ bpm
            For i = 0 To CInt(0.03 * rate) - 1
                If start + i >= seconds * rate Then Exit For
                Dim env = Math.Exp(-i / (0.008 * rate))
                For c = 0 To channels - 1
                    a((start + i) * channels + c) = CSng(env * (0.6 * Math.Sin(2 * Math.PI * 150 * i / rate) + 0.3 * Math.Sin(2 * Math.PI * 2000 * i / rate)))
                Next
            Next
        Next
        Return WriteWav($"click{bpm}-{seconds}s-{channels}ch.wav", a, rate, channels)
    End Function

    <Fact>
    Public Sub BpmOfClickTrackIsAbout120()
        Dim wav = ClickTrack()
        Using d As New BPMDetectorAsync(wav)
            Assert.InRange(d.AnalyzeBPMAsync().Result, 117.0, 123.0)
        End Using
        ' The same track as MP3, decoded through NLayer, when ffmpeg is there to encode it.
        Dim mp3 = Path.ChangeExtension(wav, ".mp3")
        Try
            Using p = Process.Start(New ProcessStartInfo("ffmpeg", $"-y -loglevel error -i ""{wav}"" -b:a 128k ""{mp3}""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        Catch ex As ComponentModel.Win32Exception
            Return
        End Try
        If Not System.IO.File.Exists(mp3) Then Return
        Using d As New BPMDetectorAsync(mp3)
            Assert.InRange(d.AnalyzeBPMAsync().Result, 117.0, 123.0)
        End Using
    End Sub

    ''' <summary>Stereo is mixed to mono (else the tempo comes out halved); exactly 18 s is one whole window.</summary>
    <Theory>
    <InlineData(140, 40, 2)>
    <InlineData(120, 18, 1)>
    Public Sub BpmOfStereoAndOf18sClickTracks(bpm As Integer, seconds As Integer, channels As Integer)
        Using d As New BPMDetectorAsync(ClickTrack(bpm, seconds, channels))
            Assert.InRange(d.AnalyzeBPMAsync().Result, bpm - 3.0, bpm + 3.0)
        End Using
    End Sub

    <Fact>
    Public Sub KeyOfCMajorTriadIs8B()
        ' C4, E4, G4 for 12 s: three 4-second analysis windows.
        Dim wav = WriteWav("cmajor.wav", Tones(12, 44100, 261.63, 329.63, 392.0), 44100, 1)
        Using k As New KeyDetectorAsync(wav)
            Assert.Equal("8B", k.AnalyzeKeysync().Result)
        End Using
    End Sub

    <Fact>
    Public Sub KeyOf4sTriadAndOfRelativePathIs8B()
        ' 4 s is exactly one analysis window.
        Dim wav = WriteWav("cmajor4.wav", Tones(4, 44100, 261.63, 329.63, 392.0), 44100, 1)
        Using k As New KeyDetectorAsync(wav)
            Assert.Equal("8B", k.AnalyzeKeysync().Result)
        End Using
        ' The same file by a path relative to the current directory.
        Dim rel = $"cmajor4-{Guid.NewGuid():N}.wav"
        System.IO.File.Copy(wav, rel)
        Try
            Using k As New KeyDetectorAsync(rel)
                Assert.Equal("8B", k.AnalyzeKeysync().Result)
            End Using
        Finally
            System.IO.File.Delete(rel)
        End Try
    End Sub

    <Fact>
    Public Sub SoundTouchTempo125ShortensTheTrack()
        Dim mono = Tones(10, 44100, 440)
        Dim stereo(mono.Length * 2 - 1) As Single
        For i = 0 To mono.Length - 1
            stereo(2 * i) = mono(i) : stereo(2 * i + 1) = mono(i)
        Next
        Dim wav = WriteWav("tempo.wav", stereo, 44100, 2)
        Using st As New SoundTouchSampleSource(CodecFactory.Instance.GetCodec(New Uri(wav)).ToSampleSource())
            st.Tempo = 1.25F
            Assert.Equal(8.0, st.AdjustedLength.TotalSeconds, 2)
            Dim buffer(4095) As Single, total As Long, read As Integer
            Do
                read = st.Read(buffer, 0, buffer.Length)
                total += read
            Loop While read > 0
            Assert.InRange(total / 2 / 44100.0, 7.8, 8.2)
        End Using
    End Sub

    <Fact>
    Public Sub SoundTouchSeekDropsWhatWasReadBeforeIt()
        ' 2 s of 440 Hz, then 2 s of silence; decoded at 48030 Hz as the decks do.
        Dim wav = WriteWav("toneThenSilence.wav", Tones(2, 44100, 440).Concat(New Single(2 * 44100 - 1) {}).ToArray(), 44100, 1)
        Using st As New SoundTouchSampleSource(CodecFactory.Instance.GetCodec(New Uri(wav)).ChangeSampleRate(48030).ToSampleSource())
            Dim buffer(99) As Single
            st.Read(buffer, 0, 100)
            st.Position = 3 * 48030
            Assert.Equal(100, st.Read(buffer, 0, 100))
            Assert.InRange(buffer.Max(Function(x) Math.Abs(x)), 0.0F, 0.01F)
        End Using
    End Sub

    ''' <summary>RMS of the second half of what the equalizer gives, over that of the input tone (0.25 / Sqrt 2).</summary>
    Private Shared Function EqGain(freq As Double, gainDb As Double) As Double
        Dim wav = WriteWav($"eq{freq}.wav", Tones(2, 44100, freq), 44100, 1)
        ' Built as the mixer decks build theirs: resampled to 48030 Hz, one filter per band.
        Using eq As New Equalizer(CodecFactory.Instance.GetCodec(New Uri(wav)).ChangeSampleRate(48030).ToSampleSource())
            eq.SampleFilters.Add(New EqualizerFilter(2, New EqualizerChannelFilter(48226, 1510, 23, 0)))
            eq.SampleFilters(0).AverageGainDB = gainDb
            Dim buffer(48030 * 2 - 1) As Single
            Dim n = eq.Read(buffer, 0, buffer.Length)
            Dim sum As Double = 0
            For i = n \ 2 To n - 1
                sum += buffer(i) * buffer(i)
            Next
            Return Math.Sqrt(sum / (n - n \ 2)) / (0.25 / Math.Sqrt(2))
        End Using
    End Function

    <Fact>
    Public Sub EqualizerActsInsideItsBandOnly()
        Assert.InRange(EqGain(1510, 12), 3.5, 4.5)    ' +12 dB is x3.98
        Assert.InRange(EqGain(1510, -12), 0.22, 0.29) ' -12 dB is x0.25
        Assert.InRange(EqGain(40, 12), 0.95, 1.08)
        Assert.InRange(EqGain(40, -12), 0.93, 1.05)
    End Sub
End Class
