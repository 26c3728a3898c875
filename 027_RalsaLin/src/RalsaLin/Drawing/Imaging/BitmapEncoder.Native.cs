/*
 * Encodes one frame by placing its pixels in a pooled buffer, converting them in place and passing
 * the result to WriteFrameNative with a source and a destination native format. When
 * PreferNativePixelFormatConversion is set and formats differ, pixels stay in the frame's format
 * and the codec converts between two native formats. Otherwise a managed converter produces the
 * target format and both native formats are equal. Native formats are looked up per encoding
 * format, with the Unknown entry as fallback.
 */
using System.Buffers;
using System;
using System.Collections.Generic;
using System.IO;
namespace RalsaLin.Drawing.Imaging;

using System.Diagnostics;

internal abstract class BitmapEncoder<TNativePixelFormat> : BitmapEncoder
{
    /// <summary>
    /// Per-encoding maps; the Unknown entry is the fallback and must contain every pixel format
    /// that reaches GetNativePixelFormat, or its indexer throws.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract IDictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, TNativePixelFormat>> ToNativePixelFormatMap { get; }

    protected abstract int GetBitsPerPixel(TNativePixelFormat pixelFormat);

    protected abstract void WriteFrameNative(BitmapFrame bitmapFrame, ArraySegment<byte> buffer,
        TNativePixelFormat sourcePixelFormat, TNativePixelFormat destinationPixelFormat);

    private protected BitmapEncoder(Stream stream, BitmapEncodingFormat encodingFormat) : base(stream, encodingFormat)
    { }

    public sealed override void WriteFrame(BitmapFrame bitmapFrame, Action<ArraySegment<byte>>? writeAction = null,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
        ArrayPool<byte>? arrayPool = null)
    {
        arrayPool ??= ArrayPool<byte>.Shared;
        byte[]? buffer = null;
        try
        {
            // Default means encode in the frame's own format.
            if (pixelFormat == BitmapPixelFormat.Default)
                pixelFormat = bitmapFrame.PixelFormat;
            TNativePixelFormat sourceNativePixelFormat, destinationNativePixelFormat;
            BitmapPixelFormatConverter? converter;
            if (pixelFormat != bitmapFrame.PixelFormat)
            {
                if (PreferNativePixelFormatConversion)
                {
                    // Native path: only the source-side adjustment runs in managed code; the codec
                    // handles the rest between the two native formats.
                    BitmapPixelFormatAdjusted<TNativePixelFormat> bitmapPixelFormatAdjusted = GetNativePixelFormat(bitmapFrame.PixelFormat);
                    sourceNativePixelFormat = bitmapPixelFormatAdjusted.PixelFormat;
                    destinationNativePixelFormat = GetNativePixelFormat(pixelFormat).PixelFormat;
                    converter = bitmapPixelFormatAdjusted.AdjustingConverter;
                }
                else
                {
                    // Managed path: the converter chain yields the target format, so the codec
                    // receives matching source and destination formats.
                    BitmapPixelFormatAdjusted<TNativePixelFormat> bitmapPixelFormatAdjusted = GetNativePixelFormat(pixelFormat);
                    sourceNativePixelFormat = destinationNativePixelFormat = bitmapPixelFormatAdjusted.PixelFormat;
                    BitmapPixelFormatConverter cvtr = BitmapPixelFormatConverter.Get(bitmapFrame.PixelFormat, pixelFormat)!;
                    if (bitmapFrame.PixelFormat.IsPalettized() && !pixelFormat.IsPalettized())
                        cvtr = cvtr.InstallPalette(bitmapFrame.Palette);
                    converter = BitmapPixelFormatConverter.Compose(cvtr, bitmapPixelFormatAdjusted.AdjustingConverter);
                }
            }
            else
            {
                BitmapPixelFormatAdjusted<TNativePixelFormat> bitmapPixelFormatAdjusted = GetNativePixelFormat(pixelFormat);
                sourceNativePixelFormat = destinationNativePixelFormat = bitmapPixelFormatAdjusted.PixelFormat;
                converter = bitmapPixelFormatAdjusted.AdjustingConverter;
            }
            if (bitmapFrame.PixelFormat.IsPalettized() && converter != null)
                converter = converter.InstallPalette(bitmapFrame.Palette);
            // The caller's converter is composed ahead of the format converter in argument order.
            converter = BitmapPixelFormatConverter.Compose(pixelFormatConverter, converter);
            
            // Rows are sized to the widest of frame stride, converter output stride and native
            // source stride, e.g. 40, 30 and 30 give rows of 40.
            int stride = bitmapFrame.PixelFormat.GetStride(bitmapFrame.Width);
            int converterAllocatedStride = (converter == null ? stride : Math.Max(stride, converter.GetStride(bitmapFrame.Width)));
            converterAllocatedStride = Math.Max(converterAllocatedStride, GetBitsPerPixel(sourceNativePixelFormat).GetStride(bitmapFrame.Width));
            buffer = arrayPool.Rent(converterAllocatedStride * bitmapFrame.Height);
            // A writeAction fills the frame-format portion of the buffer in place of reading
            // pixels from the frame.
            if (writeAction != null)
                writeAction(new ArraySegment<byte>(buffer, 0, stride * bitmapFrame.Height));
            else
            {
                ArraySegment<byte> pixels = new(buffer, 0, stride * bitmapFrame.Height);
                bitmapFrame.ReadPixels(arrayPool, pixels, BitmapPixelFormat.Default);
            }

            converter?.Convert(buffer, 0, bitmapFrame.Width, bitmapFrame.Height);
            // The whole rented array is passed, which may be longer than the pixel data.
            WriteFrameNative(bitmapFrame, new ArraySegment<byte>(buffer), sourceNativePixelFormat, destinationNativePixelFormat);
        }
        finally
        {
            if (buffer != null)
                arrayPool.Return(buffer);
        }
    }

    /// <summary>
    /// Uses the map for this encoder's format when it has the pixel format, else the Unknown map.
    /// </summary>
    private BitmapPixelFormatAdjusted<TNativePixelFormat> GetNativePixelFormat(BitmapPixelFormat pixelFormat) =>
        ToNativePixelFormatMap.TryGetValue(EncodingFormat, out BitmapPixelFormatMap<BitmapPixelFormat, TNativePixelFormat> map) &&
        map.TryGetValue(pixelFormat, out BitmapPixelFormatAdjusted<TNativePixelFormat> value) ? value :
        ToNativePixelFormatMap[BitmapEncodingFormat.Unknown][pixelFormat];
}
