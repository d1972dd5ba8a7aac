// Stand-in for the CSCore library, written from Subs Player 2's calls (not CSCore's source):
// CodecFactory decodes WAV (read directly) and MP3 (through the NLayer package); any other
// format, or a non-file URI, fails as an unknown format does.
using System;
using System.IO;
using System.Text;

namespace CSCore.Codecs
{
    public class CodecFactory
    {
        private CodecFactory() { }
        public static CodecFactory Instance { get; } = new CodecFactory();

        public IWaveSource GetCodec(Uri uri)
        {
            if (uri == null) throw new ArgumentNullException(nameof(uri));
            // Any URI that is not a local file throws here, unlike CSCore, which hands web streams
            // to Media Foundation. Likewise only WAV and MP3 files are recognized here, while
            // CSCore's factory also decodes FLAC, AAC, WMA and other registered formats.
            if (!uri.IsFile) throw new NotSupportedException("Codec not supported: " + uri);
            string path = uri.LocalPath;
            var head = new byte[12];
            using (var fs = File.OpenRead(path)) fs.Read(head, 0, head.Length);
            string tag = Encoding.ASCII.GetString(head);
            if (tag.StartsWith("RIFF") && tag.Substring(8, 4) == "WAVE") return new WavSource(path);
            bool mpegSync = head[0] == 0xFF && (head[1] & 0xE0) == 0xE0 && (head[1] & 0x06) != 0;
            if (tag.StartsWith("ID3") || mpegSync || Path.GetExtension(path).Equals(".mp3", StringComparison.OrdinalIgnoreCase))
                return new Mp3Source(path);
            throw new NotSupportedException("Codec not supported: " + path);
        }
    }

    /// <summary>RIFF WAVE file: PCM 8/16/24/32 bit or IEEE float 32 bit (also in the extensible header).</summary>
    internal sealed class WavSource : IWaveSource
    {
        private readonly FileStream _stream;
        private readonly long _dataStart;
        private long _position;

        public WavSource(string path)
        {
            _stream = File.OpenRead(path);
            try
            {
                var r = new BinaryReader(_stream);
                _stream.Position = 12;
                WaveFormat format = null;
                while (_stream.Position + 8 <= _stream.Length)
                {
                    string id = Encoding.ASCII.GetString(r.ReadBytes(4));
                    long size = r.ReadUInt32(), next = _stream.Position + size + (size & 1);
                    if (id == "fmt ")
                    {
                        int tag = r.ReadUInt16(), channels = r.ReadUInt16(), rate = r.ReadInt32();
                        r.ReadInt32(); r.ReadUInt16();
                        int bits = r.ReadUInt16();
                        if (tag == 0xFFFE && size >= 40) { r.ReadBytes(8); tag = r.ReadUInt16(); }
                        if (tag != 1 && !(tag == 3 && bits == 32)) throw new NotSupportedException("Unsupported wave format.");
                        format = new WaveFormat(rate, bits, channels, tag == 3 ? AudioEncoding.IeeeFloat : AudioEncoding.Pcm);
                    }
                    else if (id == "data" && format != null)
                    {
                        _dataStart = _stream.Position;
                        Length = Math.Min(size, _stream.Length - _dataStart);
                        Length -= Length % format.BlockAlign;
                        WaveFormat = format;
                        return;
                    }
                    _stream.Position = next;
                }
                throw new NotSupportedException("Invalid wave file: no fmt or data chunk.");
            }
            catch { _stream.Dispose(); throw; }
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => true;
        public long Length { get; }
        public long Position
        {
            get => _position;
            set => _position = Math.Max(0, Math.Min(Length, value - value % WaveFormat.BlockAlign));
        }

        public int Read(byte[] buffer, int offset, int count)
        {
            count = (int)Math.Min(count, Length - _position);
            if (count <= 0) return 0;
            _stream.Position = _dataStart + _position;
            int n = _stream.Read(buffer, offset, count);
            _position += n;
            return n;
        }

        public void Dispose() => _stream.Dispose();
    }

    /// <summary>MP3 decoded by NLayer as 32-bit float bytes.</summary>
    internal sealed class Mp3Source : IWaveSource
    {
        private readonly NLayer.MpegFile _mpeg;

        public Mp3Source(string path)
        {
            _mpeg = new NLayer.MpegFile(path);
            WaveFormat = new WaveFormat(_mpeg.SampleRate, 32, _mpeg.Channels, AudioEncoding.IeeeFloat);
        }

        public WaveFormat WaveFormat { get; }
        public bool CanSeek => _mpeg.CanSeek;
        public long Length => _mpeg.Length;
        public long Position
        {
            get => _mpeg.Position;
            set => _mpeg.Position = value - value % WaveFormat.BlockAlign;
        }
        public int Read(byte[] buffer, int offset, int count) => _mpeg.ReadSamples(buffer, offset, count - count % WaveFormat.BlockAlign);
        public void Dispose() => _mpeg.Dispose();
    }
}

// Imported by some files but nothing in them is used; one type each so the imports resolve.
namespace CSCore.Codecs.MP3 { public class DmoMp3Decoder { private DmoMp3Decoder() { } } }
namespace CSCore.Codecs.WAV { public class WaveFileReader { private WaveFileReader() { } } }
namespace CSCore.MediaFoundation { public class MediaFoundationDecoder { private MediaFoundationDecoder() { } } }
namespace CSCore.Tags.ID3 { public class ID3v2 { private ID3v2() { } } }
