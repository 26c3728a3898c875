// Used by BitmapDecoder<T>, the PNG, JPEG and JPEG 2000 decoders, the GDI+ and WPF decoders,
// BitmapProcessor and PdfImageLoader.
using System;
using System.Buffers;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging;

/// <summary>
/// Reads the frames of an encoded image. A codec answers, frame by frame, the size, resolution,
/// pixel format, palette, colour profile and metadata, and reads the pixels; the frames are
/// handed out through <see cref="Frames"/>.
/// </summary>
internal abstract class BitmapDecoder : IDisposable
{
    private FrameCollection frames;

    private protected BitmapDecoder(Stream stream, BitmapEncodingFormat encodingFormat)
    {
        Stream = stream;
        EncodingFormat = encodingFormat;
    }

    public Stream Stream { get; }

    public BitmapEncodingFormat EncodingFormat { get; }

    /// <summary>When true, a pixel format is asked of the native codec where a mapping exists.</summary>
    internal bool PreferNativePixelFormatConversion { get; set; } = true;

    /// <summary>When false, the native decoders hand out no metadata of the frames.</summary>
    internal bool ReadMetadata { get; set; } = true;

    public FrameCollection Frames => frames ??= new FrameCollection(this);

    protected abstract int FrameCount { get; }

    protected abstract void GetSize(int frameIndex, out int width, out int height);

    protected abstract void GetResolution(int frameIndex, out double dpiX, out double dpiY);

    protected abstract BitmapPixelFormat GetPixelFormat(int frameIndex);

    protected abstract Color[] GetPalette(int frameIndex);

    protected abstract byte[] GetColorProfile(int frameIndex);

    protected abstract ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex);

    protected virtual void ReadPixels(int frameIndex, Action<ArraySegment<byte>> readAction,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null,
        Int32Rect rect = default, ArrayPool<byte> arrayPool = null)
        => throw new NotSupportedException("This decoder does not read pixels.");

    /// <summary>A decoder of the one frame, re-encoded in the given pixel format.</summary>
    internal abstract BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat);

    public virtual void Dispose()
    { }

    /// <summary>
    /// Tells the encoding format from the first bytes of the stream, which are also handed back as
    /// the signature (one character a byte); the stream's position is left as it was.
    /// </summary>
    public static BitmapEncodingFormat GetEncodingFormat(Stream stream, out string signature)
    {
        long position = stream.Position;
        byte[] head = new byte[44];
        int count = 0, read;
        while (count < head.Length && (read = stream.Read(head, count, head.Length - count)) > 0)
            count += read;
        stream.Position = position;

        bool StartsWith(params int[] bytes)
        {
            if (count < bytes.Length)
                return false;
            for (int i = 0; i < bytes.Length; i++)
                if (head[i] != bytes[i])
                    return false;
            return true;
        }

        BitmapEncodingFormat format;
        int length;
        if (StartsWith(0x89, 0x50, 0x4E, 0x47)) { format = BitmapEncodingFormat.Png; length = 4; }
        else if (StartsWith(0xFF, 0xD8)) { format = BitmapEncodingFormat.Jpeg; length = 2; }
        else if (StartsWith(0xFF, 0x4F, 0xFF, 0x51)) { format = BitmapEncodingFormat.Jpeg2000; length = 4; }
        else if (StartsWith(0x00, 0x00, 0x00, 0x0C, 0x6A, 0x50, 0x20, 0x20)) { format = BitmapEncodingFormat.Jpeg2000; length = 8; }
        else if (StartsWith(0x47, 0x49, 0x46, 0x38)) { format = BitmapEncodingFormat.Gif; length = 4; }
        else if (StartsWith(0x42, 0x4D)) { format = BitmapEncodingFormat.Bmp; length = 2; }
        else if (StartsWith(0x49, 0x49, 0xBC)) { format = BitmapEncodingFormat.Wmp; length = 3; }
        else if (StartsWith(0x49, 0x49, 0x2A, 0x00) || StartsWith(0x4D, 0x4D, 0x00, 0x2A)) { format = BitmapEncodingFormat.Tiff; length = 4; }
        else if (StartsWith(0x00, 0x00, 0x01, 0x00)) { format = BitmapEncodingFormat.Icon; length = 4; }
        else if (StartsWith(0xD7, 0xCD, 0xC6, 0x9A) || StartsWith(0x01, 0x00, 0x09, 0x00) || StartsWith(0x02, 0x00, 0x09, 0x00)) { format = BitmapEncodingFormat.Wmf; length = 4; }
        else if (StartsWith(0x01, 0x00, 0x00, 0x00) && count >= 44 && head[40] == 0x20 && head[41] == 0x45 && head[42] == 0x4D && head[43] == 0x46) { format = BitmapEncodingFormat.Emf; length = 4; }
        else if (IsSvg(head, count)) { format = BitmapEncodingFormat.Svg; length = 0; }
        else { format = BitmapEncodingFormat.Unknown; length = 0; }

        var builder = new StringBuilder(length);
        for (int i = 0; i < length; i++)
            builder.Append((char)head[i]);
        signature = builder.ToString();
        return format;
    }

    private static bool IsSvg(byte[] head, int count)
    {
        string text = Encoding.UTF8.GetString(head, 0, count).TrimStart('\uFEFF', ' ', '\t', '\r', '\n');
        return text.StartsWith("<svg", StringComparison.Ordinal) || text.StartsWith("<?xml", StringComparison.Ordinal);
    }

    /// <summary>The frames of a decoder, each read through the decoder that made it.</summary>
    public sealed class FrameCollection : IReadOnlyList<BitmapFrame>
    {
        private readonly BitmapDecoder decoder;
        private readonly Dictionary<int, BitmapFrame> frames = new Dictionary<int, BitmapFrame>();

        internal FrameCollection(BitmapDecoder decoder) => this.decoder = decoder;

        public int Count => decoder.FrameCount;

        public BitmapFrame this[int index]
        {
            get
            {
                if (index < 0 || index >= Count)
                    throw new ArgumentOutOfRangeException(nameof(index));
                if (!frames.TryGetValue(index, out BitmapFrame frame))
                    frames.Add(index, frame = new DecoderFrame(decoder, index));
                return frame;
            }
        }

        public IEnumerator<BitmapFrame> GetEnumerator()
        {
            for (int i = 0; i < Count; i++)
                yield return this[i];
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    private sealed class DecoderFrame : BitmapFrame
    {
        private readonly BitmapDecoder decoder;
        private readonly int index;

        internal DecoderFrame(BitmapDecoder decoder, int index)
        {
            this.decoder = decoder;
            this.index = index;
        }

        public override BitmapDecoder Decoder => decoder;

        public override int Width { get { decoder.GetSize(index, out int width, out _); return width; } }

        public override int Height { get { decoder.GetSize(index, out _, out int height); return height; } }

        public override double DpiX { get { decoder.GetResolution(index, out double dpiX, out _); return dpiX; } }

        public override double DpiY { get { decoder.GetResolution(index, out _, out double dpiY); return dpiY; } }

        public override BitmapPixelFormat PixelFormat => decoder.GetPixelFormat(index);

        public override Color[] Palette => decoder.GetPalette(index);

        public override byte[] ColorProfile => decoder.GetColorProfile(index);

        public override ICollection<KeyValuePair<object, object>> Metadata => decoder.GetMetadata(index);

        public override void ReadPixels(Action<ArraySegment<byte>> readAction,
            BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null,
            Int32Rect rect = default, ArrayPool<byte> arrayPool = null)
            => decoder.ReadPixels(index, readAction, pixelFormat, pixelFormatConverter, rect, arrayPool);
    }
}
