/*
 * Describes a single bitmap frame and supplies an in-memory implementation. CachedBitmap serves
 * ReadPixels either by handing over its stored segment or by cropping and converting into a pooled
 * buffer. Create builds a CachedBitmap. Clone reads pixels through ReadPixels and keeps the
 * segment after the call. With swaps size, format or pixels while carrying over metadata. Palette
 * is carried only for palettized formats and the color profile only when the color space type is
 * unchanged.
 */
using RalsaLin.Drawing.Imaging;
using System.Buffers;
using System;
using System.Collections.Generic;
using Int32Rect = System.Windows.Int32Rect;
namespace RalsaLin.Drawing.Imaging;

using System.Globalization;

internal abstract class BitmapFrame
{
    public abstract BitmapDecoder? Decoder { get; }

    public abstract int Width { get; }

    public abstract int Height { get; }

    public abstract double DpiX { get; }

    public abstract double DpiY { get; }

    public abstract BitmapPixelFormat PixelFormat { get; }

    public abstract Color[]? Palette { get; }

    public abstract byte[]? ColorProfile { get; }

    public abstract ICollection<KeyValuePair<object, object>>? Metadata { get; }

    /// <summary>
    /// The segment passed to readAction may be pooled, so it is valid only during the callback.
    /// </summary>
    public abstract void ReadPixels(Action<ArraySegment<byte>> readAction,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
        Int32Rect rect = default, ArrayPool<byte>? arrayPool = null);

    /// <summary>
    /// Frame backed by an ArraySegment; with Create's default argument the segment has no array.
    /// </summary>
    private sealed class CachedBitmap : BitmapFrame
    {
        private readonly ArraySegment<byte> pixels;

        internal CachedBitmap(int width, int height, double dpiX, double dpiY, BitmapPixelFormat pixelFormat,
            Color[]? palette, byte[]? colorProfile, ICollection<KeyValuePair<object, object>>? metadata, ArraySegment<byte> pixels)
        {
            Width = width;
            Height = height;
            DpiX = dpiX;
            DpiY = dpiY;
            PixelFormat = pixelFormat;
            Palette = palette;
            ColorProfile = colorProfile;
            Metadata = metadata;
            this.pixels = pixels;
        }

        public override BitmapDecoder? Decoder => null;

        public override int Width { get; }

        public override int Height { get; }

        public override double DpiX { get; }

        public override double DpiY { get; }

        public override BitmapPixelFormat PixelFormat { get; }

        public override Color[]? Palette { get; }

        public override byte[]? ColorProfile { get; }

        public override ICollection<KeyValuePair<object, object>>? Metadata { get; }

        public override void ReadPixels(Action<ArraySegment<byte>> readAction,
            BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
            Int32Rect rect = default, ArrayPool<byte>? arrayPool = null)
        {
            BitmapPixelFormatConverter? converter = BitmapPixelFormatConverter.Compose(
                BitmapPixelFormatConverter.Get(PixelFormat, pixelFormat), pixelFormatConverter);
            // With nothing to convert or crop, the stored segment itself is handed out, so the
            // callback sees the frame's own array.
            if (converter == null && rect.IsEmpty)
            {
                readAction(pixels);
                return;
            }
            // Assumes a palettized frame has a palette; a null Palette reaches InstallPalette.
            if (PixelFormat.IsPalettized() && converter is not null)
                converter = converter.InstallPalette(Palette!);
            arrayPool ??= ArrayPool<byte>.Shared;

            bool cropping = false;
            // An empty rect means the full frame, with no cropping.
            if (rect.IsEmpty)
                rect = new Int32Rect(0, 0, Width, Height);
            else
                cropping = true;
            // Cropping sizes rows for rect width times the full frame height; otherwise it is the
            // larger of the stored bytes and the converted output. E.g. a 20-pixel-wide rect in a
            // 50-row frame rents 50 rows.
            int strideRequired = (cropping ?
                Math.Max(PixelFormat.GetStride(rect.Width), converter?.GetStride(rect.Width) ?? 0) * Height :
                Math.Max(pixels.Count, (converter?.GetStride(rect.Width) ?? 0) * rect.Height));
            byte[] buffer = arrayPool.Rent(strideRequired);
            try
            {
                // Without a backing array nothing is copied before conversion.
                if (pixels.Array != null)
                    if (cropping)
                        BitmapCropper.Crop(pixels.Array, pixels.Offset, buffer, 0, Width, rect, PixelFormat.GetBitsPerPixel());
                    else
                        Buffer.BlockCopy(pixels.Array, pixels.Offset, buffer, 0, pixels.Count);
                // Converts in place over the cropped or full area.
                converter?.Convert(buffer, 0, rect.Width, rect.Height);
                if (pixelFormat == BitmapPixelFormat.Default)
                    pixelFormat = PixelFormat;
                // Length follows the output format, which may differ from the stored one after
                // conversion.
                readAction(new ArraySegment<byte>(buffer, 0,
                    pixelFormat.GetStride(rect.Width) * rect.Height));
            }
            finally
            {
                arrayPool.Return(buffer);
            }
        }
    }

    protected BitmapFrame()
    { }

    public static BitmapFrame Create(int width, int height, BitmapPixelFormat pixelFormat,
        ArraySegment<byte> pixels = default, Color[]? palette = null, byte[]? colorProfile = null,
        double dpiX = Double.NaN, double dpiY = Double.NaN, ICollection<KeyValuePair<object, object>>? metadata = null) =>
        new CachedBitmap(width, height, dpiX, dpiY, pixelFormat, palette, colorProfile, metadata, pixels);

    public BitmapFrame Clone(bool clonePixels = true,
        BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter? pixelFormatConverter = null,
        Int32Rect rect = default, ArrayPool<byte>? arrayPool = null)
    {
        ArraySegment<byte> pixels = default;
        if (clonePixels)
        {
            // The captured segment is used after ReadPixels returns, so the pool given to it must
            // not hand that array out again.
            ArrayPool<byte>? decoderPool = arrayPool == null ? ArrayPoolNewArray<byte>.Instance : new ArrayPoolNewArray<byte>(arrayPool);
            ReadPixels(
                buffer => pixels = buffer,
                pixelFormat, pixelFormatConverter, rect, decoderPool
            );
        }
        // Default resolves to the source format; the palette is kept only for palettized results
        // and the color profile only when the color space type matches.
        if (pixelFormat == BitmapPixelFormat.Default)
            pixelFormat = PixelFormat;
        // Width and Height follow rect when it crops the pixels.
        return Create(
            rect.IsEmpty ? Width : rect.Width,
            rect.IsEmpty ? Height : rect.Height,
            pixelFormat,
            pixels,
            pixelFormat.IsPalettized() ? Palette : null,
            pixelFormat.GetUnderlyingColorSpaceType() == PixelFormat.GetUnderlyingColorSpaceType() ? ColorProfile : null,
            DpiX,
            DpiY,
            Metadata
        );
    }

    /// <summary>
    /// Pixels default to an empty segment, and width and height are not checked against the pixel
    /// data given.
    /// </summary>
    public BitmapFrame With(int? width = default, int? height = default, BitmapPixelFormat? bitmapPixelFormat = default,
        ArraySegment<byte> pixels = default)
    {
        // Null or Default keeps the current format.
        BitmapPixelFormat pixelFormat = bitmapPixelFormat is not null and not BitmapPixelFormat.Default ? bitmapPixelFormat.Value : PixelFormat;
        return Create(width ?? Width, height ?? Height, pixelFormat, pixels,
            pixelFormat.IsPalettized() ? Palette : null,
            pixelFormat.GetUnderlyingColorSpaceType() == PixelFormat.GetUnderlyingColorSpaceType() ? ColorProfile : null,
            DpiX, DpiY, Metadata);
    }

    /// <summary>
    /// A null palette, profile or metadata prints an empty field for its count.
    /// </summary>
    public override string ToString() =>
        String.Format(NumberFormatInfo.InvariantInfo, "Width = {0}, Height = {1}, PixelFormat = {2}, Palette.Length = {3}, ColorProfile.Length = {4}, DpiX = {5}, DpiY = {6}, Metadata.Count = {7}",
            Width, Height, PixelFormat, Palette?.Length, ColorProfile?.Length, DpiX, DpiY, Metadata?.Count);
}
