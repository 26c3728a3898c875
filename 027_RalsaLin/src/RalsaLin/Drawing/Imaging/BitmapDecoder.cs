/*
 * Reads decoded frame pixels through a chain of up to three attempts. The first uses the caller's
 * requested format via native codec conversion, the second the codec's own format, and the last
 * Bgra32. Each attempt reads natively into a pooled buffer and then applies a composed converter
 * chain in place. The two map properties translate between library formats and codec formats, and
 * a set of known-bad native pairs can veto the first attempt. One rented buffer is shared across
 * attempts by reference and only grows. It is returned in the finally block after readAction runs,
 * so the segment passed to the callback must not be kept.
 */
using RalsaLin.Drawing.Imaging;
using System.Buffers;
using System;
using System.Collections.Generic;
using System.IO;
using Int32Rect = System.Windows.Int32Rect;
namespace RalsaLin.Drawing.Imaging;

using System.Diagnostics;

internal abstract class BitmapDecoder<TNativePixelFormat> : BitmapDecoder
{
    /// <summary>
    /// Codec format to library format; a codec format missing from this map is reported as Bgra32
    /// by GetPixelFormat.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract IDictionary<TNativePixelFormat, BitmapPixelFormat> FromNativePixelFormatMap { get; }

    /// <summary>
    /// Library format to native format plus an optional adjusting converter; the final fallback
    /// indexes Bgra32 directly, so a map without it throws KeyNotFoundException there.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract BitmapPixelFormatMap<BitmapPixelFormat, TNativePixelFormat> ToNativePixelFormatMap { get; }

    /// <summary>
    /// Pairs of (frame's native format, requested native format) for which the first,
    /// native-conversion attempt is skipped and the codec-format attempt is used instead.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract HashSet<Mapping> BuggyNativePixelFormatConversions { get; }

    protected abstract TNativePixelFormat GetNativePixelFormat(int frameIndex);

    protected abstract int GetBitsPerPixel(TNativePixelFormat pixelFormat);

    /// <summary>
    /// Returning false marks the attempt as failed so ReadPixels moves on to the next format.
    /// </summary>
    protected abstract bool ReadPixelsNative(int frameIndex, ArraySegment<byte> buffer,
        TNativePixelFormat pixelFormat, Int32Rect rect, ArrayPool<byte> arrayPool);

    private protected BitmapDecoder(Stream stream, BitmapEncodingFormat encodingFormat) : base(stream, encodingFormat)
    { }

    protected sealed override BitmapPixelFormat GetPixelFormat(int frameIndex) =>
        FromNativePixelFormatMap.TryGetValue(GetNativePixelFormat(frameIndex), out BitmapPixelFormat pf) ? pf :
        BitmapPixelFormat.Bgra32;

    protected sealed override void ReadPixels(int frameIndex, Action<ArraySegment<byte>> readAction,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
        Int32Rect rect = default, ArrayPool<byte>? arrayPool = null)
    {
        // A rect equal to the whole frame is reset to default so the native read is not asked to
        // crop; any other rect supplies the size used for strides and buffer length, e.g. a 100x50
        // frame with rect (10,10,20,5) reads 20x5.
        GetSize(frameIndex, out int width, out int height);
        if (!rect.IsEmpty)
        {
            if (rect.X == 0 && rect.Y == 0 && rect.Width == width && rect.Height == height)
                rect = default;
            else
            {
                width = rect.Width;
                height = rect.Height;
            }
        }
        arrayPool ??= ArrayPool<byte>.Shared;
        byte[]? buffer = null;
        try
        {
            // Zero forces the first ReadPixelsCore call to rent a buffer.
            int allocatedStride = 0;
            BitmapPixelFormat readFormat = BitmapPixelFormat.Default;
            bool success = false;
            // First attempt: only when native conversion is preferred, a concrete format was
            // requested, the map knows it, and the native pair is not listed as buggy.
            if (PreferNativePixelFormatConversion &&
                pixelFormat != BitmapPixelFormat.Default &&
                ToNativePixelFormatMap.TryGetValue(pixelFormat, out BitmapPixelFormatAdjusted<TNativePixelFormat> nativePixelFormatAdjusted) &&
                !BuggyNativePixelFormatConversions.Contains(new Mapping(GetNativePixelFormat(frameIndex), nativePixelFormatAdjusted.PixelFormat)))
                try
                {
                    readFormat = pixelFormat;
                    success = ReadPixelsCore(frameIndex, nativePixelFormatAdjusted, readFormat, pixelFormat,
                        pixelFormatConverter, rect, arrayPool, width, height, ref allocatedStride, ref buffer);
                }
                catch
                { }
            if (!success)
            {
                // Second attempt is skipped when the codec format is the one just tried.
                BitmapPixelFormat codecPixelFormat = GetPixelFormat(frameIndex);
                if (codecPixelFormat != readFormat &&
                    ToNativePixelFormatMap.TryGetValue(codecPixelFormat, out nativePixelFormatAdjusted))
                    try
                    {
                        readFormat = codecPixelFormat;
                        // Default is resolved here so the final segment length is computed from a
                        // concrete format.
                        if (pixelFormat == BitmapPixelFormat.Default)
                            pixelFormat = codecPixelFormat;
                        success = ReadPixelsCore(frameIndex, nativePixelFormatAdjusted, readFormat, pixelFormat,
                            pixelFormatConverter, rect, arrayPool, width, height, ref allocatedStride, ref buffer);
                    }
                    catch
                    { }
            }
            if (!success)
            {
                // Last resort reads as Bgra32 unless Bgra32 was already tried, in which case
                // success stays false and the exception below is thrown.
                BitmapPixelFormat defaultPixelFormat = BitmapPixelFormat.Bgra32;
                nativePixelFormatAdjusted = ToNativePixelFormatMap[defaultPixelFormat];
                if (defaultPixelFormat != readFormat)
                {
                    readFormat = defaultPixelFormat;
                    if (pixelFormat == BitmapPixelFormat.Default)
                        pixelFormat = defaultPixelFormat;
                    success = ReadPixelsCore(frameIndex, nativePixelFormatAdjusted, readFormat, pixelFormat,
                        pixelFormatConverter, rect, arrayPool, width, height, ref allocatedStride, ref buffer);
                }
            }
            if (!success)
                throw new InvalidOperationException("The frame pixels could not be read in any supported format.");
            // Length is the output format's stride times rows, not the allocated stride, so
            // padding left for larger intermediate rows is excluded.
            readAction(new ArraySegment<byte>(buffer!, 0,
                pixelFormat.GetStride(width) * height));
        }
        finally
        {
            // The buffer goes back to the pool only after readAction has returned.
            if (buffer != null)
                arrayPool.Return(buffer);
        }
    }

    /// <summary>
    /// Builds the converter chain from the codec adjustment, the intermediate-to-target conversion
    /// and the caller's converter, in that argument order. It then sizes the shared buffer, reads
    /// natively and converts in place.
    /// </summary>
    private bool ReadPixelsCore(int frameIndex, BitmapPixelFormatAdjusted<TNativePixelFormat> nativePixelFormatAdjusted,
        BitmapPixelFormat intermediatePixelFormat, BitmapPixelFormat pixelFormat, BitmapPixelFormatConverter? pixelFormatConverter,
        Int32Rect rect, ArrayPool<byte> arrayPool, int width, int height, ref int allocatedStride, ref byte[]? buffer)
    {
        BitmapPixelFormatConverter? converter = BitmapPixelFormatConverter.Get(intermediatePixelFormat, pixelFormat);
        // Expanding palette indices to direct colors needs the frame's palette inside the
        // converter.
        if (converter != null && intermediatePixelFormat.IsPalettized() && !pixelFormat.IsPalettized())
            converter = converter.InstallPalette(GetPalette(frameIndex));

        BitmapPixelFormatConverter? converterComposite = BitmapPixelFormatConverter.Compose(
            nativePixelFormatAdjusted.AdjustingConverter, converter, pixelFormatConverter);

        int decodedStride = GetBitsPerPixel(nativePixelFormatAdjusted.PixelFormat).GetStride(width);
        // Conversion runs in place, so each row must fit the wider of decoded and converted data;
        // e.g. decoded stride 60 and converted stride 80 give 80.
        int strideRequired = (converterComposite is null ? decodedStride : Math.Max(decodedStride, converterComposite.GetStride(width)));
        // The buffer only grows: a larger need returns the old array before renting, and a smaller
        // need reuses the existing one.
        if (strideRequired > allocatedStride)
        {
            allocatedStride = strideRequired;
            if (buffer != null)
                arrayPool.Return(buffer);
            buffer = arrayPool.Rent(allocatedStride * height);
        }
        if (ReadPixelsNative(frameIndex, new ArraySegment<byte>(buffer!), nativePixelFormatAdjusted.PixelFormat, rect, arrayPool))
        {
            converterComposite?.Convert(buffer!, 0, width, height);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Equality key for BuggyNativePixelFormatConversions, comparing source and destination with
    /// the default comparer.
    /// </summary>
    protected readonly struct Mapping : IEquatable<Mapping>
    {
        private readonly TNativePixelFormat source;
        private readonly TNativePixelFormat destination;

        internal Mapping(TNativePixelFormat source, TNativePixelFormat destination)
        {
            this.source = source;
            this.destination = destination;
        }

        public override bool Equals(object? obj) =>
            obj is Mapping mapping ? Equals(mapping) : false;

        public bool Equals(Mapping other) => EqualityComparer<TNativePixelFormat>.Default.Equals(source, other.source) &&
            EqualityComparer<TNativePixelFormat>.Default.Equals(destination, other.destination);

        public override int GetHashCode() => HashCode.Combine(source.GetHashCode(), destination.GetHashCode());

        public override string ToString() => source + " -> " + destination;
    }
}
