/*
 * Maps an encoding format to a file extension, an ImageFormat and a media type through three
 * arrays indexed by the enum's numeric value. All three must stay in enum order with 12 entries;
 * values outside 0 to 11 throw IndexOutOfRangeException.
 */
using System;

namespace RalsaLin.Drawing.Imaging;

internal static class BitmapEncodingFormatExtensions
{
    public static string GetExtension(this BitmapEncodingFormat encodingFormat) => extensions[(int)encodingFormat];

    public static bool TryConvertToImageFormat(this BitmapEncodingFormat encodingFormat, out ImageFormat imageFormat)
    {
        imageFormat = imageFormats[(int)encodingFormat];
        // Entries stored as -1 mark formats with no ImageFormat counterpart, at indexes 0, 7 and
        // 8.
        return (int)imageFormat >= 0;
    }

    public static string GetMediaType(this BitmapEncodingFormat encodingFormat) => mediaTypes[(int)encodingFormat];

    private static readonly string[] extensions = new[] {
        String.Empty, ".bmp", ".gif", ".ico", ".jpg", ".png", ".tif", ".wdp", ".jp2", ".wmf", ".emf", ".svg"
    };

    private static readonly ImageFormat[] imageFormats = new[] {
        (ImageFormat)(-1), ImageFormat.Bmp, ImageFormat.Gif, ImageFormat.Ico, ImageFormat.Jpeg, ImageFormat.Png, ImageFormat.Tiff,
        (ImageFormat)(-1), (ImageFormat)(-1), ImageFormat.Wmf, ImageFormat.Emf, ImageFormat.Svg
    };

    private static readonly string[] mediaTypes = new[] {
        "image/unknown", "image/bmp", "image/gif", "image/ico", "image/jpeg", "image/png", "image/tiff", "image/vnd.ms-photo",
        "image/jp2", "image/x-wmf", "image/x-emf", "image/svg+xml"
    };
}
