/*
 * Declares the shared vocabulary of the imaging code: pixel format codes and their option flags,
 * encoded and image format kinds, the read-only properties an image or bitmap source exposes, and
 * disposable pooled-array containers that can be cloned or resized. Each pixel format packs its
 * flags, a group number and a bit count into one int, so the parts can be recovered with shifts
 * and masks.
 */
namespace RalsaLin.Office.Drawing.Imaging
{
    using System;
    using System.Collections.Concurrent;
    using System.IO;
    using System.Buffers;
    using RalsaLin.Office.Drawing.Imaging.Gif;
    using RalsaLin.Office.Drawing.Imaging.Icc;
    using RalsaLin.Office.Drawing.Imaging.Jpeg;
    using RalsaLin.Office.Drawing.Imaging.Jpeg2000;
    using RalsaLin.Office.Drawing.Imaging.NativeBitmapFrames;
    using RalsaLin.Office.Drawing.Imaging.Png;
    using RalsaLin.Office.Drawing.Imaging.Tiff;

    /// <summary>
    /// These flags occupy bits 16 and up of a BitmapPixelFormat value. Each is a separate bit, so
    /// they combine with the | operator.
    /// </summary>
    [Flags]
    internal enum BitmapPixelFormatOptions
    {
        None = 0,
        Palettized = 1 << 0,
        HasAlpha = 1 << 1,
        Premultiplied = 1 << 2,
        Has16BitChannels = 1 << 3,
        RgbOrder = 1 << 4
    }

    /// <summary>
    /// Each value is options &lt;&lt; 16 | group &lt;&lt; 8 | bits. The low byte equals the bit
    /// count in the member name. The next byte is 1 for gray and black-white, 2 for indexed, 3 for
    /// the RGB family and 4 for CMYK. The remaining bits hold BitmapPixelFormatOptions. Default is
    /// 0, so it matches no real format.
    /// </summary>
    internal enum BitmapPixelFormat
    {
        Default = 0,

        BlackWhite = 1 << 8 | 1,

        Gray2 = 1 << 8 | 2,
        Gray4 = 1 << 8 | 4,
        Gray8 = 1 << 8 | 8,
        Gray16 = (int)BitmapPixelFormatOptions.Has16BitChannels << 16 | 1 << 8 | 16,
        Indexed1 = (int)BitmapPixelFormatOptions.Palettized << 16 | 2 << 8 | 1,
        Indexed2 = (int)BitmapPixelFormatOptions.Palettized << 16 | 2 << 8 | 2,
        Indexed4 = (int)BitmapPixelFormatOptions.Palettized << 16 | 2 << 8 | 4,
        Indexed8 = (int)BitmapPixelFormatOptions.Palettized << 16 | 2 << 8 | 8,

        Rgb24 = (int)BitmapPixelFormatOptions.RgbOrder << 16 | 3 << 8 | 24,
        Bgra32 = (int)BitmapPixelFormatOptions.HasAlpha << 16 | 3 << 8 | 32,
        /// <summary>
        /// Example: HasAlpha | Premultiplied is 2 | 4 = 6, so Pbgra32 = 6 &lt;&lt; 16 | 3 &lt;&lt;
        /// 8 | 32 = 0x60320. Shifting right by 16 gives back 6, and masking with 0xFF gives 32. It
        /// differs from Bgra32 only in the Premultiplied bit.
        /// </summary>
        Pbgra32 = (int)(BitmapPixelFormatOptions.HasAlpha | BitmapPixelFormatOptions.Premultiplied) << 16 | 3 << 8 | 32,

        Rgb48 = (int)(BitmapPixelFormatOptions.Has16BitChannels | BitmapPixelFormatOptions.RgbOrder) << 16 | 3 << 8 | 48,
        Rgba64 = (int)(BitmapPixelFormatOptions.Has16BitChannels | BitmapPixelFormatOptions.RgbOrder | BitmapPixelFormatOptions.HasAlpha) << 16 | 3 << 8 | 64,
        Prgba64 = (int)(BitmapPixelFormatOptions.Has16BitChannels | BitmapPixelFormatOptions.RgbOrder | BitmapPixelFormatOptions.HasAlpha | BitmapPixelFormatOptions.Premultiplied) << 16 | 3 << 8 | 64,

        /// <summary>
        /// Cmyk32 sets no option bits, so its options part reads as None.
        /// </summary>
        Cmyk32 = 4 << 8 | 32
    }

    internal enum BitmapEncodingFormat
    {
        Unknown,
        Bmp,
        Gif,
        Icon,
        Jpeg,
        Png,
        Tiff,
        Wmp,
        Jpeg2000,
        Wmf,
        Emf,
        Svg
    }

    internal enum ImageFormat
    {
        Jpeg, Png, Tiff, Gif, Emf, Wmf, Bmp, Exif, Ico, Svg
    }

    internal interface IImageSource
    {
        object DataKey { get; }
        ImageFormat DataFormat { get; }
        Stream DataStream { get; }
        double Width { get; }
        double Height { get; }
        double Dpi { get; }
    }

    internal interface IBitmapSource : IImageSource
    {
        object Data { get; }
        double CropLeft { get; }
        double CropTop { get; }
        double CropRight { get; }
        double CropBottom { get; }
        double Brightness { get; }
        double Contrast { get; }
        double Opacity { get; }
        string Title { get; }
        string Description { get; }
        int? TransparentColorArgb { get; }
    }

    internal interface IArrayContainer<T> : IDisposable
    {
        ArrayPool<T> ArrayPool { get; }
        ArraySegment<T> Value { get; }
        IResizeableArray<T> Clone(int? newSize = null);
    }

    internal interface IResizeableArray<T> : IArrayContainer<T>, IDisposable
    {
        void Resize(int newSize, bool keepContents = false);
    }
}
