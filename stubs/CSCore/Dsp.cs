// Stand-in for the CSCore library, written from Subs Player 2's calls (not CSCore's source):
// the notification and capture streams, the equalizer (a peaking biquad per band and channel),
// the FFT and its Complex type.
using System;
using System.Collections.Generic;
using CSCore.SoundIn;
using CSCore.Utils;

namespace CSCore.Streams
{
    public class SingleBlockReadEventArgs : EventArgs
    {
        public SingleBlockReadEventArgs(float left, float right) { Left = left; Right = right; }
        public float Left { get; }
        public float Right { get; }
    }

    /// <summary>Raises SingleBlockRead for each frame that is read through it (mono: Left = Right).</summary>
    public class SingleBlockNotificationStream : SampleAggregatorBase
    {
        public SingleBlockNotificationStream(ISampleSource source) : base(source) { }

        public event EventHandler<SingleBlockReadEventArgs> SingleBlockRead;

        public override int Read(float[] buffer, int offset, int count)
        {
            int n = base.Read(buffer, offset, count);
            int ch = WaveFormat.Channels;
            for (int i = 0; i + ch <= n; i += ch)
                SingleBlockRead?.Invoke(this, new SingleBlockReadEventArgs(buffer[offset + i], buffer[offset + i + (ch > 1 ? 1 : 0)]));
            return n;
        }
    }

    /// <summary>Wave source over a capture device; keeps up to 5 s of captured bytes until read.</summary>
    public class SoundInSource : IWaveSource
    {
        private readonly ISoundIn _soundIn;
        private readonly byte[] _buffer;
        private int _count;
        private long _read;

        public SoundInSource(ISoundIn soundIn)
        {
            _soundIn = soundIn ?? throw new ArgumentNullException(nameof(soundIn));
            WaveFormat = soundIn.WaveFormat ?? throw new ArgumentException("The capture is not initialized.", nameof(soundIn));
            _buffer = new byte[WaveFormat.BytesPerSecond * 5];
            soundIn.DataAvailable += OnData;
        }

        /// <summary>When set, Read pads with silence to the count asked for instead of returning only what was captured.</summary>
        public bool FillWithZeros { get; set; }
        public WaveFormat WaveFormat { get; }
        public bool CanSeek => false;
        public long Position { get => _read; set => throw new NotSupportedException(); }
        public long Length => 0;

        private void OnData(object sender, DataAvailableEventArgs e)
        {
            lock (_buffer)
            {
                int n = Math.Min(e.ByteCount, _buffer.Length), drop = Math.Max(0, _count + n - _buffer.Length);
                Buffer.BlockCopy(_buffer, drop, _buffer, 0, _count - drop);
                _count -= drop;
                Buffer.BlockCopy(e.Data, e.Offset + e.ByteCount - n, _buffer, _count, n);
                _count += n;
            }
        }

        public int Read(byte[] buffer, int offset, int count)
        {
            lock (_buffer)
            {
                int n = Math.Min(count, _count);
                n -= n % WaveFormat.BlockAlign;
                Buffer.BlockCopy(_buffer, 0, buffer, offset, n);
                Buffer.BlockCopy(_buffer, n, _buffer, 0, _count - n);
                _count -= n;
                if (FillWithZeros) { Array.Clear(buffer, offset + n, count - n); n = count; }
                _read += n;
                return n;
            }
        }

        public void Dispose() => _soundIn.DataAvailable -= OnData;
    }
}

namespace CSCore.Streams.Effects
{
    /// <summary>Peaking biquad (gain in dB around a centre frequency, bandwidth in semitones) for one channel.</summary>
    public class EqualizerChannelFilter
    {
        private readonly int _sampleRate;
        private readonly double _center, _bandWidth;
        private double _gain, _b0, _b1, _b2, _a1, _a2, _x1, _x2, _y1, _y2;

        public EqualizerChannelFilter(int sampleRate, double centerFrequency, double bandWidth, double gain)
        {
            _sampleRate = sampleRate; _center = centerFrequency; _bandWidth = bandWidth;
            GainDB = gain;
        }

        internal EqualizerChannelFilter Clone() => new EqualizerChannelFilter(_sampleRate, _center, _bandWidth, _gain);

        internal double GainDB
        {
            get => _gain;
            set
            {
                _gain = value;
                double a = Math.Pow(10, value / 40), w0 = 2 * Math.PI * _center / _sampleRate, sin = Math.Sin(w0);
                double alpha = sin * Math.Sinh(Math.Log(2) / 2 * (_bandWidth / 12) * w0 / sin);
                double a0 = 1 + alpha / a;
                _b0 = (1 + alpha * a) / a0; _b1 = -2 * Math.Cos(w0) / a0; _b2 = (1 - alpha * a) / a0;
                _a1 = _b1; _a2 = (1 - alpha / a) / a0;
            }
        }

        internal float Process(float x)
        {
            double y = _b0 * x + _b1 * _x1 + _b2 * _x2 - _a1 * _y1 - _a2 * _y2;
            _x2 = _x1; _x1 = x; _y2 = _y1; _y1 = y;
            return (float)y;
        }
    }

    /// <summary>One band: a copy of the channel filter for each channel, all at the same gain.</summary>
    public class EqualizerFilter
    {
        private readonly EqualizerChannelFilter[] _filters;

        public EqualizerFilter(int channels, EqualizerChannelFilter filter)
        {
            _filters = new EqualizerChannelFilter[channels];
            _filters[0] = filter;
            for (int c = 1; c < channels; c++) _filters[c] = filter.Clone();
        }

        public double AverageGainDB
        {
            get { double s = 0; foreach (var f in _filters) s += f.GainDB; return s / _filters.Length; }
            set { foreach (var f in _filters) f.GainDB = value; }
        }

        internal float Process(float x, int channel) => _filters[channel % _filters.Length].Process(x);
    }

    /// <summary>Runs every sample of each channel through all bands in SampleFilters.</summary>
    public class Equalizer : SampleAggregatorBase
    {
        public Equalizer(ISampleSource source) : base(source) { }

        public IList<EqualizerFilter> SampleFilters { get; } = new List<EqualizerFilter>();

        public override int Read(float[] buffer, int offset, int count)
        {
            int n = base.Read(buffer, offset, count), ch = WaveFormat.Channels;
            foreach (var filter in SampleFilters)
                for (int i = 0; i < n; i++)
                    buffer[offset + i] = filter.Process(buffer[offset + i], i % ch);
            return n;
        }
    }
}

namespace CSCore.Utils
{
    public struct Complex
    {
        public float Real;
        public float Imaginary;
    }
}

namespace CSCore.DSP
{
    public enum FftMode { Forward, Backward }

    public static class FastFourierTransformation
    {
        /// <summary>
        /// In-place radix-2 FFT of 2^exponent values. The forward result is divided by the length, so a
        /// bin's magnitude is on the scale of the samples' amplitude (the callers' beat threshold is).
        /// </summary>
        public static void Fft(Complex[] data, int exponent, FftMode mode = FftMode.Forward)
        {
            int n = 1 << exponent;
            for (int i = 1, j = 0; i < n; i++)
            {
                int bit = n >> 1;
                for (; (j & bit) != 0; bit >>= 1) j ^= bit;
                j |= bit;
                if (i < j) { var t = data[i]; data[i] = data[j]; data[j] = t; }
            }
            double sign = mode == FftMode.Forward ? -1 : 1;
            for (int len = 2; len <= n; len <<= 1)
            {
                double ang = sign * 2 * Math.PI / len;
                for (int s = 0; s < n; s += len)
                    for (int k = 0; k < len / 2; k++)
                    {
                        double wr = Math.Cos(ang * k), wi = Math.Sin(ang * k);
                        var u = data[s + k]; var v = data[s + k + len / 2];
                        double vr = v.Real * wr - v.Imaginary * wi, vi = v.Real * wi + v.Imaginary * wr;
                        data[s + k].Real = (float)(u.Real + vr); data[s + k].Imaginary = (float)(u.Imaginary + vi);
                        data[s + k + len / 2].Real = (float)(u.Real - vr); data[s + k + len / 2].Imaginary = (float)(u.Imaginary - vi);
                    }
            }
            if (mode == FftMode.Forward)
                for (int i = 0; i < n; i++) { data[i].Real /= n; data[i].Imaginary /= n; }
        }
    }
}

// Imported by some files but nothing in them is used; one type each so the imports resolve.
namespace CSCore.Streams.SampleConverter { public class SampleToPcm16 { private SampleToPcm16() { } } }
namespace CSCore.Utils.Buffer { public class FixedSizeBuffer { private FixedSizeBuffer() { } } }
