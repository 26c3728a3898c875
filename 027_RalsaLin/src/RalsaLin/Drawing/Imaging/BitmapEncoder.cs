/*
 * Base for encoders that hold the target stream and encoding format plus two switches; subclasses
 * implement WriteFrame, one call per frame.
 */
using System.Buffers;
using System;
using System.IO;
namespace RalsaLin.Drawing.Imaging;

using System.Diagnostics;

internal abstract class BitmapEncoder : IDisposable
{
    /// <summary>
    /// On by default, so format changes are left to the native codec.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool PreferNativePixelFormatConversion { get; set; } = true;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool WriteMetadata { get; set; }

    private protected BitmapEncoder(Stream stream, BitmapEncodingFormat encodingFormat)
    {
        Stream = stream;
        EncodingFormat = encodingFormat;
    }

    public Stream Stream { get; }

    public BitmapEncodingFormat EncodingFormat { get; }

    public abstract void WriteFrame(BitmapFrame bitmapFrame, Action<ArraySegment<byte>>? writeAction = null,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
        ArrayPool<byte>? arrayPool = null);

    /// <summary>
    /// Does nothing here; Stream is not disposed by this base.
    /// </summary>
    public virtual void Dispose()
    { }
}
