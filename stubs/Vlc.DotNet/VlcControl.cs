// Stand-in for Vlc.DotNet.Forms (Vlc.DotNet is not served by any registry), written from the calls
// Subs Player 2 makes; every member hands on to libvlc (Debian's libvlc5) through LibVLCSharp.
using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using LibVLCSharp.Shared;
using Vlc.DotNet.Core;
using Vlc.DotNet.Core.Interops.Signatures;

namespace Vlc.DotNet.Forms
{
    public class VlcLibDirectoryNeededEventArgs : EventArgs
    {
        public DirectoryInfo VlcLibDirectory { get; set; }
    }

    /// <summary>The video area: libvlc draws into this control's window.</summary>
    public class VlcControl : Control, ISupportInitialize
    {
        LibVLC libVlc;
        MediaPlayer player;
        VlcMediaPlayer vlcMediaPlayer;
        AudioManagement audio;
        VideoManagement video;
        SubTitlesManagement subTitles;

        public event EventHandler<VlcLibDirectoryNeededEventArgs> VlcLibDirectoryNeeded;

        /// <summary>libvlc command-line options, read when the player is created (at EndInit).</summary>
        public string[] VlcMediaplayerOptions { get; set; }

        public void BeginInit() { }

        public void EndInit()
        {
            if (!DesignMode) _ = Player;
        }

        MediaPlayer Player
        {
            get
            {
                if (player != null) return player;
                var e = new VlcLibDirectoryNeededEventArgs();
                VlcLibDirectoryNeeded?.Invoke(this, e);
                // On Linux libvlc comes from the system (LibVLCSharp.dll.config maps it to libvlc.so.5).
                bool own = e.VlcLibDirectory != null && e.VlcLibDirectory.Exists && !RuntimeInformation.IsOSPlatform(OSPlatform.Linux);
                LibVLCSharp.Shared.Core.Initialize(own ? e.VlcLibDirectory.FullName : null);
                libVlc = NewLibVlc(VlcMediaplayerOptions ?? new string[0]);
                player = new MediaPlayer(libVlc);
                vlcMediaPlayer = new VlcMediaPlayer(player);
                audio = new AudioManagement(player);
                video = new VideoManagement(player);
                subTitles = new SubTitlesManagement(player);
                if (IsHandleCreated) SetWindow();
                return player;
            }
        }

        // libvlc refuses to start on an option that no installed module defines (the Windows audio
        // modules' options); then each option is tried alone and only those libvlc accepts are kept.
        static LibVLC NewLibVlc(string[] options)
        {
            try { return new LibVLC(options); }
            catch (VLCException)
            {
                var kept = Array.FindAll(options, o => { try { new LibVLC(o).Dispose(); return true; } catch (VLCException) { return false; } });
                return new LibVLC(kept);
            }
        }

        void SetWindow()
        {
            if (RuntimeInformation.IsOSPlatform(OSPlatform.Windows)) player.Hwnd = Handle;
            else player.XWindow = (uint)Handle.ToInt64();
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (player == null) return;
            // libvlc takes the window only when playing starts, and Mono makes a form's windows anew
            // (e.g. when ShowInTaskbar changes): open media starts again, at its time, in the new one.
            var state = player.State;
            long time = player.Time;
            bool open = state == VLCState.Playing || state == VLCState.Paused;
            if (open) player.Stop();
            SetWindow();
            if (!open) return;
            // Paused media pauses again once it plays, on the UI thread (libvlc's event thread must not
            // call libvlc), unless it is stopped first.
            bool stopped = false;
            EventHandler<EventArgs> pause = null, stop = (s, a) => stopped = true;
            pause = (s, a) => BeginInvoke((Action)(() => { player.Playing -= pause; player.Stopped -= stop; if (!stopped) { player.SetPause(true); player.Time = time; } }));
            if (state == VLCState.Paused) { player.Playing += pause; player.Stopped += stop; }
            player.Play();
            player.Time = time;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && player != null)
            {
                player.Dispose();
                libVlc.Dispose();
                player = null;
            }
            base.Dispose(disposing);
        }

        public VlcMediaPlayer VlcMediaPlayer { get { _ = Player; return vlcMediaPlayer; } }

        public void SetMedia(FileInfo file, params string[] options) => Load(file.FullName, FromType.FromPath, options);

        /// <summary>An MRL (e.g. http://...), as libvlc reads it.</summary>
        public void SetMedia(string mrl, params string[] options) => Load(mrl, FromType.FromLocation, options);

        void Load(string where, FromType type, string[] options)
        {
            _ = Player;
            // The program writes Windows paths (the run maps them with MONO_IOMAP); libvlc reads the platform's.
            if (!RuntimeInformation.IsOSPlatform(OSPlatform.Windows)) options = Array.ConvertAll(options, o => o.Replace('\\', '/'));
            using (var media = new Media(libVlc, where, type, options)) player.Media = media;
        }

        public void ResetMedia() => Player.Media = null;

        public VlcMedia GetCurrentMedia()
        {
            using (var media = Player.Media) return media == null ? null : new VlcMedia(media);
        }

        public void Play() => Player.Play();
        public void Pause() => Player.SetPause(true);
        public void Stop() => Player.Stop();
        public bool IsPlaying => Player.IsPlaying;

        /// <summary>Position in milliseconds.</summary>
        public long Time { get => Player.Time; set => Player.Time = value; }
        public long Length => Player.Length;
        public float Rate { get => Player.Rate; set => Player.SetRate(value); }
        public MediaStates State => (MediaStates)Player.State;

        public AudioManagement Audio { get { _ = Player; return audio; } }
        public VideoManagement Video { get { _ = Player; return video; } }
        public SubTitlesManagement SubTitles { get { _ = Player; return subTitles; } }
    }
}

namespace Vlc.DotNet.Forms.Interops
{
    /// <summary>Form1.TitleBar.vb imports this namespace and uses nothing from it.</summary>
    public static class NothingUsed { }
}
