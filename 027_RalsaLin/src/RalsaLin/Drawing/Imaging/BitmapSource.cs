/*
 * Lists image formats and declares read-only views of an image source. A source exposes its key,
 * format, data stream, size and resolution. A bitmap source adds cropping, tone adjustments,
 * opacity, text and an optional transparent color.
 */
using System.IO;

namespace RalsaLin.Drawing.Imaging
{
    internal enum ImageFormat
    {
        Jpeg,
        Png,
        Tiff,
        Gif,
        Emf,
        Wmf,
        Bmp,
        Exif,
        Ico,
        Svg,
        Icon,
        MemoryBmp,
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
        /// <summary>
        /// Being nullable, a missing transparent color stays distinct from every ARGB value,
        /// including zero.
        /// </summary>
        int? TransparentColorArgb { get; }
    }
}
