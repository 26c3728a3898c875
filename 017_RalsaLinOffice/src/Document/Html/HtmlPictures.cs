/*
 * Wraps document pictures for HTML export. GetPictureItem keys items by picture stream and names
 * each new one Image plus its position in the cache (Image1, Image2, and so on). Each item decodes
 * its stream lazily on the first read of EncodingFormat or PictureBytes, converting to PNG where
 * needed. RasterizeSvg can later replace SVG bytes with rasterized PNG bytes.
 */
using System.Collections.Generic;
using System.IO;
using External.Rendering.Svg;
using RalsaLin.Office.Document;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Document.Html;

internal sealed class HtmlPictureItem
{
    /// <summary>
    /// Cast of -1 used as a not-yet-decoded marker; both properties check it, so decoding runs
    /// once, on whichever is read first.
    /// </summary>
    private static readonly BitmapEncodingFormat uninitializedEncodingFormat = (BitmapEncodingFormat)(-1);
    private readonly Picture picture;
    private readonly string fileName;
    private BitmapEncodingFormat encodingFormat = uninitializedEncodingFormat;
    private byte[] pictureBytes;

    public HtmlPictureItem(Picture picture, string fileName)
    {
        this.picture = picture;
        this.fileName = fileName;
    }

    public BitmapEncodingFormat EncodingFormat
    {
        get
        {
            if (encodingFormat == uninitializedEncodingFormat)
            {
                encodingFormat = Initialize(picture.PictureStream, out pictureBytes);
            }

            return encodingFormat;
        }
    }

    public byte[] PictureBytes
    {
        get
        {
            if (encodingFormat == uninitializedEncodingFormat)
            {
                encodingFormat = Initialize(picture.PictureStream, out pictureBytes);
            }

            return pictureBytes;
        }
    }

    /// <summary>
    /// Base name plus the extension of the decoded format; reading it triggers decoding.
    /// </summary>
    public string FileName => fileName + EncodingFormat.GetExtension();

    /// <summary>
    /// Metafiles are rasterized to PNG at scale 1 and become Unknown if that yields no stream.
    /// JPEG, GIF, PNG and SVG are kept, Unknown returns no bytes, and every other format is
    /// converted to PNG. Any exception gives Unknown with null data, which makes WritePicture skip
    /// the picture.
    /// </summary>
    private static BitmapEncodingFormat Initialize(Stream stream, out byte[] data)
    {
        try
        {
            var format = BitmapDecoder.GetEncodingFormat(stream, out string syntax);

            switch (format)
            {
                case BitmapEncodingFormat.Wmf:
                case BitmapEncodingFormat.Emf:
                    stream = BitmapProcessor.Default.RasterizeMetafile(stream, 1d);
                    format = stream != null ? BitmapEncodingFormat.Png : BitmapEncodingFormat.Unknown;
                    break;
                case BitmapEncodingFormat.Jpeg:
                case BitmapEncodingFormat.Gif:
                case BitmapEncodingFormat.Png:
                case BitmapEncodingFormat.Svg:
                    break;
                case BitmapEncodingFormat.Unknown:
                    data = null;
                    return BitmapEncodingFormat.Unknown;
                case BitmapEncodingFormat.Icon:
                case BitmapEncodingFormat.Tiff:
                case BitmapEncodingFormat.Wmp:
                case BitmapEncodingFormat.Jpeg2000:
                default:
                    stream = BitmapProcessor.Default.Convert(stream, BitmapEncodingFormat.Png);
                    format = BitmapEncodingFormat.Png;
                    break;
            }

            if (stream != null)
            {
                // Reuses the stream's own buffer when it spans the whole array exactly, avoiding a
                // copy; otherwise the bytes are copied out.
                if (stream.TryGetBuffer(out var arraySegment) && arraySegment.Offset == 0 && arraySegment.Count == arraySegment.Array.Length)
                    data = arraySegment.Array;
                else
                    data = stream.ToArray();
            }
            else
            {
                data = null;
            }

            return format;
        }
        catch
        {
            data = null;
            return BitmapEncodingFormat.Unknown;
        }
    }

    /// <summary>
    /// Copies the current bytes into a memory stream. On success it switches the item to PNG with
    /// the rasterized bytes; on failure the item is unchanged and false is returned.
    /// </summary>
    public bool RasterizeSvg()
    {
        using (Stream originalStream = new MemoryStream())
        {
            originalStream.WriteByteArray(pictureBytes);
            originalStream.Position = 0;
            Stream resultStream = originalStream;
            if (SvgDocumentFactory.TryRasterizeSvg(originalStream, ref resultStream))
            {
                encodingFormat = BitmapEncodingFormat.Png;
                var resultStreamInstance = (MemoryStream)resultStream;
                // Capacity is trimmed to the length so GetBuffer returns an array holding exactly
                // the image bytes.
                if (resultStreamInstance.Capacity != resultStreamInstance.Length)
                    resultStreamInstance.Capacity = (int)resultStreamInstance.Length;
                
                pictureBytes = resultStreamInstance.GetBuffer();
                return true;
            }
        }

        return false;
    }
}

internal static class HtmlPicturesExporter
{
    public static HtmlPictureItem GetPictureItem(this Dictionary<Stream, HtmlPictureItem> imageCache, Picture picture)
    {
        var stream = picture.PictureStream;
        if (!imageCache.TryGetValue(stream, out var pictureItem))
            imageCache.Add(stream, pictureItem = new HtmlPictureItem(picture, "Image" + (imageCache.Count + 1)));
        return pictureItem;
    }
}
