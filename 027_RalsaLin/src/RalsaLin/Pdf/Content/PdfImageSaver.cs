/*
 * Exports a PDF image object to an image file stream. When the image's last filter is DCTDecode or
 * FlateDecode with a PNG predictor, and every image parameter maps directly onto JPEG or PNG, the
 * stored compressed bytes are reused. The JPEG path copies the bytes while inserting a JFIF
 * density segment and replacing ICC profile segments. The PNG path wraps the Flate data in PNG
 * chunks. Otherwise the image is decoded into a PdfBitmapFrame and re-encoded through a
 * BitmapProcessor. Both reuse paths set DecodedFilterCount on the image stream so every filter but
 * the last is applied, and reset it in a finally block.
 */
using System;
using System.Buffers;
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Imaging.Jpeg;
using RalsaLin.Drawing.Imaging.Png;
using RalsaLin.IO;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

/// <summary>
/// BitmapProcessor subclass that adds nothing beyond the implementation list handed to the base
/// constructor.
/// </summary>
internal sealed class PdfBitmapProcessor : BitmapProcessor
{
    internal PdfBitmapProcessor(RalsaLin.Drawing.Imaging.Impl.BitmapProcessorImpl[] bitmapProcessorImpls) : base(bitmapProcessorImpls)
    {
    }

    /// <summary>
    /// Shared instance built from BitmapProcessor.DefaultImpls; Save falls back to it when the
    /// caller passes no processor.
    /// </summary>
    public static readonly BitmapProcessor Default = new PdfBitmapProcessor(BitmapProcessor.DefaultImpls);
}

internal static class PdfImageSaver
{
    /// <summary>
    /// Picks a target format and a strategy: reuse the stored bytes when the target matches the
    /// image's native format, otherwise decode and re-encode. A null options value means the image
    /// keeps its native JPEG form, and anything else becomes PNG.
    /// </summary>
    public static void Save(PdfImage image, Stream stream, ImageSaveOptions? options, PdfContentFormatData contentFormatData, BitmapProcessor? bitmapProcessor, ArrayPool<byte>? arrayPool = null)
    {
        if (bitmapProcessor == null)
            bitmapProcessor = PdfBitmapProcessor.Default;

        if (arrayPool == null)
            arrayPool = ArrayPool<byte>.Shared;

        BitmapEncodingFormat encodingFormat;
        BitmapEncodingFormat savedEncodingFormat;

        // With explicit options the native format is examined only for JPEG or PNG targets, since
        // those are the only formats with a reuse path; for Bmp, Tiff and the rest encodingFormat
        // stays Unknown.
        if (options != null)
        {
            savedEncodingFormat = ToBitmapEncodingFormat(options.Format);
            encodingFormat = savedEncodingFormat is BitmapEncodingFormat.Jpeg or BitmapEncodingFormat.Png ? GetEncodingFormat(image) : BitmapEncodingFormat.Unknown;
        }
        else
        {
            encodingFormat = GetEncodingFormat(image);
            // A native Jpeg2000 or Unknown image has no reuse path, so it is decoded and written
            // as PNG.
            savedEncodingFormat = encodingFormat == BitmapEncodingFormat.Jpeg ? encodingFormat : BitmapEncodingFormat.Png;
        }

        switch (savedEncodingFormat)
        {
            case BitmapEncodingFormat.Jpeg:
                // Reuse the DCT data only when the stored data already qualifies as JPEG; a
                // PNG-native or undecodable image requested as JPEG is decoded and encoded.
                if (encodingFormat == BitmapEncodingFormat.Jpeg)
                    SaveToJpeg(image, stream);
                else
                    Save(image, stream, savedEncodingFormat, contentFormatData, bitmapProcessor, arrayPool);
                break;

            case BitmapEncodingFormat.Png:
                // The two-argument overload copies the Flate data into PNG chunks; the other
                // decodes the pixels first.
                if (encodingFormat == BitmapEncodingFormat.Png)
                    SaveToPng(image, stream);
                else
                    SaveToPng(image, stream, contentFormatData, bitmapProcessor, arrayPool);
                break;

            default:
                Save(image, stream, savedEncodingFormat, contentFormatData, bitmapProcessor, arrayPool);
                break;
        }
    }

    /// <summary>
    /// Classifies the image by its last filter. It returns Jpeg or Png only when the stored bytes
    /// can stand alone as such a file: no masks, no soft mask, default decode arrays and matching
    /// parameters. Any failed check returns Unknown, which forces a full decode.
    /// </summary>
    private static BitmapEncodingFormat GetEncodingFormat(PdfImage image)
    {
        // Only the last filter matters, because the reuse paths apply every earlier filter and
        // keep the last one's output encoded.
        var lastFilter = image.Dictionary.Stream.Filters.GetLast(out _);
        if (lastFilter == null)
            return BitmapEncodingFormat.Unknown;

        var colorSpace = image.ColorSpace;
        var bitsPerComponent = image.BitsPerComponent ?? 0;

        switch (lastFilter.FilterType)
        {
            case PdfFilterType.DCTDecode:
            {
                var filter = (PdfDCTDecodeFilter)lastFilter;
                if (IsJpegColorSpace(colorSpace, out var colorantCount))
                {
                    var colorTransform = filter.ColorTransform;
                    // ColorTransform must agree with what the JPEG reader assumes: false for
                    // 4-colorant (CMYK) data, true for 1 or 3 colorants. Example: an RGB image
                    // with ColorTransform false fails, because its bytes would not be read back
                    // with the same colour transform.
                    if (colorTransform == null || (colorTransform.Value ? 1 : 0) == (colorantCount == 4 ? 0 : 1))
                    {
                        // The JPEG reuse path handles only 8-bit samples.
                        if (bitsPerComponent == 8)
                        {
                            if (!image.ImageMask && image.MaskEntry == null)
                            {
                                if (IsJpegDecode(image.Decode, colorantCount))
                                {
                                    if (image.SMaskEntry == null)
                                        return BitmapEncodingFormat.Jpeg;
                                }
                            }
                        }
                    }
                }

                break;
            }
            case PdfFilterType.FlateDecode:
            {
                var filter = (PdfFlateDecodeFilter)lastFilter;
                // Predictor values of 10 and above select the PNG row filters, whose output
                // matches PNG image data byte for byte; lower values (none or TIFF) do not.
                if (filter.Predictor >= 10)
                {
                    if (IsPngColorSpace(colorSpace, out var colorantCount))
                    {
                        // The predictor's Colors, BitsPerComponent and Columns must match the
                        // image. Otherwise the filtered rows would not line up with the width and
                        // pixel format written in the PNG header.
                        if (filter.Colors == colorantCount && filter.BitsPerComponent == bitsPerComponent && filter.Columns == image.Width && IsPngBitsPerComponent(bitsPerComponent, colorSpace.Family, colorantCount))
                        {
                            // A Mask that is a stream is a separate mask image, which PNG cannot
                            // carry; an array (colour-key) Mask is checked next.
                            if (!image.ImageMask && image.MaskEntry is not PdfStream)
                            {
                                if (IsPngColorKeyMask(image.ColorKeyMask, colorSpace.Family, colorantCount))
                                {
                                    if (IsPngDecode(image.Decode, colorSpace.Family, colorantCount, bitsPerComponent))
                                    {
                                        if (image.SMaskEntry == null)
                                            return BitmapEncodingFormat.Png;
                                    }
                                }
                            }
                        }
                    }
                }

                break;
            }
            // JPX data is reported as Jpeg2000 without further checks; Save has no reuse path for
            // it, so it is still decoded.
            case PdfFilterType.JPXDecode:
                return BitmapEncodingFormat.Jpeg2000;
        }

        return BitmapEncodingFormat.Unknown;
    }

    /// <summary>
    /// Accepts Gray, RGB, CMYK and ICCBased spaces with 1, 3 or 4 colorants, and reports the
    /// colorant count. Any other family yields false with a count of 0.
    /// </summary>
    private static bool IsJpegColorSpace(PdfColorSpace? colorSpace, out int colorantCount)
    {
        if (colorSpace == null)
        {
            colorantCount = 0;
            return false;
        }

        switch (colorSpace.Family)
        {
            case PdfColorSpaceFamily.DeviceGray:
            case PdfColorSpaceFamily.DeviceRGB:
            case PdfColorSpaceFamily.DeviceCMYK:
                colorantCount = colorSpace.ColorantCount;
                return true;
            case PdfColorSpaceFamily.ICCBased:
            {
                var iccBasedColorSpace = (PdfICCBasedColorSpace)colorSpace;
                colorantCount = iccBasedColorSpace.ColorantCount;
                switch (colorantCount)
                {
                    case 1:
                    case 3:
                    case 4:
                        return true;
                }

                colorantCount = 0;
                return false;
            }
        }

        colorantCount = 0;
        return false;
    }

    /// <summary>
    /// Checks that the Decode array leaves samples as the JPEG decoder would produce them.
    /// </summary>
    private static bool IsJpegDecode(DoubleInterval[]? decode, int colorantCount)
    {
        // CMYK data must carry exactly the decoder's CmykDecode array. A missing Decode array
        // fails here, although for other counts a missing array passes.
        if (colorantCount == 4)
        {
            if (decode == null)
                return false;

            var cmykDecode = JpegBitmapDecoder.CmykDecode;
            if (decode.Length != cmykDecode.Length)
                return false;

            for (var i = 0; i < decode.Length; i++)
            {
                if (decode[i] != cmykDecode[i])
                    return false;
            }
        }
        else
        {
            // For 1 or 3 colorants each range must be [0,1], the PDF default.
            if (decode == null)
                return true;

            if (decode.Length != colorantCount)
                return false;

            for (var i = 0; i < decode.Length; i++)
            {
                var value = decode[i];
                if (value.Min != 0 || value.Max != 1)
                    return false;
            }
        }

        return true;
    }

    /// <summary>
    /// Accepts colour spaces PNG can store: Gray, RGB, 1- or 3-colorant ICCBased, and Indexed over
    /// one of those. CMYK and everything else fail.
    /// </summary>
    private static bool IsPngColorSpace(PdfColorSpace? colorSpace, out int colorantCount)
    {
        if (colorSpace == null)
        {
            colorantCount = 0;
            return false;
        }

        switch (colorSpace.Family)
        {
            case PdfColorSpaceFamily.DeviceGray:
            case PdfColorSpaceFamily.DeviceRGB:
                colorantCount = colorSpace.ColorantCount;
                return true;
            case PdfColorSpaceFamily.ICCBased:
                return IsPngICCBasedColorSpace((PdfICCBasedColorSpace)colorSpace, out colorantCount);
            // For Indexed with an ICCBased base, the colorant count reported is the base's count,
            // as set by IsPngICCBasedColorSpace.
            case PdfColorSpaceFamily.Indexed:
                var indexedColorSpace = (PdfIndexedColorSpace)colorSpace;
                switch (indexedColorSpace.Base.Family)
                {
                    case PdfColorSpaceFamily.DeviceGray:
                    case PdfColorSpaceFamily.DeviceRGB:
                        colorantCount = colorSpace.ColorantCount;
                        return true;
                    case PdfColorSpaceFamily.ICCBased:
                        return IsPngICCBasedColorSpace((PdfICCBasedColorSpace)indexedColorSpace.Base, out colorantCount);
                }

                break;
        }

        colorantCount = 0;
        return false;
    }

    /// <summary>
    /// PNG has no 4-colour model, so only 1- or 3-colorant profiles pass.
    /// </summary>
    private static bool IsPngICCBasedColorSpace(PdfICCBasedColorSpace colorSpace, out int colorantCount)
    {
        colorantCount = colorSpace.ColorantCount;
        switch (colorantCount)
        {
            case 1:
            case 3:
                return true;
        }

        colorantCount = 0;
        return false;
    }

    /// <summary>
    /// Mirrors the bit depths PNG permits per colour type: greyscale 1, 2, 4, 8 or 16; palette 1,
    /// 2, 4 or 8; truecolour 8 or 16.
    /// </summary>
    private static bool IsPngBitsPerComponent(int bitsPerComponent, PdfColorSpaceFamily colorSpaceFamily, int colorantCount)
    {
        switch (colorSpaceFamily)
        {
            case PdfColorSpaceFamily.DeviceGray:
            case PdfColorSpaceFamily.ICCBased when colorantCount == 1:
                switch (bitsPerComponent)
                {
                    case 1:
                    case 2:
                    case 4:
                    case 8:
                    case 16:
                        return true;
                }

                break;
            case PdfColorSpaceFamily.Indexed:
                if (bitsPerComponent is 1 or 2 or 4 or 8)
                    return true;
                break;
            default:
                if (bitsPerComponent is 8 or 16)
                    return true;
                break;
        }

        return false;
    }

    /// <summary>
    /// PNG's transparency chunk holds one exact colour, so each colour-key range must collapse to a
    /// single value with one range per colorant. Example: [5..5, 0..0, 9..9] for RGB passes, [5..7,
    /// ...] fails.
    /// </summary>
    private static bool IsPngColorKeyMask(Int32Interval[]? colorKeyMask, PdfColorSpaceFamily colorSpaceFamily, int colorantCount)
    {
        // For indexed images the transparency chunk would hold per-entry alpha instead, which a
        // colour-key array does not map to; any key array rejects the image.
        if (colorSpaceFamily == PdfColorSpaceFamily.Indexed)
            return colorKeyMask == null;

        if (colorKeyMask == null)
            return true;

        if (colorKeyMask.Length != colorantCount)
            return false;

        for (var i = 0; i < colorantCount; i++)
        {
            var value = colorKeyMask[i];
            if (value.Max != value.Min)
                return false;
        }

        return true;
    }

    /// <summary>
    /// Only identity Decode arrays pass, since PNG applies no sample remapping.
    /// </summary>
    private static bool IsPngDecode(DoubleInterval[]? decode, PdfColorSpaceFamily colorSpaceFamily, int colorantCount, int bitsPerComponent)
    {
        if (decode == null)
            return true;

        if (colorSpaceFamily == PdfColorSpaceFamily.Indexed)
        {
            // For indexed images the identity is [0, 2^bpc − 1]. Example: 4 bits per component
            // requires exactly [0, 15].
            return decode.Length == 1 && decode[0].Min == 0 && decode[0].Max == (1 << bitsPerComponent) - 1;
        }

        if (decode.Length != colorantCount)
            return false;

        for (var i = 0; i < decode.Length; i++)
        {
            var value = decode[i];
            if (value.Min != 0 || value.Max != 1)
                return false;
        }

        return true;
    }

    /// <summary>
    /// Writes the stored DCT bytes with a JFIF APP0 inserted unless a JFIF or Exif header is
    /// present. If the colour space is ICC-based, existing ICC_PROFILE APP2 segments are replaced
    /// with the PDF's profile. Copying is lazy: currentOffset marks how far the source has been
    /// copied, and skipped segments are jumped over.
    /// </summary>
    private static void SaveToJpeg(PdfImage image, Stream stream)
    {
        image.TryGetDpi(out var dpiX, out var dpiY);

        var filterSource = image.Dictionary.Stream;
        // Stops decoding one filter short, so Open yields the JPEG bytes still DCT-encoded.
        filterSource.DecodedFilterCount = filterSource.Filters.Count - 1;
        try
        {
            using var dataStream = filterSource.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded).AsSeekable();
            long currentOffset = 0;

            using (var enumerator = JpegBitmapDecoder.EnumerateSegments(dataStream, 0, dataStream.Length).GetEnumerator())
            {
                // The MoveNext results are not checked; Current is then the second segment
                // yielded, and the switch decides from it whether a JFIF APP0 must be inserted
                // before it.
                enumerator.MoveNext();
                enumerator.MoveNext();

                var segment = enumerator.Current;
                switch (segment.Code)
                {
                    // An existing JFIF APP0 is left alone and nothing is copied yet; its bytes are
                    // written later by the next copy that reaches past it.
                    case JpegMarkerCode.APP0:
                        if (!dataStream.ReadByteString("JFIF", true))
                        {
                            CopyStreamUntilSegment(dataStream, stream, ref currentOffset, segment.Offset);
                            WriteAPP0JFIF(stream, dpiX, dpiY);
                        }

                        break;
                    // An Exif APP1 counts as an adequate header, so no JFIF segment is added.
                    case JpegMarkerCode.APP1:
                        if (!dataStream.ReadByteString("Exif", true))
                        {
                            CopyStreamUntilSegment(dataStream, stream, ref currentOffset, segment.Offset);
                            WriteAPP0JFIF(stream, dpiX, dpiY);
                        }

                        break;
                    // Any other leading segment gets a JFIF APP0 written just before it, carrying
                    // the image's resolution.
                    default:
                        CopyStreamUntilSegment(dataStream, stream, ref currentOffset, segment.Offset);
                        WriteAPP0JFIF(stream, dpiX, dpiY);
                        break;
                }

                // Uncompressed profile bytes are requested because they are split raw into APP2
                // chunks.
                var colorProfile = GetColorProfile(image.ColorSpace, false, out _);
                if (colorProfile != null)
                {
                    // Walks the leading APP segments so the new profile lands after APP0/APP1
                    // headers but before the frame data.
                    while (enumerator.Current.Code is JpegMarkerCode.APP0 or JpegMarkerCode.APP1 or JpegMarkerCode.APP2)
                    {
                        segment = enumerator.Current;
                        switch (segment.Code)
                        {
                            case JpegMarkerCode.APP0:
                            case JpegMarkerCode.APP1:
                                // Copies everything up to Offset + Length + 2, keeping the whole
                                // APP0/APP1 segment ahead of the new profile chunks.
                                CopyStreamUntilSegment(dataStream, stream, ref currentOffset, segment.Offset + segment.Length + 2);
                                break;
                            // An APP2 that is not an ICC profile is left pending and is copied
                            // later, after the new profile chunks.
                            case JpegMarkerCode.APP2:
                                if (dataStream.ReadByteString("ICC_PROFILE", true))
                                    CopyStreamUntilSegment(dataStream, stream, ref currentOffset, segment.Offset, segment.Length + 2);
                                break;
                        }

                        if (!enumerator.MoveNext())
                            break;
                    }

                    const string tag = "ICC_PROFILE\0";
                    const int maxChunkLength = 65535;
                    // A segment length field counts itself, and each chunk carries a sequence number
                    // and the chunk count, so one chunk holds at most 65535 - 12 - 2 - 2 = 65519
                    // profile bytes. Example: a 150000 byte profile is written as 65519, 65519
                    // and 18962 byte chunks.
                    int maxDataLength = maxChunkLength - tag.Length - 4;
                    // Ceiling division, so a final partial chunk is counted.
                    int chunkCount = (colorProfile.Length + maxDataLength - 1) / maxDataLength, chunkNumber = 0;

                    int index = 0, length = colorProfile.Length;
                    while (length > 0)
                    {
                        // 0xFF 0xE2 is the APP2 marker.
                        stream.WriteByte(0xFF);
                        stream.WriteByte(0xE2);

                        int dataLength = Math.Min(length, maxDataLength);
                        // Length covers the 2 length bytes, the 12 byte tag, the 2 sequence bytes and
                        // the chunk data.
                        stream.WriteUInt16BE((ushort)(tag.Length + 4 + dataLength));
                        stream.WriteByteString(tag);
                        // Sequence numbers start at 1, as the ICC embedding in JPEG expects.
                        stream.WriteByte((byte)++chunkNumber);
                        stream.WriteByte((byte)chunkCount);
                        stream.Write(colorProfile, index, dataLength);

                        index += dataLength;
                        length -= dataLength;
                    }

                    // Any ICC_PROFILE APP2 found after the frame header starts is also dropped;
                    // other segments stay pending and are copied by the final call.
                    while (enumerator.MoveNext())
                    {
                        var currentSegment = enumerator.Current;
                        if (currentSegment.Code == JpegMarkerCode.APP2)
                        {
                            if (dataStream.ReadByteString("ICC_PROFILE", true))
                                CopyStreamUntilSegment(dataStream, stream, ref currentOffset, currentSegment.Offset, currentSegment.Length + 2);
                        }
                    }
                }
            }

            // Flushes everything not yet copied through the end of the data. If no profile was
            // set, this copies almost the whole stream.
            CopyStreamUntilSegment(dataStream, stream, ref currentOffset, dataStream.Length);
        }
        finally
        {
            // Resets the override so later reads of the image stream decode fully again.
            filterSource.DecodedFilterCount = null;
        }
    }

    /// <summary>
    /// Builds a PNG around the stored Flate data. With the last filter left undecoded, the stream
    /// is zlib data of PNG-filtered rows, which the encoder receives as the image data.
    /// </summary>
    private static void SaveToPng(PdfImage image, Stream stream)
    {
        var filterSource = image.Dictionary.Stream;
        filterSource.DecodedFilterCount = filterSource.Filters.Count - 1;
        try
        {
            var colorSpace = image.ColorSpace!;
            // A compressed profile is preferred because PNG's iCCP chunk stores the profile
            // zlib-compressed; the flag tells the encoder whether it must compress it itself.
            var colorProfile = GetColorProfile(colorSpace, true, out var isColorProfileZlibCompressed);
            image.TryGetDpi(out var dpiX, out var dpiY);

            using var dataStream = filterSource.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded);
            using var encoder = new PngBitmapEncoder(stream);

            // The rendering intent is passed only when there is no profile, since PNG does not
            // allow an sRGB chunk alongside iCCP. The palette comes from the indexed space, and
            // the colour key becomes the transparent colour.
            encoder.Write(image.Width, image.Height,
                new PngPixelFormat(GetPngColorType(colorSpace), image.BitsPerComponent ?? 0),
                dpiX, dpiY,
                colorProfile, isColorProfileZlibCompressed,
                colorProfile == null ? GetRenderingIntent(image.Intent) : null,
                colorSpace.Family == PdfColorSpaceFamily.Indexed ? ((PdfIndexedColorSpace)colorSpace).GetColors() : null,
                GetMaskColor(image.ColorKeyMask),
                default,
                dataStream,
                null);
        }
        finally
        {
            filterSource.DecodedFilterCount = null;
        }
    }

    /// <summary>
    /// Fallback that decodes the image into pixels, using the fill colour for the frame, and writes
    /// PNG. The frame's own SaveToPng is tried first; if it returns false, the processor's PNG
    /// encoder writes the frame.
    /// </summary>
    private static void SaveToPng(PdfImage image, Stream stream, PdfContentFormatData contentFormatData, BitmapProcessor bitmapProcessor, ArrayPool<byte> arrayPool)
    {
        using var bitmapFrame = new PdfBitmapFrame(image, contentFormatData.Fill.Color, arrayPool);
        if (!bitmapFrame.SaveToPng(stream))
        {
            bitmapProcessor.Encode(stream, BitmapEncodingFormat.Png, (bitmapFrame, arrayPool), static (bitmapEncoder, tuple) => bitmapEncoder.WriteFrame(tuple.bitmapFrame, null, BitmapPixelFormat.Default, null, tuple.arrayPool));
        }
    }

    /// <summary>
    /// General decode-and-encode path for any target format, including JPEG targets whose source
    /// cannot be reused.
    /// </summary>
    private static void Save(PdfImage image, Stream stream, BitmapEncodingFormat encodingFormat, PdfContentFormatData contentFormatData, BitmapProcessor bitmapProcessor, ArrayPool<byte> arrayPool)
    {
        using var bitmapFrame = new PdfBitmapFrame(image, contentFormatData.Fill.Color, arrayPool);
        bitmapProcessor.Encode(stream, encodingFormat, (bitmapFrame, arrayPool), static (bitmapEncoder, tuple) => bitmapEncoder.WriteFrame(tuple.bitmapFrame, null, BitmapPixelFormat.Default, null, tuple.arrayPool));
    }

    /// <summary>
    /// Maps the public save format to the encoder enumeration; an unlisted value is written as PNG.
    /// </summary>
    private static BitmapEncodingFormat ToBitmapEncodingFormat(ImageSaveFormat value) => value switch
    {
        ImageSaveFormat.Bmp => BitmapEncodingFormat.Bmp,
        ImageSaveFormat.Gif => BitmapEncodingFormat.Gif,
        ImageSaveFormat.Jpeg => BitmapEncodingFormat.Jpeg,
        ImageSaveFormat.Png => BitmapEncodingFormat.Png,
        ImageSaveFormat.Tiff => BitmapEncodingFormat.Tiff,
        ImageSaveFormat.Wmp => BitmapEncodingFormat.Wmp,
        _ => BitmapEncodingFormat.Png
    };

    /// <summary>
    /// Returns the embedded ICC profile bytes of an ICCBased colour space, or null otherwise.
    /// preferCompressed is forwarded to GetData, and the out flag reports whether the bytes
    /// returned are zlib-compressed.
    /// </summary>
    internal static byte[]? GetColorProfile(PdfColorSpace? colorSpace, bool preferCompressed, out bool isColorProfileZlibCompressed)
    {
        if (colorSpace == null || colorSpace.Family != PdfColorSpaceFamily.ICCBased)
        {
            isColorProfileZlibCompressed = false;
            return null;
        }

        switch (colorSpace.Family)
        {
            case PdfColorSpaceFamily.ICCBased:
                return ((PdfICCBasedColorSpace)colorSpace).GetData(preferCompressed, out isColorProfileZlibCompressed);
            case PdfColorSpaceFamily.Indexed:
                var baseColorSpace = ((PdfIndexedColorSpace)colorSpace).Base;
                if (baseColorSpace.Family == PdfColorSpaceFamily.ICCBased)
                    return ((PdfICCBasedColorSpace)baseColorSpace).GetData(preferCompressed, out isColorProfileZlibCompressed);
                break;
        }

        isColorProfileZlibCompressed = false;
        return null;
    }

    /// <summary>
    /// Copies source bytes from currentOffset up to segmentOffset, then moves currentOffset to
    /// segmentOffset. With a segment length it moves past the segment, so that segment is skipped.
    /// Example: offset 20, segment at 50 with length 10 copies 30 bytes and leaves currentOffset at
    /// 60. Nothing is copied when currentOffset has already reached segmentOffset.
    /// </summary>
    private static void CopyStreamUntilSegment(Stream sourceStream, Stream destinationStream, ref long currentOffset, long segmentOffset, int segmentLength = -1)
    {
        if (currentOffset < segmentOffset)
        {
            sourceStream.Position = currentOffset;
            sourceStream.CopyToCount(destinationStream, (int)(segmentOffset - currentOffset));
        }

        if (segmentLength >= 0)
            currentOffset = segmentOffset + segmentLength;
        else
            currentOffset = segmentOffset;
    }

    /// <summary>
    /// Writes a 16-byte-length JFIF APP0 segment: 2 length bytes, the 5-byte identifier, version,
    /// unit, two densities and a 0×0 thumbnail.
    /// </summary>
    private static void WriteAPP0JFIF(Stream stream, double dpiX, double dpiY)
    {
        stream.WriteByte(0xFF);
        stream.WriteByte(0xE0);
        stream.WriteUInt16BE(0x10);
        stream.WriteByteString("JFIF\0");
        // Version 1.02.
        stream.WriteUInt16BE(0x0102);
        // Density unit 1 means dots per inch.
        stream.WriteByte(0x01);
        // Densities are rounded to the nearest integer, e.g. 299.6 dpi becomes 300, and a NaN
        // resolution becomes 72.
        stream.WriteUInt16BE(double.IsNaN(dpiX) ? (ushort)72 : (ushort)(dpiX + 0.5));
        stream.WriteUInt16BE(double.IsNaN(dpiY) ? (ushort)72 : (ushort)(dpiY + 0.5));
        // Thumbnail width and height of zero mean no embedded thumbnail.
        stream.WriteByte(0);
        stream.WriteByte(0);
    }

    /// <summary>
    /// Maps a colour space to a PNG colour type; hasAlpha picks the alpha variant for grey and
    /// truecolour types.
    /// </summary>
    internal static PngColorType GetPngColorType(PdfColorSpace colorSpace, bool hasAlpha = false)
    {
        switch (colorSpace.Family)
        {
            case PdfColorSpaceFamily.DeviceGray:
                return hasAlpha ? PngColorType.GreyscaleWithAlpha : PngColorType.Greyscale;
            case PdfColorSpaceFamily.DeviceRGB:
                return hasAlpha ? PngColorType.TruecolorWithAlpha : PngColorType.Truecolor;
            case PdfColorSpaceFamily.Indexed:
                return PngColorType.Indexed;
            case PdfColorSpaceFamily.ICCBased:
                switch (((PdfICCBasedColorSpace)colorSpace).ColorantCount)
                {
                    case 1:
                        return hasAlpha ? PngColorType.GreyscaleWithAlpha : PngColorType.Greyscale;
                    case 3:
                        return hasAlpha ? PngColorType.TruecolorWithAlpha : PngColorType.Truecolor;
                    // An ICC profile with another colorant count maps to plain Truecolor, ignoring
                    // hasAlpha.
                    default:
                        return PngColorType.Truecolor;
                }
            default:
                return hasAlpha ? PngColorType.TruecolorWithAlpha : PngColorType.Truecolor;
        }
    }

    /// <summary>
    /// Translates the PDF rendering intent to the encoder's enumeration; a missing or unrecognised
    /// intent gives null, so no intent is written.
    /// </summary>
    internal static ColorRenderingIntent? GetRenderingIntent(PdfColorRenderingIntent? value)
    {
        if (!value.HasValue)
            return null;

        switch (value.Value.IntentType)
        {
            case PdfColorRenderingIntentType.AbsoluteColorimetric:
                return ColorRenderingIntent.AbsoluteColorimetric;
            case PdfColorRenderingIntentType.RelativeColorimetric:
                return ColorRenderingIntent.RelativeColorimetric;
            case PdfColorRenderingIntentType.Saturation:
                return ColorRenderingIntent.ColorSaturation;
            // Perceptual maps to ColorImage.
            case PdfColorRenderingIntentType.Perceptual:
                return ColorRenderingIntent.ColorImage;
            default:
                return null;
        }
    }

    /// <summary>
    /// Takes the Min of each colour-key range. On the reuse path IsPngColorKeyMask has required Min
    /// == Max, so this is the exact transparent colour.
    /// </summary>
    private static int[]? GetMaskColor(Int32Interval[]? colorKeyMask)
    {
        return colorKeyMask == null ? null : Array.ConvertAll(colorKeyMask, static i => i.Min);
    }
}
