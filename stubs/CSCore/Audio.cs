// Stand-in for the CSCore library, written from Subs Player 2's calls (not CSCore's source):
// the audio source interfaces, WaveFormat, the sample/wave conversions, the resampler and the
// extension methods the project calls.
using System;

namespace CSCore
{
    /// <summary>
    /// Only PCM and IEEE float are defined in this stub. CSCore's AudioEncoding also names many
    /// other format tags, such as ADPCM, A-law, mu-law, MPEG and the extensible tag, so code that
    /// switches over encodings sees just these two here.
    /// </summary>
    public enum AudioEncoding { Pcm = 1, IeeeFloat = 3 }

    public interface IAudioSource : IDisposable
    {
        bool CanSeek { get; }
        WaveFormat WaveFormat { get; }
        long Position { get; set; }
        long Length { get; }
    }

    public interface IReadableAudioSource<in T> : IAudioSource
    {
        int Read(T[] buffer, int offset, int count);
    }

    /// <summary>Interleaved float samples; Position and Length count samples of all channels.</summary>
    public interface ISampleSource : IReadableAudioSource<float> { }

    /// <summary>Raw bytes in WaveFormat; Position and Length count bytes.</summary>
    public interface IWaveSource : IReadableAudioSource<byte> { }

    public class WaveFormat
    {
        /// <summary>
        /// No argument is checked in this stub, unlike CSCore, whose constructor throws
        /// ArgumentOutOfRangeException for a sample rate below 1, negative bits or fewer than one
        /// channel. Here zero channels or bits give a BlockAlign of 0, so the integer divisions by
        /// BlockAlign downstream, as in SetPosition, throw DivideByZeroException instead.
        /// </summary>
        public WaveFormat(int sampleRate, int bits, int channels, AudioEncoding encoding = AudioEncoding.Pcm)
        {
            SampleRate = sampleRate; BitsPerSample = bits; Channels = channels; WaveFormatTag = encoding;
        }
        public int SampleRate { get; }
        public int BitsPerSample { get; }
        public int Channels { get; }
        public AudioEncoding WaveFormatTag { get; }
        public int BlockAlign => Channels * BitsPerSample / 8;
        public int BytesPerSecond => SampleRate * BlockAlign;
        public long BytesToMilliseconds(long bytes) => (long)(bytes * 1000.0 / BytesPerSecond);
    }

    /// <summary>Base of the sample processors (Equalizer, SingleBlockNotificationStream): passes everything to the source.</summary>
    public abstract class SampleAggregatorBase : ISampleSource
    {
        protected SampleAggregatorBase(ISampleSource source) { BaseSource = source ?? throw new ArgumentNullException(nameof(source)); }
        public ISampleSource BaseSource { get; private set; }
        public virtual int Read(float[] buffer, int offset, int count) => BaseSource.Read(buffer, offset, count);
        public virtual WaveFormat WaveFormat => BaseSource.WaveFormat;
        public bool CanSeek => BaseSource.CanSeek;
        public virtual long Position { get => BaseSource.Position; set => BaseSource.Position = value; }
        public virtual long Length => BaseSource.Length;
        public virtual void Dispose() { BaseSource?.Dispose(); BaseSource = null; }
    }

    public static class FluentExtensions
    {
        public static ISampleSource ToSampleSource(this IWaveSource waveSource) => new WaveToSample(waveSource);

        /// <summary>32-bit IEEE float bytes.</summary>
        public static IWaveSource ToWaveSource(this ISampleSource sampleSource) => new SampleToWave(sampleSource, 32);

        /// <summary>8, 16 or 24 bits give PCM, 32 gives IEEE float.</summary>
        public static IWaveSource ToWaveSource(this ISampleSource sampleSource, int bits) => new SampleToWave(sampleSource, bits);

        /// <summary>One channel, each frame the mean of its channels; a mono source is returned as it is.</summary>
        public static ISampleSource ToMono(this ISampleSource input) => input.WaveFormat.Channels == 1 ? input : new ChannelMixer(input);

        public static IWaveSource ChangeSampleRate(this IWaveSource input, int destinationSampleRate)
        {
            if (input.WaveFormat.SampleRate == destinationSampleRate) return input;
            // Here the new rate comes from linear interpolation, and the result is always 32-bit
            // IEEE float whatever the input's encoding and bits. CSCore resamples through the
            // Windows DMO resampler, which keeps the input's encoding, bits and channels. So a
            // 16-bit 44.1 kHz source asked for 48 kHz comes back here as 32-bit float at 48 kHz.
            return new LinearResampler(input.ToSampleSource(), destinationSampleRate).ToWaveSource();
        }

        public static TResult AppendSource<TInput, TResult>(this TInput input, Func<TInput, TResult> func, out TResult outputSource)
            where TInput : IAudioSource where TResult : IAudioSource
        {
            outputSource = func(input);
            return outputSource;
        }
    }

    public static class Extensions
    {
        public static TimeSpan GetLength(this IAudioSource source) => TimeSpan.FromMilliseconds(GetMilliseconds(source, source.Length));
        public static TimeSpan GetPosition(this IAudioSource source) => TimeSpan.FromMilliseconds(GetMilliseconds(source, source.Position));

        public static void SetPosition(this IAudioSource source, TimeSpan position)
        {
            var f = source.WaveFormat;
            if (source is ISampleSource)
            {
                long samples = (long)(position.TotalSeconds * f.SampleRate) * f.Channels;
                source.Position = samples;
            }
            else
            {
                long bytes = (long)(position.TotalSeconds * f.BytesPerSecond);
                source.Position = bytes - bytes % f.BlockAlign;
            }
        }

        /// <summary>Milliseconds in elementCount samples (ISampleSource) or bytes (IWaveSource).</summary>
        public static long GetMilliseconds(this IAudioSource source, long elementCount)
        {
            var f = source.WaveFormat;
            if (source is ISampleSource) return (long)(elementCount * 1000.0 / ((double)f.SampleRate * f.Channels));
            return f.BytesToMilliseconds(elementCount);
        }
    }

    /// <summary>Bytes (PCM 8/16/24/32 or float 32) to float samples in -1..1.</summary>
    internal sealed class WaveToSample : ISampleSource
    {
        private readonly IWaveSource _source;
        private readonly int _bps;
        private byte[] _bytes = new byte[0];

        public WaveToSample(IWaveSource source)
        {
            _source = source ?? throw new ArgumentNullException(nameof(source));
            var f = source.WaveFormat;
            _bps = f.BitsPerSample / 8;
            if (f.WaveFormatTag == AudioEncoding.IeeeFloat ? f.BitsPerSample != 32 : _bps < 1 || _bps > 4)
                throw new NotSupportedException("Unsupported wave format.");
            WaveFormat = new WaveFormat(f.SampleRate, 32, f.Channels, AudioEncoding.IeeeFloat);
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => _source.CanSeek;
        public long Position
        {
            get => _source.Position / _bps;
            set => _source.Position = (value - value % WaveFormat.Channels) * _bps;
        }
        public long Length => _source.Length / _bps;

        public int Read(float[] buffer, int offset, int count)
        {
            int want = count * _bps, got = 0, r;
            if (_bytes.Length < want) _bytes = new byte[want];
            while (got < want && (r = _source.Read(_bytes, got, want - got)) > 0) got += r;
            int n = got / _bps;
            bool isFloat = _source.WaveFormat.WaveFormatTag == AudioEncoding.IeeeFloat;
            for (int i = 0, p = 0; i < n; i++, p += _bps)
            {
                float v;
                if (isFloat) v = BitConverter.ToSingle(_bytes, p);
                else switch (_bps)
                {
                    case 1: v = (_bytes[p] - 128) / 128f; break;
                    case 2: v = BitConverter.ToInt16(_bytes, p) / 32768f; break;
                    case 3: v = ((_bytes[p] << 8 | _bytes[p + 1] << 16 | _bytes[p + 2] << 24) >> 8) / 8388608f; break;
                    default: v = BitConverter.ToInt32(_bytes, p) / 2147483648f; break;
                }
                buffer[offset + i] = v;
            }
            return n;
        }

        public void Dispose() => _source.Dispose();
    }

    /// <summary>Float samples to PCM 8/16/24 bit or IEEE float 32 bit bytes.</summary>
    internal sealed class SampleToWave : IWaveSource
    {
        private readonly ISampleSource _source;
        private readonly int _bps;
        private float[] _samples = new float[0];

        public SampleToWave(ISampleSource source, int bits)
        {
            _source = source ?? throw new ArgumentNullException(nameof(source));
            if (bits != 8 && bits != 16 && bits != 24 && bits != 32) throw new ArgumentOutOfRangeException(nameof(bits));
            _bps = bits / 8;
            var f = source.WaveFormat;
            WaveFormat = new WaveFormat(f.SampleRate, bits, f.Channels, bits == 32 ? AudioEncoding.IeeeFloat : AudioEncoding.Pcm);
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => _source.CanSeek;
        public long Position
        {
            get => _source.Position * _bps;
            set => _source.Position = (value - value % WaveFormat.BlockAlign) / _bps;
        }
        public long Length => _source.Length * _bps;

        public int Read(byte[] buffer, int offset, int count)
        {
            int want = count / WaveFormat.BlockAlign * WaveFormat.Channels, got = 0, r;
            if (_samples.Length < want) _samples = new float[want];
            while (got < want && (r = _source.Read(_samples, got, want - got)) > 0) got += r;
            for (int i = 0, p = offset; i < got; i++, p += _bps)
            {
                float v = _samples[i];
                if (_bps == 4) { BitConverter.GetBytes(v).CopyTo(buffer, p); continue; }
                v = Math.Max(-1f, Math.Min(1f, v));
                if (_bps == 1) { buffer[p] = (byte)Math.Round(v * 127f + 128f); continue; }
                int s = _bps == 2 ? (int)Math.Round(v * 32767f) : (int)Math.Round(v * 8388607f);
                for (int b = 0; b < _bps; b++) buffer[p + b] = (byte)(s >> (8 * b));
            }
            return got * _bps;
        }

        public void Dispose() => _source.Dispose();
    }

    /// <summary>Mixes interleaved frames down to one channel; Position and Length count frames.</summary>
    internal sealed class ChannelMixer : ISampleSource
    {
        private readonly ISampleSource _source;
        private readonly int _ch;
        private float[] _buf = new float[0];

        public ChannelMixer(ISampleSource source)
        {
            _source = source;
            _ch = source.WaveFormat.Channels;
            WaveFormat = new WaveFormat(source.WaveFormat.SampleRate, 32, 1, AudioEncoding.IeeeFloat);
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => _source.CanSeek;
        public long Position { get => _source.Position / _ch; set => _source.Position = value * _ch; }
        public long Length => _source.Length / _ch;

        public int Read(float[] buffer, int offset, int count)
        {
            int want = count * _ch, got = 0, r;
            if (_buf.Length < want) _buf = new float[want];
            while (got < want && (r = _source.Read(_buf, got, want - got)) > 0) got += r;
            int frames = got / _ch;
            for (int i = 0; i < frames; i++)
            {
                float sum = 0;
                for (int c = 0; c < _ch; c++) sum += _buf[i * _ch + c];
                buffer[offset + i] = sum / _ch;
            }
            return frames;
        }

        public void Dispose() => _source.Dispose();
    }

    /// <summary>Changes the sample rate by linear interpolation between neighbouring input frames.</summary>
    internal sealed class LinearResampler : ISampleSource
    {
        private readonly ISampleSource _source;
        private readonly int _ch;
        private readonly double _step; // input frames per output frame
        private float[] _buf = new float[0];
        private int _frames;   // input frames held in _buf
        private double _pos;   // position of the next output frame, in input frames from _buf's start
        private bool _ended;
        private long _outPos;  // output samples delivered

        public LinearResampler(ISampleSource source, int sampleRate)
        {
            _source = source;
            _ch = source.WaveFormat.Channels;
            _step = (double)source.WaveFormat.SampleRate / sampleRate;
            WaveFormat = new WaveFormat(sampleRate, 32, _ch, AudioEncoding.IeeeFloat);
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => _source.CanSeek;
        public long Length => (long)(_source.Length / _ch / _step) * _ch;
        public long Position
        {
            get => _outPos;
            set
            {
                long frame = value / _ch;
                _source.Position = (long)(frame * _step) * _ch;
                _outPos = frame * _ch;
                _frames = 0; _pos = 0; _ended = false;
            }
        }

        public int Read(float[] buffer, int offset, int count)
        {
            int written = 0;
            while (written + _ch <= count)
            {
                int i = (int)_pos;
                if (i + 1 >= _frames && !_ended) { Fill(i); continue; }
                if (i >= _frames) break;
                double t = _pos - i;
                int j = i + 1 < _frames ? i + 1 : i;
                for (int c = 0; c < _ch; c++)
                    buffer[offset + written + c] = (float)(_buf[i * _ch + c] * (1 - t) + _buf[j * _ch + c] * t);
                written += _ch;
                _pos += _step;
            }
            _outPos += written;
            return written;
        }

        /// <summary>Drops the frames before <paramref name="keepFrom"/> and reads more input behind the rest.</summary>
        private void Fill(int keepFrom)
        {
            int drop = Math.Min(keepFrom, _frames), keep = _frames - drop, want = 4096 * _ch;
            if (_buf.Length < (keep * _ch) + want)
            {
                var nb = new float[(keep * _ch) + want];
                Array.Copy(_buf, drop * _ch, nb, 0, keep * _ch);
                _buf = nb;
            }
            else Array.Copy(_buf, drop * _ch, _buf, 0, keep * _ch);
            int got = 0, r;
            while (got < want && (r = _source.Read(_buf, keep * _ch + got, want - got)) > 0) got += r;
            if (got == 0) _ended = true;
            _pos -= drop;
            _frames = keep + got / _ch;
        }

        public void Dispose() => _source.Dispose();
    }
}
