/*
 * Puts the native time-stretch engine into a CSCore sample chain. Read pulls interleaved floats
 * from the wrapped source in 2048-float blocks, pushes them into the engine and returns processed
 * floats, keeping leftover output for the next call. When the source returns nothing, the engine
 * is flushed once and its tail is drained until empty; after that, Read returns fewer floats than
 * asked for. Rate, Tempo and Pitch are cached and forwarded to the engine, a seek moves the source
 * and clears all buffered state, and the adjusted time properties scale the source length and
 * position by tempo.
 */
using CSCore;
using SoundTouchWrapper.Interop;
using System;

namespace SoundTouchWrapper
{
    public class SoundTouchSampleSource : ISampleSource
    {
        private readonly ISampleSource _source;
        private readonly NativeSoundTouch _soundTouch;

        /// <summary>
        /// Both buffers hold 2048 floats, which is 1024 frames in stereo; _outputBuffer is refilled
        /// from its start only after every float in it has been copied out.
        /// </summary>
        private readonly float[] _inputBuffer;
        private readonly float[] _outputBuffer;

        private bool _disposed;
        /// <summary>
        /// Set after the end-of-source flush so the flush is sent once per pass through the source;
        /// a seek clears it.
        /// </summary>
        private bool _flushed;
        private readonly int _channels;
        private readonly int _sampleRate;
        /// <summary>
        /// The range from _outputBufferPos to _outputBufferLen is the part of _outputBuffer not yet
        /// handed to a caller; equal values mean nothing is pending.
        /// </summary>
        private int _outputBufferPos;
        private int _outputBufferLen;

        /// <summary>
        /// Cached copies of the last values sent to the engine; the getters return these, and the
        /// adjusted time properties use _tempo.
        /// </summary>
        private float _rate = 1.0f;
        private float _tempo = 1.0f;
        private float _pitch = 1.0f;

        public SoundTouchSampleSource(ISampleSource source)
        {
            _source = source ?? throw new ArgumentNullException(nameof(source));
            _channels = source.WaveFormat.Channels;
            _sampleRate = source.WaveFormat.SampleRate;
            _soundTouch = new NativeSoundTouch(_channels, _sampleRate);

            // Buffer for reading from source
            _inputBuffer = new float[2048];
            // Buffer for soundtouch output
            _outputBuffer = new float[2048];

            // The output format equals the source format, because the engine is created with the
            // source's channel count and sample rate.
            WaveFormat = source.WaveFormat;
        }

        public WaveFormat WaveFormat { get; }

        public float Rate
        {
            get => _rate;
            set
            {
                _rate = value;
                _soundTouch.SetRate(value);
            }
        }

        public float Tempo
        {
            get => _tempo;
            set
            {
                _tempo = value;
                _soundTouch.SetTempo(value);
            }
        }

        public float Pitch
        {
            get => _pitch;
            set
            {
                _pitch = value;
                _soundTouch.SetPitch(value);
            }
        }

        /// <summary>
        /// Sends a flush directly without setting _flushed, so Read will still flush again at the
        /// end of the source.
        /// </summary>
        public void Flush()
        {
            _soundTouch.Flush();
        }

        /// <summary>
        /// Counts are in floats. With count 4096 and 600 floats pending, step 1 copies 600; each
        /// later pass reads up to 2048 source floats, pushes them and refills _outputBuffer until
        /// 4096 have been copied. A pass may receive nothing while the engine still gathers input,
        /// and the loop then reads again.
        /// </summary>
        public int Read(float[] buffer, int offset, int count)
        {
            // Loop until we fill the count or source is exhausted
            int totalRead = 0;

            while (totalRead < count)
            {
                // 1. If we have samples in output buffer, copy them
                if (_outputBufferPos < _outputBufferLen)
                {
                    int availableInOutput = _outputBufferLen - _outputBufferPos;
                    int toCopy = Math.Min(count - totalRead, availableInOutput);

                    Array.Copy(_outputBuffer, _outputBufferPos, buffer, offset + totalRead, toCopy);

                    // Moving the window forward by toCopy leaves any surplus for the next Read
                    // call when the request is smaller than what is pending.
                    _outputBufferPos += toCopy;
                    totalRead += toCopy;

                    if (totalRead == count) break;
                    continue;
                }

                // 2. Process more data
                // Read from source
                int sourceRead = _source.Read(_inputBuffer, 0, _inputBuffer.Length);

                // At end of source the engine is flushed once, as each flush pads with silence;
                // the loop ends once its buffered tail has been drained.
                if (sourceRead == 0)
                {
                    // End of source - Flush
                    if (!_flushed) { _soundTouch.Flush(); _flushed = true; }
                    // Each pass after the flush takes up to 2048 more floats of the tail; a zero
                    // result ends the loop, so later Read calls return 0.
                    _outputBufferLen = (int)_soundTouch.ReceiveSamples(_outputBuffer, (uint)_outputBuffer.Length);
                    _outputBufferPos = 0;

                    if (_outputBufferLen == 0) break; // Nothing more to output
                    continue;
                }

                if (sourceRead > 0)
                {
                    // The span overload passes the filled part of _inputBuffer to native code in
                    // place, without copying it to a new array.
                    _soundTouch.PutSamples(_inputBuffer.AsSpan(0, sourceRead));
                }
                else
                {
                    _soundTouch.Flush();
                }

                // Overwrites _outputBuffer from its start. This is reached only when the earlier
                // contents are fully copied, because step 1 keeps going until pos reaches len.
                _outputBufferLen = (int)_soundTouch.ReceiveSamples(_outputBuffer, (uint)_outputBuffer.Length);
                _outputBufferPos = 0;
            }

            return totalRead;
        }

        public void Dispose()
        {
            if (!_disposed)
            {
                // The engine is released before the source; _disposed makes repeated calls do
                // nothing.
                _soundTouch.Dispose();
                _source.Dispose();
                _disposed = true;
            }
        }


        public bool CanSeek => _source.CanSeek;

        public long Position
        {
            // This is the source position, which runs ahead of the delivered audio by the samples
            // still held in the engine and in _outputBuffer.
            get => _source.Position;
            set
            {
                if (!_source.CanSeek) throw new InvalidOperationException("Source is not seekable.");
                _source.Position = value;
                // Clearing drops audio buffered from the old position and resetting the window
                // discards unread output, so the next Read starts at the new position; _flushed is
                // reset so the end-of-source flush can happen again.
                _soundTouch.Clear();
                _outputBufferPos = 0;
                _outputBufferLen = 0;
                _flushed = false;
            }
        }

        public long Length => _source.Length;

        public TimeSpan AdjustedLength
        {
            get
            {
                if (_tempo <= 0) return TimeSpan.Zero;
                // Length in floats divided by channels gives frames, by sample rate gives seconds,
                // and by tempo gives the stretched duration: 10,584,000 floats in stereo at 44,100
                // Hz is 120 s, or 80 s at tempo 1.5.
                return TimeSpan.FromSeconds((double)_source.Length / _channels / _sampleRate / _tempo);
            }
        }

        public double AdjustedPositionSeconds
        {
            get
            {
                // Same conversion applied to the source position, so it includes samples read from
                // the source but not yet delivered.
                return (double)_source.Position / _channels / _sampleRate / _tempo;
            }
        }
    }
}
