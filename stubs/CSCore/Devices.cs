// Stand-in for the CSCore library, written from Subs Player 2's calls (not CSCore's source).
// Device stand-ins, as there is no sound card: the outputs pull their source at real-time pace on
// their own thread and drop the samples; capture delivers silence at real-time pace; the endpoint
// enumerator describes one stand-in output and one stand-in input endpoint.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using CSCore.CoreAudioAPI;

namespace CSCore.SoundOut
{
    public enum PlaybackState { Stopped, Playing, Paused }

    public interface ISoundOut : IDisposable
    {
        void Initialize(IWaveSource source);
        void Play();
        void Pause();
        void Resume();
        void Stop();
        float Volume { get; set; }
        IWaveSource WaveSource { get; }
        PlaybackState PlaybackState { get; }
    }

    /// <summary>The common part of the output stand-ins: a thread reads the source at its byte rate and drops what it reads.</summary>
    public abstract class PacedSoundOut : ISoundOut
    {
        private readonly object _lock = new object(), _readLock = new object();
        private volatile Thread _thread;
        private volatile PlaybackState _state = PlaybackState.Stopped;

        /// <summary>
        /// Volume is only stored and has no effect in this stub, as the pump drops every byte it
        /// reads; CSCore's outputs apply it to what they play.
        /// </summary>
        public float Volume { get; set; } = 1f;
        public int Latency { get; set; } = 100;
        public IWaveSource WaveSource { get; private set; }
        public PlaybackState PlaybackState => _state;

        public void Initialize(IWaveSource source)
        {
            Stop();
            WaveSource = source ?? throw new ArgumentNullException(nameof(source));
        }

        public void Play()
        {
            if (WaveSource == null) throw new InvalidOperationException("Not initialized.");
            lock (_lock)
            {
                if (_state == PlaybackState.Playing) return;
                _state = PlaybackState.Playing;
                if (_thread == null) { _thread = new Thread(Pump) { IsBackground = true, Name = GetType().Name }; _thread.Start(); }
            }
        }

        public void Pause() { lock (_lock) if (_state == PlaybackState.Playing) _state = PlaybackState.Paused; }
        public void Resume() { lock (_lock) if (_state == PlaybackState.Paused) _state = PlaybackState.Playing; }

        /// <summary>Waits at most 0.5 s for a read in progress (a handler on the thread may be waiting for the caller's thread), so the
        /// caller may dispose the source afterwards; the thread ends at its next step.</summary>
        public void Stop()
        {
            lock (_lock) { _state = PlaybackState.Stopped; _thread = null; }
            if (Monitor.TryEnter(_readLock, 500)) Monitor.Exit(_readLock);
        }

        public void Dispose() => Stop();

        private void Pump()
        {
            var source = WaveSource;
            var block = source.WaveFormat.BlockAlign;
            var buffer = new byte[source.WaveFormat.BytesPerSecond / 10 + block];
            var clock = Stopwatch.StartNew();
            double due = 0;
            long last = 0;
            while (_state != PlaybackState.Stopped && _thread == Thread.CurrentThread)
            {
                Thread.Sleep(10);
                long now = clock.ElapsedTicks;
                if (_state == PlaybackState.Paused) { last = now; continue; }
                due += (now - last) * (double)source.WaveFormat.BytesPerSecond / Stopwatch.Frequency;
                last = now;
                int want = (int)Math.Min(buffer.Length, due);
                want -= want % block;
                if (want == 0) continue;
                int got;
                lock (_readLock) { if (_thread != Thread.CurrentThread) return; got = source.Read(buffer, 0, want); }
                due -= want;
                if (got <= 0)
                {
                    lock (_lock) if (_thread == Thread.CurrentThread) { _state = PlaybackState.Stopped; _thread = null; }
                    return;
                }
            }
        }
    }

    public class WasapiOut : PacedSoundOut
    {
        /// <summary>
        /// This is fixed to true in the stub; CSCore's property reports whether the running Windows
        /// version supports WASAPI.
        /// </summary>
        public static bool IsSupportedOnCurrentPlatform => true;
        public MMDevice Device { get; set; }
    }

    public class DirectSoundOut : PacedSoundOut
    {
        public Guid Device { get; set; }
    }
}

namespace CSCore.SoundIn
{
    public class DataAvailableEventArgs : EventArgs
    {
        public DataAvailableEventArgs(byte[] data, int offset, int byteCount, WaveFormat format)
        { Data = data; Offset = offset; ByteCount = byteCount; Format = format; }
        public byte[] Data { get; }
        public int Offset { get; }
        public int ByteCount { get; }
        public WaveFormat Format { get; }
    }

    public interface ISoundIn : IDisposable
    {
        event EventHandler<DataAvailableEventArgs> DataAvailable;
        WaveFormat WaveFormat { get; }
        void Initialize();
        void Start();
        void Stop();
    }

    /// <summary>Capture stand-in: delivers silence (48 kHz, stereo, float) at real-time pace.</summary>
    public class WasapiCapture : ISoundIn
    {
        private Thread _thread;
        private volatile bool _running;

        public event EventHandler<DataAvailableEventArgs> DataAvailable;
        public WaveFormat WaveFormat { get; private set; }

        /// <summary>
        /// The format is fixed at 48 kHz stereo float in this stub; CSCore's WasapiCapture takes
        /// its format from the capture device, by default the device's mix format.
        /// </summary>
        public void Initialize() => WaveFormat = new WaveFormat(48000, 32, 2, AudioEncoding.IeeeFloat);

        public void Start()
        {
            if (WaveFormat == null) throw new InvalidOperationException("Not initialized.");
            if (_running) return;
            _running = true;
            _thread = new Thread(() =>
            {
                var clock = Stopwatch.StartNew();
                long sent = 0;
                while (_running)
                {
                    Thread.Sleep(10);
                    long due = (long)(clock.Elapsed.TotalSeconds * WaveFormat.SampleRate) * WaveFormat.BlockAlign - sent;
                    if (due <= 0) continue;
                    DataAvailable?.Invoke(this, new DataAvailableEventArgs(new byte[due], 0, (int)due, WaveFormat));
                    sent += due;
                }
            }) { IsBackground = true, Name = "WasapiCapture" };
            _thread.Start();
        }

        public void Stop()
        {
            _running = false;
            if (_thread != null && _thread != Thread.CurrentThread) _thread.Join();
            _thread = null;
        }

        public void Dispose() => Stop();
    }
}

namespace CSCore.Win32
{
    public class ComObject : IDisposable
    {
        /// <summary>
        /// This does nothing in the stub, unlike CSCore, where disposing releases the wrapped COM
        /// object.
        /// </summary>
        public virtual void Dispose() { }
    }
}

namespace CSCore.CoreAudioAPI
{
    public enum DataFlow { Render, Capture, All }
    [Flags] public enum DeviceState { Active = 1, Disabled = 2, NotPresent = 4, UnPlugged = 8, All = 15 }
    public enum Role { Console, Multimedia, Communications }

    public class MMDevice : Win32.ComObject
    {
        internal MMDevice(string id, string name, DataFlow flow) { DeviceID = id; FriendlyName = name; DataFlow = flow; }
        public string DeviceID { get; }
        public string FriendlyName { get; }
        public DataFlow DataFlow { get; }
        public DeviceState DeviceState => DeviceState.Active;
        internal bool Muted;
        internal float Level = 1f;
    }

    public class MMDeviceCollection : Win32.ComObject, IEnumerable<MMDevice>
    {
        private readonly List<MMDevice> _items;
        internal MMDeviceCollection(IEnumerable<MMDevice> items) { _items = items.ToList(); }
        public int Count => _items.Count;
        public MMDevice this[int index] => _items[index];
        public IEnumerator<MMDevice> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Knows one stand-in output and one stand-in input endpoint, both active and default.</summary>
    public class MMDeviceEnumerator : Win32.ComObject
    {
        private static readonly MMDevice[] Devices =
        {
            new MMDevice("{0.0.0.00000000}.{6c3e9a41-2b1d-4f7e-9a52-0d8b7c1e5f30}", "Speakers (Stand-in Audio Device)", DataFlow.Render),
            new MMDevice("{0.0.1.00000000}.{b2f4d8e0-71a6-4c39-8e15-3a9f6d2c4b71}", "Microphone (Stand-in Audio Device)", DataFlow.Capture),
        };

        public static MMDevice DefaultAudioEndpoint(DataFlow dataFlow, Role role)
        {
            if (dataFlow == DataFlow.All) throw new ArgumentException("A default endpoint needs Render or Capture.", nameof(dataFlow));
            return Devices.First(d => d.DataFlow == dataFlow);
        }

        public static MMDeviceCollection EnumerateDevices(DataFlow dataFlow, DeviceState stateMask) =>
            new MMDeviceCollection(Devices.Where(d => (dataFlow == DataFlow.All || d.DataFlow == dataFlow) && (stateMask & d.DeviceState) != 0));

        public MMDeviceCollection EnumAudioEndpoints(DataFlow dataFlow, DeviceState stateMask) => EnumerateDevices(dataFlow, stateMask);
    }

    /// <summary>Mute and master level of a stand-in endpoint; the state lives on the device, so it is shared by all its volume objects.</summary>
    public class AudioEndpointVolume : Win32.ComObject
    {
        private readonly MMDevice _device;
        private AudioEndpointVolume(MMDevice device) { _device = device; }

        public static AudioEndpointVolume FromDevice(MMDevice device) =>
            new AudioEndpointVolume(device ?? throw new ArgumentNullException(nameof(device)));

        public bool IsMuted => _device.Muted;
        public void SetMute(bool mute, Guid eventContext) => _device.Muted = mute;

        public float MasterVolumeLevelScalar
        {
            get => _device.Level;
            set => _device.Level = value;
        }
    }

    /// <summary>Imported as a type by one file, nothing of it used.</summary>
    public class AudioSessionManager2 : Win32.ComObject { private AudioSessionManager2() { } }
}

namespace CSCore.XAudio2 { public class XAudio2 { private XAudio2() { } } }
