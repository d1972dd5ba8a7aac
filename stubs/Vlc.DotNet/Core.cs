// Stand-in for Vlc.DotNet.Core (Vlc.DotNet is not served by any registry), written from the calls
// Subs Player 2 makes: the player's audio, video, subtitle and media views, each handing on to
// libvlc (Debian's libvlc5) through LibVLCSharp. No LibVLCSharp type shows in a public signature.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using LibVLCSharp.Shared;
using AudioTrack = Vlc.DotNet.Core.Interops.AudioTrack;
using MediaTrack = Vlc.DotNet.Core.Interops.MediaTrack;
using TrackInfo = Vlc.DotNet.Core.Interops.TrackInfo;
using VideoTrack = Vlc.DotNet.Core.Interops.VideoTrack;
using Vlc.DotNet.Core.Interops.Signatures;

namespace Vlc.DotNet.Core
{
    public sealed class VlcMediaPlayer
    {
        readonly MediaPlayer player;
        internal VlcMediaPlayer(MediaPlayer player) { this.player = player; }

        /// <summary>Writes the current frame at its own size (libvlc_video_take_snapshot).</summary>
        public bool TakeSnapshot(FileInfo file) => player.TakeSnapshot(0, file.FullName, 0, 0);
    }

    /// <summary>What libvlc tells of the player's current media when it is asked for.</summary>
    public sealed class VlcMedia
    {
        internal VlcMedia(Media media)
        {
            Mrl = media.Mrl;
            // The elementary streams libvlc knows of (filled once the media is parsed or playing).
            Tracks = media.Tracks.Select(t => new MediaTrack((MediaTrackTypes)t.TrackType,
                t.TrackType == TrackType.Audio ? new AudioTrack(t.Data.Audio.Channels, t.Data.Audio.Rate)
                : t.TrackType == TrackType.Video ? new VideoTrack(t.Data.Video.Width, t.Data.Video.Height)
                : (TrackInfo)null)).ToArray();
        }

        public string Mrl { get; }
        public MediaTrack[] Tracks { get; }
    }

    public sealed class TrackDescription
    {
        internal TrackDescription(int id, string name) { ID = id; Name = name; }
        public int ID { get; }
        public string Name { get; }
    }

    /// <summary>The audio tracks or the subtitle tracks of the playing media; entry 0 is libvlc's "Disable".</summary>
    public abstract class TracksManagement
    {
        internal readonly MediaPlayer player;
        internal TracksManagement(MediaPlayer player) { this.player = player; }
        internal abstract LibVLCSharp.Shared.Structures.TrackDescription[] Descriptions { get; }
        internal abstract int CurrentId { get; set; }

        public abstract int Count { get; }
        public IEnumerable<TrackDescription> All => Descriptions.Select(d => new TrackDescription(d.Id, d.Name)).ToArray();
        public TrackDescription Current
        {
            get => All.FirstOrDefault(t => t.ID == CurrentId);
            set => CurrentId = value.ID;
        }
    }

    public sealed class AudioTracksManagement : TracksManagement
    {
        internal AudioTracksManagement(MediaPlayer player) : base(player) { }
        public override int Count => player.AudioTrackCount;
        internal override LibVLCSharp.Shared.Structures.TrackDescription[] Descriptions => player.AudioTrackDescription;
        internal override int CurrentId { get => player.AudioTrack; set => player.SetAudioTrack(value); }
    }

    public sealed class SubTitlesManagement : TracksManagement
    {
        internal SubTitlesManagement(MediaPlayer player) : base(player) { }
        public override int Count => player.SpuCount;
        internal override LibVLCSharp.Shared.Structures.TrackDescription[] Descriptions => player.SpuDescription;
        internal override int CurrentId { get => player.Spu; set => player.SetSpu(value); }

        /// <summary>Subtitle delay in microseconds.</summary>
        public long Delay { get => player.SpuDelay; set => player.SetSpuDelay(value); }
    }

    public sealed class AudioManagement
    {
        readonly MediaPlayer player;
        internal AudioManagement(MediaPlayer player) { this.player = player; Tracks = new AudioTracksManagement(player); }

        public int Volume { get => player.Volume; set => player.Volume = value; }
        public bool IsMute { get => player.Mute; set => player.Mute = value; }
        /// <summary>libvlc's audio channel mode (1 stereo, 2 reverse stereo, 3 left, 4 right, 5 Dolby surround).</summary>
        public int Channel { get => (int)player.Channel; set => player.SetChannel((AudioOutputChannel)value); }
        public AudioTracksManagement Tracks { get; }
    }

    public sealed class VideoManagement
    {
        readonly MediaPlayer player;
        // libvlc sets these but has no call that reads them back.
        bool mouseInput = true, keyInput = true;
        string deinterlace;

        internal VideoManagement(MediaPlayer player)
        {
            this.player = player;
            Marquee = new MarqueeManagement(player);
            Logo = new LogoManagement(player);
        }

        public string AspectRatio { get => player.AspectRatio; set => player.AspectRatio = value; }
        public string CropGeometry { get => player.CropGeometry; set => player.CropGeometry = value; }
        /// <summary>A deinterlace filter name for libvlc_video_set_deinterlace (null: off; libvlc ignores unknown names).</summary>
        public string Deinterlace { get => deinterlace; set { deinterlace = value; player.SetDeinterlace(value); } }
        public bool IsMouseInputEnabled { get => mouseInput; set { mouseInput = value; player.EnableMouseInput = value; } }
        public bool IsKeyInputEnabled { get => keyInput; set { keyInput = value; player.EnableKeyInput = value; } }
        public MarqueeManagement Marquee { get; }
        public LogoManagement Logo { get; }
    }

    /// <summary>libvlc's marq sub-source (text drawn over the video).</summary>
    public sealed class MarqueeManagement
    {
        readonly MediaPlayer player;
        internal MarqueeManagement(MediaPlayer player) { this.player = player; }

        int Get(VideoMarqueeOption o) => player.MarqueeInt(o);
        void Set(VideoMarqueeOption o, int v) => player.SetMarqueeInt(o, v);

        public bool Enabled { get => Get(VideoMarqueeOption.Enable) != 0; set => Set(VideoMarqueeOption.Enable, value ? 1 : 0); }
        public string Text { get => player.MarqueeString(VideoMarqueeOption.Text); set => player.SetMarqueeString(VideoMarqueeOption.Text, value); }
        /// <summary>0xRRGGBB.</summary>
        public int Color { get => Get(VideoMarqueeOption.Color); set => Set(VideoMarqueeOption.Color, value); }
        public int Opacity { get => Get(VideoMarqueeOption.Opacity); set => Set(VideoMarqueeOption.Opacity, value); }
        public int Size { get => Get(VideoMarqueeOption.Size); set => Set(VideoMarqueeOption.Size, value); }
        public int X { get => Get(VideoMarqueeOption.X); set => Set(VideoMarqueeOption.X, value); }
        public int Y { get => Get(VideoMarqueeOption.Y); set => Set(VideoMarqueeOption.Y, value); }
    }

    public sealed class LogoManagement
    {
        readonly MediaPlayer player;
        internal LogoManagement(MediaPlayer player) { this.player = player; }

        public bool Enabled { get => player.LogoInt(VideoLogoOption.Enable) != 0; set => player.SetLogoInt(VideoLogoOption.Enable, value ? 1 : 0); }
    }
}

namespace Vlc.DotNet.Core.Medias
{
    /// <summary>MusicPlayer.DeckDrop.vb imports this namespace and uses nothing from it.</summary>
    public static class NothingUsed { }
}

namespace Vlc.DotNet.Core.Interops
{
    public sealed class MediaTrack
    {
        internal MediaTrack(MediaTrackTypes type, TrackInfo info) { Type = type; TrackInfo = info; }
        public MediaTrackTypes Type { get; }
        /// <summary>An AudioTrack or a VideoTrack; null for other streams.</summary>
        public TrackInfo TrackInfo { get; }
    }

    public abstract class TrackInfo { }

    public sealed class AudioTrack : TrackInfo
    {
        internal AudioTrack(uint channels, uint rate) { Channels = channels; Rate = rate; }
        public uint Channels { get; }
        public uint Rate { get; }
    }

    public sealed class VideoTrack : TrackInfo
    {
        internal VideoTrack(uint width, uint height) { Width = width; Height = height; }
        public uint Width { get; }
        public uint Height { get; }
    }
}

namespace Vlc.DotNet.Core.Interops.Signatures
{
    /// <summary>libvlc_track_type_t.</summary>
    public enum MediaTrackTypes { Unknown = -1, Audio = 0, Video = 1, Text = 2 }

    /// <summary>libvlc_state_t.</summary>
    public enum MediaStates { NothingSpecial, Opening, Buffering, Playing, Paused, Stopped, Ended, Error }
}
