/*
 * Writes a PDF image to a stream as JPEG, PNG or another bitmap format. Save first classifies the
 * stored data by its last filter. When that filter is DCTDecode, or FlateDecode with a PNG
 * predictor, and its parameters fit a JPEG or PNG file unchanged, the encoded bytes are passed
 * through. SaveToJpeg patches the JFIF and ICC segments; the raw SaveToPng hands the undecoded
 * Flate payload to a PNG encoder. Any other case decodes the image into a PdfBitmapFrame and
 * re-encodes it through a BitmapProcessor. Both passthrough paths set the stream's
 * DecodedFilterCount for the duration of the copy and clear it in a finally block.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Imaging.Jpeg;
using RalsaLin.Office.Drawing.Imaging.Png;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content;

internal static class PdfImageSaver
{
    /// <summary>
    /// With no options, JPEG data stays JPEG and everything else becomes PNG. With options, the
    /// requested format wins, and the source is only classified when JPEG or PNG is requested,
    /// because only those two have a passthrough path. A null processor or pool falls back to
    /// PdfBitmapProcessor.Default and the shared ArrayPool.
    /// </summary>
    public static void Save(PdfImage image, Stream stream, ImageSaveOptions? options,
        PdfContentFormatData contentFormatData, BitmapProcessor? bitmapProcessor, ArrayPool<byte>? arrayPool = null)
    {
        bitmapProcessor ??= PdfBitmapProcessor.Default;
        arrayPool ??= ArrayPool<byte>.Shared;
        BitmapEncodingFormat sourceFormat;
        BitmapEncodingFormat destFormat;

        if (options != null)
        {
            destFormat = ToBitmapEncodingFormat(options.Format);
            // Leaving sourceFormat Unknown sends every other target format to the re-encoding
            // default branch below.
            if (destFormat is BitmapEncodingFormat.Jpeg or BitmapEncodingFormat.Png)
            {
                sourceFormat = GetEncodingFormat(image);
            }
            else
            {
                sourceFormat = BitmapEncodingFormat.Unknown;
            }
        }
        else
        {
            sourceFormat = GetEncodingFormat(image);
            // For example, a DCT image whose CMYK Decode array doesn't match classifies as
            // Unknown, so with no options it is written as PNG.
            destFormat = sourceFormat == BitmapEncodingFormat.Jpeg
                ? sourceFormat
                : BitmapEncodingFormat.Png;
        }

        switch (destFormat)
        {
            case BitmapEncodingFormat.Jpeg:
                // JPEG bytes are copied only when GetEncodingFormat vouched for them; any other
                // source, Jpeg2000 included, is decoded and re-encoded as JPEG.
                if (sourceFormat == BitmapEncodingFormat.Jpeg)
                {
                    SaveToJpeg(image, stream);
                }
                else
                {
                    Save(image, stream, destFormat, contentFormatData, bitmapProcessor, arrayPool);
                }

                break;
            case BitmapEncodingFormat.Png:
                // PNG passthrough needs every Flate check in GetEncodingFormat to pass; otherwise
                // the image goes through PdfBitmapFrame, which may write PNG itself before the
                // processor is tried.
                if (sourceFormat == BitmapEncodingFormat.Png)
                {
                    SaveToPng(image, stream);
                }
                else
                {
                    SaveToPng(image, stream, contentFormatData, bitmapProcessor, arrayPool);
                }

                break;
            default:
                // Bmp, Gif, Tiff and Wmp always decode and re-encode through the bitmap processor.
                Save(image, stream, destFormat, contentFormatData, bitmapProcessor, arrayPool);
                break;
        }
    }

    /// <summary>
    /// Only the last filter in the chain is examined, since that is the encoding a passthrough file
    /// inherits; earlier filters are removed by the partial decode in SaveToJpeg and SaveToPng.
    /// JPXDecode always reports Jpeg2000, while Jpeg or Png is reported only when every image
    /// attribute that format can't express is absent or at its default.
    /// </summary>
    private static BitmapEncodingFormat GetEncodingFormat(PdfImage image)
    {
        PdfFilter? filter = image.Dictionary.Stream.Filters.GetLast(out int filterIndex);
        if (filter == null)
        {
            return BitmapEncodingFormat.Unknown;
        }

        PdfColorSpace? colorSpace = image.ColorSpace;
        // A missing BitsPerComponent becomes 0, which fails every bit-depth check below.
        int bitsPerComponent = image.BitsPerComponent ?? 0;
        switch (filter.FilterType)
        {
            case PdfFilterType.DCTDecode:
            {
                PdfDCTDecodeFilter dctFilter = (PdfDCTDecodeFilter) filter;
                // When present, ColorTransform must be true for 1- or 3-colorant images and false
                // for 4-colorant ones. For example, an RGB image with ColorTransform 0 is
                // rejected, while an unset value always passes.
                if (IsJpegColorSpace(colorSpace, out int colorantCount) &&
                    (dctFilter.ColorTransform ?? (colorantCount != 4)) == (colorantCount != 4) &&
                    bitsPerComponent == 8 && !image.ImageMask && image.MaskEntry == null &&
                    IsJpegDecode(image.Decode, colorantCount) && image.SMaskEntry == null)
                {
                    return BitmapEncodingFormat.Jpeg;
                }

                break;
            }
            case PdfFilterType.FlateDecode:
            {
                PdfFlateDecodeFilter flateFilter = (PdfFlateDecodeFilter) filter;
                // Predictors 10 and above are the PNG row predictors, so the Flate payload already
                // carries a PNG filter byte per row. Colors, BitsPerComponent and Columns must
                // match the image so the rows have the layout a PNG decoder expects. A Mask array
                // (color key) is allowed but a Mask stream is not.
                if (flateFilter.Predictor >= 10 &&
                    IsPngColorSpace(colorSpace, out int colorantCount) &&
                    flateFilter.Colors == colorantCount &&
                    flateFilter.BitsPerComponent == bitsPerComponent &&
                    flateFilter.Columns == image.Width &&
                    IsPngBitsPerComponent(bitsPerComponent, colorSpace.Family, colorantCount) &&
                    !image.ImageMask && image.MaskEntry is not PdfStream &&
                    IsPngColorKeyMask(image.ColorKeyMask, colorSpace.Family, colorantCount) &&
                    IsPngDecode(image.Decode, colorSpace.Family, colorantCount, bitsPerComponent) &&
                    image.SMaskEntry == null)
                {
                    return BitmapEncodingFormat.Png;
                }

                break;
            }
            // JPXDecode is reported whatever the other attributes are; Save then re-encodes it
            // like any source without a passthrough path.
            case PdfFilterType.JPXDecode:
                return BitmapEncodingFormat.Jpeg2000;
        }

        return BitmapEncodingFormat.Unknown;

        // Accepts the three device spaces and ICC spaces with 1, 3 or 4 components; a rejected
        // space reports zero colorants.
        static bool IsJpegColorSpace(PdfColorSpace? colorSpace, out int colorantCount)
        {
            if (colorSpace == null)
            {
                colorantCount = 0;
                return false;
            }

            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.DeviceRGB:
                case PdfColorSpaceFamily.DeviceCMYK:
                case PdfColorSpaceFamily.DeviceGray:
                    colorantCount = colorSpace.ColorantCount;
                    return true;
                case PdfColorSpaceFamily.ICCBased:
                    PdfICCBasedColorSpace iccBasedColorSpace = (PdfICCBasedColorSpace) colorSpace;
                    colorantCount = iccBasedColorSpace.ColorantCount;
                    switch (colorantCount)
                    {
                        case 1:
                        case 3:
                        case 4:
                            return true;

                        default:
                            colorantCount = 0;
                            return false;
                    }

                default:
                    colorantCount = 0;
                    return false;
            }
        }

        // Four-colorant data must carry a Decode array equal, element for element, to
        // JpegBitmapDecoder.CmykDecode, so a CMYK image with no Decode fails. Other counts need
        // either no Decode or one [0, 1] interval per colorant.
        static bool IsJpegDecode(DoubleInterval[]? decode, int colorantCount)
        {
            if (colorantCount == 4)
            {
                if (decode == null)
                {
                    return false;
                }

                DoubleInterval[] cmykDecode = JpegBitmapDecoder.CmykDecode;
                if (decode.Length != cmykDecode.Length)
                {
                    return false;
                }

                for (int i = 0; i < decode.Length; i++)
                {
                    if (decode[i] != cmykDecode[i])
                    {
                        return false;
                    }
                }
            }
            else
            {
                if (decode == null)
                {
                    return true;
                }

                if (decode.Length != colorantCount)
                {
                    return false;
                }

                for (int i = 0; i < decode.Length; i++)
                {
                    DoubleInterval interval = decode[i];
                    if (interval.Min != 0 || interval.Max != 1)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        // For an Indexed space with a device base, the colorant count comes from the Indexed space
        // itself; with an ICC base it is the profile's own count of 1 or 3. Any other base, CMYK
        // included, is rejected.
        static bool IsPngColorSpace(PdfColorSpace? colorSpace, out int colorantCount)
        {
            if (colorSpace == null)
            {
                colorantCount = 0;
                return false;
            }

            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.DeviceRGB:
                case PdfColorSpaceFamily.DeviceGray:
                    colorantCount = colorSpace.ColorantCount;
                    return true;
                case PdfColorSpaceFamily.Indexed:
                {
                    PdfColorSpace baseColorSpace = ((PdfIndexedColorSpace) colorSpace).Base;
                    switch (baseColorSpace.Family)
                    {
                        case PdfColorSpaceFamily.DeviceRGB:
                        case PdfColorSpaceFamily.DeviceGray:
                            colorantCount = colorSpace.ColorantCount;
                            return true;
                        case PdfColorSpaceFamily.ICCBased:
                            return IsPngICCBasedColorSpace((PdfICCBasedColorSpace) baseColorSpace, out colorantCount);
                        default:
                            colorantCount = 0;
                            return false;
                    }
                }
                case PdfColorSpaceFamily.ICCBased:
                    return IsPngICCBasedColorSpace((PdfICCBasedColorSpace) colorSpace, out colorantCount);
                default:
                    colorantCount = 0;
                    return false;
            }
        }

        // Only 1- and 3-component profiles are accepted; a 4-component profile reports zero
        // colorants.
        static bool IsPngICCBasedColorSpace(PdfICCBasedColorSpace colorSpace, out int colorantCount)
        {
            colorantCount = colorSpace.ColorantCount;
            switch (colorantCount)
            {
                case 1:
                case 3:
                    return true;
                default:
                    colorantCount = 0;
                    return false;
            }
        }

        // Grey-like spaces and DeviceRGB accept 1, 2, 4, 8 and 16 bits, Indexed accepts at most 8,
        // and a 3-component ICC space accepts only 8 or 16.
        static bool IsPngBitsPerComponent(int bitsPerComponent, PdfColorSpaceFamily colorSpaceFamily,
            int colorantCount)
        {
            if (colorSpaceFamily is PdfColorSpaceFamily.DeviceRGB or PdfColorSpaceFamily.DeviceGray ||
                colorSpaceFamily == PdfColorSpaceFamily.ICCBased && colorantCount == 1)
            {
                switch (bitsPerComponent)
                {
                    case 1:
                    case 2:
                    case 4:
                    case 8:
                    case 16:
                        return true;
                    default:
                        return false;
                }
            }

            if (colorSpaceFamily == PdfColorSpaceFamily.Indexed)
            {
                switch (bitsPerComponent)
                {
                    case 1:
                    case 2:
                    case 4:
                    case 8:
                        return true;
                    default:
                        return false;
                }
            }

            if (bitsPerComponent is 8 or 16)
            {
                return true;
            }

            return false;
        }

        // PNG can keep a color key only as one exact value per channel, so each interval needs Min
        // equal to Max. For example, [200 200 0 0 10 10] passes for RGB but [200 255 0 0 10 10]
        // does not. Indexed images must have no color key at all.
        static bool IsPngColorKeyMask(Int32Interval[]? colorKeyMask, PdfColorSpaceFamily colorSpaceFamily,
            int colorantCount)
        {
            if (colorSpaceFamily == PdfColorSpaceFamily.Indexed)
            {
                return colorKeyMask == null;
            }

            if (colorKeyMask == null)
            {
                return true;
            }

            if (colorKeyMask.Length != colorantCount)
            {
                return false;
            }

            for (int i = 0; i < colorantCount; i++)
            {
                Int32Interval interval = colorKeyMask[i];
                if (interval.Max != interval.Min)
                {
                    return false;
                }
            }

            return true;
        }

        // For Indexed data, the only accepted Decode is the identity range [0, 2^bpc − 1]; 4-bit
        // data, for example, needs [0 15]. Other spaces need [0, 1] for every colorant.
        static bool IsPngDecode(DoubleInterval[]? decode, PdfColorSpaceFamily colorSpaceFamily, int colorantCount,
            int bitsPerComponent)
        {
            if (decode == null)
            {
                return true;
            }

            if (colorSpaceFamily == PdfColorSpaceFamily.Indexed)
            {
                return decode.Length == 1 && decode[0].Min == 0 && decode[0].Max == (1 << bitsPerComponent) - 1;
            }

            if (decode.Length != colorantCount)
            {
                return false;
            }

            for (int i = 0; i < decode.Length; i++)
            {
                DoubleInterval interval = decode[i];
                if (interval.Min != 0 || interval.Max != 1)
                {
                    return false;
                }
            }

            return true;
        }
    }

    /// <summary>
    /// Rewrites the JPEG stream stored in the PDF into a standalone file. It ensures a JFIF APP0
    /// carrying the image DPI near the start, unless an Exif APP1 is there. When the color space
    /// has an ICC profile, it replaces any embedded ICC_PROFILE APP2 segments with the PDF's
    /// profile. All other bytes are copied in order, and streamOffset tracks how far the source has
    /// been copied.
    /// </summary>
    private static void SaveToJpeg(PdfImage image, Stream stream)
    {
        image.TryGetDpi(out double dpiX, out double dpiY);
        PdfStream dictionaryStream = image.Dictionary.Stream;
        // Decoding stops before the last filter, so the stream yields the stored DCT bytes rather
        // than pixels.
        dictionaryStream.DecodedFilterCount = dictionaryStream.Filters.Count - 1;
        try
        {
            // The stream must be seekable because CopyStreamUntilSegment sets Position back to
            // copy byte ranges after segments have been enumerated.
            using (Stream imageStream = dictionaryStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded)
                       .AsSeekable())
            {
                long streamOffset = 0;
                using (IEnumerator<JpegMarkerSegment> markerEnumerator =
                       JpegBitmapDecoder.EnumerateSegments(imageStream, 0, imageStream.Length).GetEnumerator())
                {
                    markerEnumerator.MoveNext(); // FF D8
                    markerEnumerator.MoveNext(); // APP0

                    // Segment APP0 or APP1 (Exif)
                    {
                        // If the segment after SOI is a JFIF APP0 or an Exif APP1, nothing is
                        // written yet. Otherwise the SOI is copied and a JFIF APP0 is inserted
                        // right after it, ahead of the original segment, which is copied later.
                        JpegMarkerSegment marker = markerEnumerator.Current;
                        switch (marker.Code)
                        {
                            case JpegMarkerCode.APP0:
                                if (!imageStream.ReadByteString("JFIF", true))
                                {
                                    CopyStreamUntilSegment(imageStream, stream, ref streamOffset, marker.Offset);
                                    WriteAPP0JFIF(stream, dpiX, dpiY);
                                }

                                break;
                            case JpegMarkerCode.APP1:
                                if (!imageStream.ReadByteString("Exif", true))
                                {
                                    CopyStreamUntilSegment(imageStream, stream, ref streamOffset, marker.Offset);
                                    WriteAPP0JFIF(stream, dpiX, dpiY);
                                }

                                break;
                            default:
                                CopyStreamUntilSegment(imageStream, stream, ref streamOffset, marker.Offset);
                                WriteAPP0JFIF(stream, dpiX, dpiY);
                                break;
                        }
                    }

                    // Segment ICC profile (APP2)
                    byte[]? colorProfile = GetColorProfile(image.ColorSpace, false, out _);
                    // The uncompressed profile is requested because its bytes are split into APP2
                    // payloads verbatim. Without a profile this block is skipped and the final
                    // copy writes the rest unchanged.
                    if (colorProfile != null)
                    {
                        // Walks the leading APP segments. APP0 and APP1 are copied through their
                        // end (Offset + Length + 2, adding the two marker bytes), and ICC_PROFILE
                        // APP2 segments are dropped by moving streamOffset past them. Other APP2
                        // segments stay in the uncopied gap and may end up after the new profile.
                        // The first segment that is not APP0, APP1 or APP2 ends the walk, so the
                        // new profile is written before it.
                        do
                        {
                            JpegMarkerSegment marker = markerEnumerator.Current;
                            if (marker.Code == JpegMarkerCode.APP0 || marker.Code == JpegMarkerCode.APP1)
                            {
                                CopyStreamUntilSegment(imageStream, stream, ref streamOffset,
                                    marker.Offset + marker.Length + 2);
                            }
                            else if (marker.Code == JpegMarkerCode.APP2)
                            {
                                if (imageStream.ReadByteString("ICC_PROFILE", true))
                                {
                                    CopyStreamUntilSegment(imageStream, stream, ref streamOffset, marker.Offset,
                                        marker.Length + 2);
                                }
                            }
                            else
                            {
                                break;
                            }
                        } while (markerEnumerator.MoveNext());

                        const string profileID = "ICC_PROFILE\0";
                        int profileOffset = 0;
                        int profileRemainingLength = colorProfile.Length;
                        int profileSegmentMaxLength = ushort.MaxValue - profileID.Length - 4;
                        // Ceiling division, so the total written into every segment equals the
                        // number of loop iterations.
                        int profileSegmentCount =
                            (colorProfile.Length + profileSegmentMaxLength - 1) / profileSegmentMaxLength;
                        int profileSegmentIndex = 0;
                        while (profileRemainingLength > 0)
                        {
                            // FF E2 is the APP2 marker.
                            stream.WriteByte(255);
                            stream.WriteByte(226);
                            // Each APP2 holds at most 65535 minus the 2-byte length, the 12-byte ID
                            // and the 2 sequence bytes, so 65519 profile bytes; a 100000-byte
                            // profile takes two segments.
                            int profileSegmentLength =
                                Math.Min(profileRemainingLength, profileSegmentMaxLength);
                            // The length field counts its own two bytes, the identifier, the two
                            // sequence bytes and the payload, but not the marker.
                            stream.WriteUInt16BE((ushort) (4 + profileID.Length + profileSegmentLength));
                            stream.WriteByteString(profileID);
                            // Sequence numbers start at 1 and are followed by the total segment
                            // count.
                            stream.WriteByte((byte) ++profileSegmentIndex);
                            stream.WriteByte((byte) profileSegmentCount);
                            stream.Write(colorProfile, profileOffset, profileSegmentLength);
                            profileOffset += profileSegmentLength;
                            profileRemainingLength -= profileSegmentLength;
                        }

                        // Later segments are scanned only to drop any further ICC_PROFILE APP2;
                        // everything else stays in the gap that the next copy writes out.
                        while (markerEnumerator.MoveNext())
                        {
                            JpegMarkerSegment marker = markerEnumerator.Current;
                            if (marker.Code == JpegMarkerCode.APP2 && imageStream.ReadByteString("ICC_PROFILE", true))
                            {
                                CopyStreamUntilSegment(imageStream, stream, ref streamOffset, marker.Offset,
                                    marker.Length + 2);
                            }
                        }
                    }
                }

                // Copies from the last copied or skipped point to the end of the stream, which is
                // the rest of the JPEG data.
                CopyStreamUntilSegment(imageStream, stream, ref streamOffset, imageStream.Length);
            }
        }
        finally
        {
            // Cleared in finally so the stream's filter setting is restored even when writing
            // throws.
            dictionaryStream.DecodedFilterCount = null;
        }
    }

    /// <summary>
    /// PNG passthrough: the stream, decoded up to but not including the last Flate filter, is
    /// passed to PngBitmapEncoder as the image data along with the header values. It is only
    /// reached after GetEncodingFormat returned Png, which guarantees a non-null color space and a
    /// supported, non-zero bit depth.
    /// </summary>
    private static void SaveToPng(PdfImage image, Stream stream)
    {
        PdfStream dictionaryStream = image.Dictionary.Stream;
        dictionaryStream.DecodedFilterCount = dictionaryStream.Filters.Count - 1;
        try
        {
            PdfColorSpace? pdfColorSpace = image.ColorSpace;
            // The compressed form is preferred because PNG stores profiles zlib-compressed; the
            // flag tells the encoder which form it received.
            byte[]? colorProfile = GetColorProfile(pdfColorSpace, true, out bool isColorProfileZlibCompressed);
            image.TryGetDpi(out double dpiX, out double dpiY);
            using (Stream imageStream = dictionaryStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                using var pngEncoder = new PngBitmapEncoder(stream);
                // A rendering intent is passed only when no profile is, Indexed spaces supply
                // their palette, and a color key becomes the single mask color.
                pngEncoder.Write(
                    image.Width,
                    image.Height,
                    new PngPixelFormat(GetPngColorType(pdfColorSpace), image.BitsPerComponent.GetValueOrDefault()),
                    dpiX,
                    dpiY,
                    colorProfile,
                    isColorProfileZlibCompressed,
                    colorProfile != null ? null : GetRenderingIntent(image.Intent),
                    pdfColorSpace.Family == PdfColorSpaceFamily.Indexed
                        ? ((PdfIndexedColorSpace) pdfColorSpace).GetColors()
                        : null,
                    GetMaskColor(image.ColorKeyMask),
                    default,
                    imageStream,
                    null);
            }
        }
        finally
        {
            dictionaryStream.DecodedFilterCount = null;
        }
    }

    /// <summary>
    /// Decodes the image into a PdfBitmapFrame using the current fill color from contentFormatData,
    /// then lets the frame write PNG itself; only when that returns false is the processor used.
    /// The static lambda receives the frame and pool through the tuple state, so it captures
    /// nothing.
    /// </summary>
    private static void SaveToPng(PdfImage image, Stream stream, PdfContentFormatData contentFormatData,
        BitmapProcessor bitmapProcessor, ArrayPool<byte> arrayPool)
    {
        using (var bitmapFrame = new PdfBitmapFrame(image, contentFormatData.Fill.Color, arrayPool))
        {
            if (!bitmapFrame.SaveToPng(stream))
            {
                bitmapProcessor.Encode(stream, BitmapEncodingFormat.Png, (bitmapFrame, arrayPool),
                    static (bitmapEncoder, tuple) =>
                        bitmapEncoder.WriteFrame(tuple.bitmapFrame, null,
                            BitmapPixelFormat.Default, null,
                            tuple.arrayPool));
            }
        }
    }

    /// <summary>
    /// Generic path: decodes to a frame and encodes it in the requested format through the
    /// processor; the frame is disposed once Encode returns.
    /// </summary>
    private static void Save(PdfImage image, Stream stream, BitmapEncodingFormat encodingFormat,
        PdfContentFormatData contentFormatData, BitmapProcessor bitmapProcessor, ArrayPool<byte> arrayPool)
    {
        using (var bitmapFrame = new PdfBitmapFrame(image, contentFormatData.Fill.Color, arrayPool))
        {
            bitmapProcessor.Encode(stream, encodingFormat, (bitmapFrame, arrayPool),
                static (bitmapEncoder, tuple) =>
                    bitmapEncoder.WriteFrame(tuple.bitmapFrame, null,
                        BitmapPixelFormat.Default, null, tuple.arrayPool));
        }
    }

    /// <summary>
    /// Any unlisted value falls back to PNG.
    /// </summary>
    private static BitmapEncodingFormat ToBitmapEncodingFormat(ImageSaveFormat value)
    {
        return value switch
        {
            ImageSaveFormat.Bmp => BitmapEncodingFormat.Bmp,
            ImageSaveFormat.Gif => BitmapEncodingFormat.Gif,
            ImageSaveFormat.Jpeg => BitmapEncodingFormat.Jpeg,
            ImageSaveFormat.Png => BitmapEncodingFormat.Png,
            ImageSaveFormat.Tiff => BitmapEncodingFormat.Tiff,
            ImageSaveFormat.Wmp => BitmapEncodingFormat.Wmp,
            _ => BitmapEncodingFormat.Png
        };
    }

    /// <summary>
    /// Returns the profile of an ICC space, or of an Indexed space's ICC base, and null with the
    /// flag false for anything else. preferCompressed asks for the stored compressed form, and the
    /// out flag reports which form was returned.
    /// </summary>
    internal static byte[]? GetColorProfile(PdfColorSpace? colorSpace, bool preferCompressed,
        out bool isColorProfileZlibCompressed)
    {
        if (colorSpace == null)
        {
            isColorProfileZlibCompressed = false;
            return null;
        }

        switch (colorSpace.Family)
        {
            case PdfColorSpaceFamily.ICCBased:
                return ((PdfICCBasedColorSpace) colorSpace).GetData(preferCompressed, out isColorProfileZlibCompressed);
            case PdfColorSpaceFamily.Indexed:
                PdfColorSpace baseColorSpace = ((PdfIndexedColorSpace) colorSpace).Base;
                if (baseColorSpace.Family== PdfColorSpaceFamily.ICCBased)
                {
                    return ((PdfICCBasedColorSpace) baseColorSpace).GetData(preferCompressed,
                        out isColorProfileZlibCompressed);
                }

                break;
        }

        isColorProfileZlibCompressed = false;
        return null;
    }

    /// <summary>
    /// Copies source bytes from currentOffset up to segmentOffset, then moves currentOffset to
    /// segmentOffset. When segmentLength is given, currentOffset moves past the segment instead, so
    /// that segment is dropped. For example, currentOffset 2, segmentOffset 20 and segmentLength 18
    /// copy bytes 2–19 and leave currentOffset at 38. Nothing is copied when currentOffset already
    /// reaches segmentOffset.
    /// </summary>
    private static void CopyStreamUntilSegment(Stream sourceStream, Stream destinationStream,
        ref long currentOffset, long segmentOffset, int segmentLength = -1)
    {
        if (currentOffset < segmentOffset)
        {
            sourceStream.Position = currentOffset;
            sourceStream.CopyToCount(destinationStream, (int) (segmentOffset - currentOffset));
        }

        if (segmentLength < 0)
        {
            currentOffset = segmentOffset;
        }
        else
        {
            currentOffset = segmentOffset + segmentLength;
        }
    }

    /// <summary>
    /// Writes a JFIF APP0 with version 1.2, units 1 (dots per inch) and a 0×0 thumbnail. Densities
    /// are rounded, so 299.6 becomes 300, and 72 is used for a NaN DPI. The length 16 covers the
    /// length field, "JFIF\0", the version, units, both densities and the two thumbnail bytes.
    /// </summary>
    private static void WriteAPP0JFIF(Stream stream, double dpiX, double dpiY)
    {
        stream.WriteByte(255);
        stream.WriteByte(224);
        stream.WriteUInt16BE(16);
        stream.WriteByteString("JFIF\0");
        stream.WriteUInt16BE(0x0102);
        stream.WriteByte(1);
        stream.WriteUInt16BE(double.IsNaN(dpiX) ? (ushort) 72 : (ushort) (dpiX + .5));
        stream.WriteUInt16BE(double.IsNaN(dpiY) ? (ushort) 72 : (ushort) (dpiY + .5));
        stream.WriteByte(0);
        stream.WriteByte(0);
    }

    /// <summary>
    /// ICC spaces map by component count, and an ICC space with another count is Truecolor even
    /// when alpha is requested. Unknown families fall back to Truecolor or TruecolorWithAlpha, and
    /// Indexed ignores hasAlpha.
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
                switch (((PdfICCBasedColorSpace) colorSpace).ColorantCount)
                {
                    case 1:
                        return hasAlpha ? PngColorType.GreyscaleWithAlpha : PngColorType.Greyscale;
                    case 3:
                        return hasAlpha ? PngColorType.TruecolorWithAlpha : PngColorType.Truecolor;
                    default:
                        return PngColorType.Truecolor;
                }
            default:
                return hasAlpha ? PngColorType.TruecolorWithAlpha : PngColorType.Truecolor;
        }
    }

    /// <summary>
    /// Both an unset intent and an unrecognized intent type yield null.
    /// </summary>
    internal static ColorRenderingIntent? GetRenderingIntent(PdfColorRenderingIntent? value)
    {
        if (!value.HasValue)
        {
            return null;
        }

        switch (value.GetValueOrDefault().IntentType)
        {
            case PdfColorRenderingIntentType.AbsoluteColorimetric:
                return ColorRenderingIntent.AbsoluteColorimetric;
            case PdfColorRenderingIntentType.RelativeColorimetric:
                return ColorRenderingIntent.RelativeColorimetric;
            case PdfColorRenderingIntentType.Saturation:
                return ColorRenderingIntent.Saturation;
            case PdfColorRenderingIntentType.Perceptual:
                return ColorRenderingIntent.Perceptual;
            default:
                return null;
        }
    }

    /// <summary>
    /// Takes each interval's Min; on the PNG passthrough path IsPngColorKeyMask has already
    /// required Min == Max, so this is the exact key color.
    /// </summary>
    private static int[]? GetMaskColor(Int32Interval[]? colorKeyMask)
    {
        return colorKeyMask != null
            ? Array.ConvertAll(colorKeyMask, static i => i.Min)
            : null;
    }
}
