/*
 * Wraps a native beat-detection instance in a disposable object: the constructor creates it for a
 * channel count and sample rate, InputSamples feeds interleaved float audio, GetBpm reads back the
 * tempo estimate and Dispose releases it. Every call shares the one native handle, so the methods
 * work only between construction and Dispose. A private interface hides whether calls go to the
 * 32-bit or the 64-bit library, chosen once per instance from the process bitness.
 */
using System;
using System.Runtime.InteropServices;

namespace SoundTouchWrapper.Interop
{
    public class NativeBPMDetect : IDisposable
    {
        /// <summary>
        /// Pointer to the native instance; Dispose sets it back to zero and checks for zero, so a
        /// second Dispose does nothing.
        /// </summary>
        private IntPtr _handle;
        /// <summary>
        /// Kept so InputSamples can turn a count of interleaved floats into a count of frames.
        /// </summary>
        private readonly int _channels;
        private readonly IBPMDetectNative _impl;

        public NativeBPMDetect(int channels, int sampleRate)
        {
            // A process can load only the library built for its own architecture, so the choice is
            // made here and every later call goes through _impl.
            _impl = Environment.Is64BitProcess ? (IBPMDetectNative)new Native64() : new Native86();
            _handle = _impl.CreateInstance(channels, sampleRate);
            _channels = channels;

            // A zero handle means the native side could not create an instance; throwing here
            // means no object exists to pass a null handle to the other methods.
            if (_handle == IntPtr.Zero)
            {
                throw new Exception("Failed to create BPMDetect instance");
            }
        }

        public void InputSamples(float[] samples, int totalSamples)
        {
            // samples count is total floats, need to convert to frames for native lib
            uint frames = (uint)(totalSamples / _channels);
            // Integer division drops any trailing partial frame: 4097 floats in stereo give 2048
            // frames, and the last float is not read. The whole array goes across, and the frame
            // count tells the native side how much of it to read from the start.
            _impl.InputSamples(_handle, samples, frames);
        }

        public float GetBpm()
        {
            // Returns the native estimate built from every sample fed so far, with no conversion
            // on the managed side.
            return _impl.GetBpm(_handle);
        }

        public void Dispose()
        {
            if (_handle != IntPtr.Zero)
            {
                _impl.DestroyInstance(_handle);
                _handle = IntPtr.Zero;
            }
        }

        /// <summary>
        /// One method per native export, so the public methods look the same whichever library was
        /// loaded.
        /// </summary>
        private interface IBPMDetectNative
        {
            IntPtr CreateInstance(int channels, int sampleRate);
            void DestroyInstance(IntPtr handle);
            void InputSamples(IntPtr handle, float[] samples, uint numSamples);
            float GetBpm(IntPtr handle);
        }

        private class Native86 : IBPMDetectNative
        {
            private const string DLL_NAME = "SoundTouchx86.dll";

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern IntPtr bpm_createInstance(int channels, int sampleRate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void bpm_destroyInstance(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void bpm_putSamples(IntPtr handle, float[] samples, uint numSamples);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern float bpm_getBpm(IntPtr handle);

            public IntPtr CreateInstance(int channels, int sampleRate) => bpm_createInstance(channels, sampleRate);
            public void DestroyInstance(IntPtr handle) => bpm_destroyInstance(handle);
            public void InputSamples(IntPtr handle, float[] samples, uint numSamples) => bpm_putSamples(handle, samples, numSamples);
            public float GetBpm(IntPtr handle) => bpm_getBpm(handle);
        }

        private class Native64 : IBPMDetectNative
        {
            private const string DLL_NAME = "SoundTouchx64.dll";

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern IntPtr bpm_createInstance(int channels, int sampleRate);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void bpm_destroyInstance(IntPtr handle);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern void bpm_putSamples(IntPtr handle, float[] samples, uint numSamples);

            [DllImport(DLL_NAME, CallingConvention = CallingConvention.Cdecl)]
            public static extern float bpm_getBpm(IntPtr handle);

            public IntPtr CreateInstance(int channels, int sampleRate) => bpm_createInstance(channels, sampleRate);
            public void DestroyInstance(IntPtr handle) => bpm_destroyInstance(handle);
            public void InputSamples(IntPtr handle, float[] samples, uint numSamples) => bpm_putSamples(handle, samples, numSamples);
            public float GetBpm(IntPtr handle) => bpm_getBpm(handle);
        }
    }
}
