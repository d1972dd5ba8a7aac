/*
 * Drives a native time-stretch and pitch-shift engine through a handle. The constructor creates
 * it, sets the channel count and sample rate, then applies fixed quality settings; after that,
 * callers adjust rate, tempo and pitch, push interleaved float samples and pull processed ones.
 * Sample counts on the managed side are in floats while the native calls take frames, so the push
 * and pull methods divide by the stored channel count and ReceiveSamples multiplies the frame
 * result back. Calls go through a private interface whose two implementations bind the same
 * exports in the 32-bit or 64-bit library, picked once from the process bitness.
 */
using System;
using System.Runtime.InteropServices;

namespace SoundTouchWrapper.Interop
{
    internal class NativeSoundTouch : IDisposable
    {
        // DLL Name depends on arch
        // We use a strategy to load the correct DLL based on OS arch

        private IntPtr _handle;
        private readonly int _channels;
        private readonly ISoundTouchNative _impl;

        public NativeSoundTouch(int channels, int sampleRate)
        {
            // The implementation is fixed from the process bitness because a process can load only
            // the library built for its own architecture; all later calls go through _impl.
            _impl = Environment.Is64BitProcess ? (ISoundTouchNative)new Native64() : new Native86();

            // Creation takes no arguments; the format is applied afterwards by the setter calls
            // below, before the constructor returns, so no samples can arrive before it is set.
            _handle = _impl.CreateInstance();
            if (_handle == IntPtr.Zero)
            {
                throw new Exception("Failed to create SoundTouch instance");
            }

            // Stored for the float-to-frame conversion in both PutSamples overloads and in
            // ReceiveSamples.
            _channels = channels;
            SetChannels((uint)channels);
            SetSampleRate((uint)sampleRate);

            // Apply Quality/Stability Settings
            try
            {
                // Applied in a fixed order as integer id/value pairs through SetSetting; the first
                // call that throws skips the remaining ones.
                SetSetting(SoundTouchSettings.SETTING_USE_AA_FILTER, 1);
                SetSetting(SoundTouchSettings.SETTING_AA_FILTER_LENGTH, 32); // Higher quality filter
                SetSetting(SoundTouchSettings.SETTING_USE_QUICKSEEK, 0);     // Higher quality (slower)
                SetSetting(SoundTouchSettings.SETTING_SEQUENCE_MS, 40);      // Standard
                SetSetting(SoundTouchSettings.SETTING_SEEKWINDOW_MS, 15);
                SetSetting(SoundTouchSettings.SETTING_OVERLAP_MS, 8);
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as InvalidOperationException with the original as the
                // inner exception, so callers see one exception type for setup failures.
                throw new InvalidOperationException("Failed to set SoundTouch settings: " + ex.Message, ex);
            }
        }

        /// <summary>
        /// The enum value is cast to int and passed on unchanged, so the enum numbers must match
        /// the ids the native library expects.
        /// </summary>
        public void SetSetting(SoundTouchSettings setting, int value) => _impl.SetSetting(_handle, (int)setting, value);

        /// <summary>
        /// Drops the samples held in the engine; the sample source calls this after a seek so that
        /// audio from before the seek is not mixed with audio from the new position.
        /// </summary>
        public void Clear() => _impl.Clear(_handle);


        /// <summary>
        /// Values 0 to 5 are the raw setting ids sent to the native setSetting export.
        /// </summary>
        public enum SoundTouchSettings
        {
            SETTING_USE_AA_FILTER = 0,
            SETTING_AA_FILTER_LENGTH = 1,
            SETTING_USE_QUICKSEEK = 2,
            SETTING_SEQUENCE_MS = 3,
            SETTING_SEEKWINDOW_MS = 4,
            SETTING_OVERLAP_MS = 5
        }

        /// <summary>
        /// Rate, tempo and pitch values are forwarded as they are, with no range check on the
        /// managed side.
        /// </summary>
        public void SetRate(float rate) => _impl.SetRate(_handle, rate);


        public void SetTempo(float tempo) => _impl.SetTempo(_handle, tempo);


        public void SetPitch(float pitch) => _impl.SetPitch(_handle, pitch);


        /// <summary>
        /// Makes the engine release the samples it is still holding; the sample source calls this
        /// at the end of input and then drains the result with ReceiveSamples.
        /// </summary>
        public void Flush() => _impl.Flush(_handle);

        public void SetSampleRate(uint sampleRate) => _impl.SetSampleRate(_handle, sampleRate);


        public void SetChannels(uint channels) => _impl.SetChannels(_handle, channels);


        /// <summary>
        /// The frame count uses integer division, so with 2 channels an array of 2049 floats passes
        /// 1024 frames and the last float is not sent.
        /// </summary>
        public void PutSamples(float[] samples)
        {
            uint numFrames = (uint)(samples.Length / _channels);
            _impl.PutSamples(_handle, samples, numFrames);
        }

        public unsafe void PutSamples(ReadOnlySpan<float> samples)
        {
            // The fixed statement pins the span memory for the duration of the native call, so the
            // garbage collector cannot move it while the pointer is in use. The pointer goes to
            // the same native export as the array overload.
            fixed (float* ptr = &samples.GetPinnableReference())
            {
                uint numFrames = (uint)(samples.Length / _channels);
                _impl.PutSamples_Ptr(_handle, ptr, numFrames);
            }
        }

        public uint ReceiveSamples(float[] outBuffer, uint maxSamples)
        {
            // maxSamples and the return value are in floats, the native call in frames. With 2
            // channels and maxSamples 2048, up to 1024 frames are requested, and if 300 arrive the
            // method returns 600. A maxSamples that is not a multiple of the channel count is
            // rounded down to whole frames.
            uint maxFrames = maxSamples / (uint)_channels;
            uint received = _impl.ReceiveSamples(_handle, outBuffer, maxFrames);
            return received * (uint)_channels;
        }

        public void Dispose()
        {
            // Zeroing the handle makes a second Dispose a no-op instead of destroying the same
            // native instance twice.
            if (_handle != IntPtr.Zero)
            {
                _impl.DestroyInstance(_handle);
                _handle = IntPtr.Zero;
            }
        }

        // Abstraction interface for native calls
        private interface ISoundTouchNative
        {
            IntPtr CreateInstance();
            void DestroyInstance(IntPtr handle);
            void Clear(IntPtr handle);
            void SetRate(IntPtr handle, float rate);
            void SetTempo(IntPtr handle, float tempo);
            void SetPitch(IntPtr handle, float pitch);
            void Flush(IntPtr handle);
            void SetSampleRate(IntPtr handle, uint srate);
            void SetChannels(IntPtr handle, uint numChannels);
            void PutSamples(IntPtr handle, float[] samples, uint numFrames);
            /// <summary>
            /// Pointer variant used by the span overload; both put variants reach the same native
            /// function.
            /// </summary>
            unsafe void PutSamples_Ptr(IntPtr handle, float* samples, uint numFrames);
            /// <summary>
            /// Returns the number of frames received, not floats.
            /// </summary>
            uint ReceiveSamples(IntPtr handle, float[] outBuffer, uint maxFrames);
            void SetSetting(IntPtr handle, int settingId, int value);
        }

        /// <summary>
        /// Bindings for the 32-bit library, used when the process is not 64-bit; Native64 below is
        /// the same apart from the library name.
        /// </summary>
        private class Native86 : ISoundTouchNative
        {
            private const string DLL_NAME = "SoundTouchx86.dll";

            /// <summary>
            /// Every import uses the Cdecl convention, in which the caller removes the arguments
            /// from the stack after the call.
            /// </summary>
            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern IntPtr soundtouch_createInstance();

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_destroyInstance(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_clear(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setRate(IntPtr handle, float newRate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setTempo(IntPtr handle, float newTempo);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setPitch(IntPtr handle, float newPitch);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_flush(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setSampleRate(IntPtr handle, uint srate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setChannels(IntPtr handle, uint numChannels);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_putSamples(IntPtr handle, float[] samples, uint numFrames);

            /// <summary>
            /// EntryPoint maps this second managed signature onto soundtouch_putSamples, so one
            /// export accepts either a marshaled array or a raw pointer.
            /// </summary>
            [DllImport(DLL_NAME, EntryPoint = "soundtouch_putSamples", CallingConvention = CallingConvention.Cdecl)]
            public static extern unsafe void soundtouch_putSamples_Ptr(IntPtr handle, float* samples, uint numFrames);

            /// <summary>
            /// [Out] tells the marshaler that the native side writes into the array, so the written
            /// values are visible in outBuffer after the call.
            /// </summary>
            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern uint soundtouch_receiveSamples(IntPtr handle, [Out] float[] outBuffer, uint maxFrames);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setSetting(IntPtr handle, int settingId, int value);

            public IntPtr CreateInstance() => soundtouch_createInstance();
            public void DestroyInstance(IntPtr handle) => soundtouch_destroyInstance(handle);
            public void Clear(IntPtr handle) => soundtouch_clear(handle);
            public void SetRate(IntPtr handle, float rate) => soundtouch_setRate(handle, rate);
            public void SetTempo(IntPtr handle, float tempo) => soundtouch_setTempo(handle, tempo);
            public void SetPitch(IntPtr handle, float pitch) => soundtouch_setPitch(handle, pitch);
            public void Flush(IntPtr handle) => soundtouch_flush(handle);
            public void SetSampleRate(IntPtr handle, uint srate) => soundtouch_setSampleRate(handle, srate);
            public void SetChannels(IntPtr handle, uint numChannels) => soundtouch_setChannels(handle, numChannels);
            public void PutSamples(IntPtr handle, float[] samples, uint numFrames) => soundtouch_putSamples(handle, samples, numFrames);
            public unsafe void PutSamples_Ptr(IntPtr handle, float* samples, uint numFrames) => soundtouch_putSamples_Ptr(handle, samples, numFrames);
            public uint ReceiveSamples(IntPtr handle, float[] outBuffer, uint maxFrames) => soundtouch_receiveSamples(handle, outBuffer, maxFrames);
            public void SetSetting(IntPtr handle, int settingId, int value) => soundtouch_setSetting(handle, settingId, value);
        }

        /// <summary>
        /// Same bindings as Native86, loaded from the 64-bit library.
        /// </summary>
        private class Native64 : ISoundTouchNative
        {
            private const string DLL_NAME = "SoundTouchx64.dll";

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern IntPtr soundtouch_createInstance();

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_destroyInstance(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_clear(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setRate(IntPtr handle, float newRate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setTempo(IntPtr handle, float newTempo);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setPitch(IntPtr handle, float newPitch);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_flush(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setSampleRate(IntPtr handle, uint srate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setChannels(IntPtr handle, uint numChannels);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_putSamples(IntPtr handle, float[] samples, uint numFrames);

            [DllImport(DLL_NAME, EntryPoint = "soundtouch_putSamples", CallingConvention = CallingConvention.Cdecl)]
            public static extern unsafe void soundtouch_putSamples_Ptr(IntPtr handle, float* samples, uint numFrames);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern uint soundtouch_receiveSamples(IntPtr handle, [Out] float[] outBuffer, uint maxFrames);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void soundtouch_setSetting(IntPtr handle, int settingId, int value);

            public IntPtr CreateInstance() => soundtouch_createInstance();
            public void DestroyInstance(IntPtr handle) => soundtouch_destroyInstance(handle);
            public void Clear(IntPtr handle) => soundtouch_clear(handle);
            public void SetRate(IntPtr handle, float rate) => soundtouch_setRate(handle, rate);
            public void SetTempo(IntPtr handle, float tempo) => soundtouch_setTempo(handle, tempo);
            public void SetPitch(IntPtr handle, float pitch) => soundtouch_setPitch(handle, pitch);
            public void Flush(IntPtr handle) => soundtouch_flush(handle);
            public void SetSampleRate(IntPtr handle, uint srate) => soundtouch_setSampleRate(handle, srate);
            public void SetChannels(IntPtr handle, uint numChannels) => soundtouch_setChannels(handle, numChannels);
            public void PutSamples(IntPtr handle, float[] samples, uint numFrames) => soundtouch_putSamples(handle, samples, numFrames);
            public unsafe void PutSamples_Ptr(IntPtr handle, float* samples, uint numFrames) => soundtouch_putSamples_Ptr(handle, samples, numFrames);
            public uint ReceiveSamples(IntPtr handle, float[] outBuffer, uint maxFrames) => soundtouch_receiveSamples(handle, outBuffer, maxFrames);
            public void SetSetting(IntPtr handle, int settingId, int value) => soundtouch_setSetting(handle, settingId, value);
        }
    }
}
