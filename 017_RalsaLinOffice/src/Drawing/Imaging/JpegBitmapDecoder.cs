/*
 * Reads a JPEG stream's marker structure without decoding pixels, so the compressed bytes can be
 * placed in a PDF as a DCT-encoded image. The constructor walks every segment once through
 * EnumerateSegments. It takes size, sample layout and density from the first frame header and the
 * JFIF header, joins XMP and ICC payloads that may be split over several APP1 and APP2 segments,
 * and decides from the marker set and frame count whether a minimum PDF version is reported. The
 * BitmapDecoder members only return these stored values and refuse pixel access. Read sets up the
 * PDF image, then copies the original bytes into its DCT stream, either whole or with the XMP or
 * ICC segments it handles separately cut out.
 */
using RalsaLin.Office.Drawing.Imaging.Jpeg;
using RalsaLin.Office.Drawing.Imaging.Pdf;
using RalsaLin.Office.IO;
using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Buffers;

namespace RalsaLin.Office.Drawing.Imaging
{
    internal sealed class JpegBitmapDecoder : BitmapDecoder, IPdfSpecializedBitmapDecoder
    {
        /// <summary>
        /// Counts every start-of-frame segment seen. Only the first one sets the size and format,
        /// and a count other than one leaves minPdfVersion at 0.
        /// </summary>
        private readonly int frameCount;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int height;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiX = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiY = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BitmapPixelFormat pixelFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly byte[] colorProfile;
        /// <summary>
        /// Stays 0 when the file fails the checks at the end of the constructor; otherwise it is 13
        /// for a SOF2 frame and 10 for any other frame.
        /// </summary>
        private readonly int minPdfVersion;
        private readonly byte[] xmpMetadata;
        /// <summary>
        /// Null unless an APP14 segment named Adobe is found; it then holds the byte read six bytes
        /// past the name.
        /// </summary>
        private readonly int? adobeColorTransform;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly DoubleInterval[] CmykDecode = new DoubleInterval[] { new DoubleInterval(1, 0, false), new DoubleInterval(1, 0, false), new DoubleInterval(1, 0, false), new DoubleInterval(1, 0, false) };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly bool[] isDelimiting = new bool[256];
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly bool[] isPdfValid = new bool[256];

        static JpegBitmapDecoder()
        {
            isDelimiting[0x4F] = true;
            isDelimiting[0x93] = true;
            isDelimiting[0x92] = true;
            for (int i = 0x30; i <= 0x3F; i++)
            {
                isDelimiting[i] = true;
            }
            for (int i = 0xD0; i <= 0xD7; i++)
            {
                isDelimiting[i] = true;
            }
            isDelimiting[0xD8] = true;
            isDelimiting[0xD9] = true;
            isDelimiting[0x01] = true;

            // Besides index 0, the accepted codes are start and end of image, start of scan, the
            // quantization and Huffman tables, restart interval, comment, the eight restart
            // markers, all sixteen APPn markers, and SOF0 to SOF2.
            isPdfValid[0x00] = true;
            isPdfValid[0xD8] = true;
            isPdfValid[0xC0] = true;
            isPdfValid[0xC1] = true;
            isPdfValid[0xC2] = true;
            isPdfValid[0xC4] = true;
            isPdfValid[0xD9] = true;
            isPdfValid[0xDA] = true;
            isPdfValid[0xDB] = true;
            isPdfValid[0xDD] = true;
            isPdfValid[0xFE] = true;
            for (int i = 0xD0; i <= 0xD7; i++)
            {
                isPdfValid[i] = true;
            }
            for (int i = 0xE0; i <= 0xEF; i++)
            {
                isPdfValid[i] = true;
            }
        }

        /// <summary>
        /// Parses all header information in one pass. The fields are read-only, so everything the
        /// decoder reports is fixed here.
        /// </summary>
        internal JpegBitmapDecoder(Stream stream)
            : base(stream, BitmapEncodingFormat.Jpeg)
        {
            // Created on the first matching segment by CopyApplicationSegmentParameters, so each
            // stays null when the file has no such segment.
            MemoryStream xmpSegment = null;
            MemoryStream colorProfileSegment = null;
            int invalidMarkerCount = 0;
            // Holds the code of the first frame header; only the SOF2 test at the end reads it.
            JpegMarkerCode markerCode = JpegMarkerCode.EntropyCodedDataSegment;
            // Each yielded segment leaves the stream just past its length bytes, so the reads
            // below see the payload. The enumerator repositions the stream before the next
            // segment, so how far these reads go doesn't disturb the walk.
            foreach (JpegMarkerSegment segment in EnumerateSegments(stream, 0, stream.Length))
            {
                if (!isPdfValid[(byte)segment.Code])
                {
                    invalidMarkerCount++;
                }
                switch (segment.Code)
                {
                    case JpegMarkerCode.APP0:
                        if (stream.ReadByteString("JFIF", true))
                        {
                            // Skips two bytes after the identifier, then reads the density unit
                            // and the two big-endian densities.
                            stream.Position += 2;
                            int unit = stream.ReadByte();
                            int horizontalDensity = stream.ReadUInt16BE();
                            int verticalDensity = stream.ReadUInt16BE();
                            // Unit 1 is per inch. Unit 2 is per centimetre, so 118 per cm gives
                            // 118 * 2.54 = 299.72 dpi. Any other unit leaves both values NaN.
                            switch (unit)
                            {
                                case 1:
                                    dpiX = horizontalDensity;
                                    dpiY = verticalDensity;
                                    break;
                                case 2:
                                    dpiX = horizontalDensity * 2.54;
                                    dpiY = verticalDensity * 2.54;
                                    break;
                            }
                        }
                        break;
                    case JpegMarkerCode.APP1:
                        if (stream.ReadByteString("http://ns.adobe.com/xap/1.0/", true))
                        {
                            CopyApplicationSegmentParameters(ref xmpSegment, segment.Length, "http://ns.adobe.com/xap/1.0/".Length);
                        }
                        break;
                    case JpegMarkerCode.APP2:
                        if (stream.ReadByteString("ICC_PROFILE", true))
                        {
                            // Skip the chunk sequence number and chunk count bytes.
                            stream.Position += 2;
                            CopyApplicationSegmentParameters(ref colorProfileSegment, segment.Length, "ICC_PROFILE".Length + 2);
                        }
                        break;
                    case JpegMarkerCode.APP14:
                        if (stream.ReadByteString("Adobe", false))
                        {
                            // Skips six bytes after the name and keeps the next byte as the
                            // transform value.
                            stream.Position += 6;
                            adobeColorTransform = stream.ReadByte();
                        }
                        break;
                    case JpegMarkerCode.SOF0:
                    case JpegMarkerCode.SOF1:
                    case JpegMarkerCode.SOF2:
                    case JpegMarkerCode.SOF3:
                    case JpegMarkerCode.SOF5:
                    case JpegMarkerCode.SOF6:
                    case JpegMarkerCode.SOF7:
                    case JpegMarkerCode.SOF9:
                    case JpegMarkerCode.SOF10:
                    case JpegMarkerCode.SOF11:
                    case JpegMarkerCode.SOF13:
                    case JpegMarkerCode.SOF14:
                    case JpegMarkerCode.SOF15:
                        // Only the first frame header is parsed; later ones are just counted.
                        if (frameCount == 0)
                        {
                            markerCode = segment.Code;
                            int bitsPerSample = stream.ReadByte();
                            height = stream.ReadUInt16BE();
                            width = stream.ReadUInt16BE();
                            int componentCount = stream.ReadByte();
                            // Other bit depths or component counts leave pixelFormat at its
                            // default.
                            if (bitsPerSample == 8)
                            {
                                switch (componentCount)
                                {
                                    case 1:
                                        pixelFormat = BitmapPixelFormat.Gray8;
                                        break;
                                    case 3:
                                        pixelFormat = BitmapPixelFormat.Rgb24;
                                        break;
                                    case 4:
                                        pixelFormat = BitmapPixelFormat.Cmyk32;
                                        break;
                                }
                            }
                        }
                        frameCount++;
                        break;
                    case JpegMarkerCode.DNL:
                        // A height of 0 in the frame header is taken from the DNL segment; a
                        // non-zero height is kept.
                        if (height == 0)
                        {
                            height = stream.ReadUInt16BE();
                        }
                        break;
                    // These markers need no handling and end up like any unlisted code.
                    case JpegMarkerCode.DHT:
                    case JpegMarkerCode.JPG:
                    case JpegMarkerCode.DAC:
                    case JpegMarkerCode.DRI:
                    case JpegMarkerCode.DHP:
                    case JpegMarkerCode.EXP:
                        break;
                }
            }
            if (xmpSegment != null)
            {
                // GetBuffer returns the whole internal array, so shrinking Capacity to Length
                // first makes the array exactly as long as the data.
                xmpSegment.Capacity = (int)xmpSegment.Length;
                xmpMetadata = xmpSegment.GetBuffer();
            }
            if (colorProfileSegment != null)
            {
                colorProfileSegment.Capacity = (int)colorProfileSegment.Length;
                colorProfile = colorProfileSegment.GetBuffer();
            }

            // A minimum version is set only if every marker is in isPdfValid, there is exactly one
            // frame and the pixel format was recognised.
            if (invalidMarkerCount == 0 && frameCount == 1 && pixelFormat != default(BitmapPixelFormat))
            {
                minPdfVersion = markerCode == JpegMarkerCode.SOF2 ? 13 : 10;
            }
        }

        /// <summary>
        /// Appends one application segment's payload to the accumulating stream, so data split over
        /// several segments of the same kind ends up joined in file order. The count drops the two
        /// length bytes, the application name and its terminating zero. For example, an ICC_PROFILE
        /// segment with length 100, whose two chunk bytes are counted with the name, gives
        /// 100 - 2 - 13 - 1 = 84 bytes. The bytes are read from the
        /// decoder's own Stream, not from the parameter.
        /// </summary>
        private void CopyApplicationSegmentParameters(ref MemoryStream stream, int segmentLength, int applicationNameLength)
        {
            if (stream == null)
            {
                stream = new MemoryStream();
            }
            int count = segmentLength - 2 - applicationNameLength - 1;
            if (count <= 0)
            {
                return;
            }
            // Grows the stream and reads straight into its internal buffer at the old end.
            // Position sits at that end because each call advances it by count.
            stream.SetLength(stream.Length + count);
            byte[] buffer = stream.GetBuffer();
            Stream.Read(buffer, (int)stream.Position, count);
            stream.Position += count;
        }

        /// <summary>
        /// Lazily yields every marker segment and entropy-coded run in the range that starts at
        /// streamPosition, with offsets relative to that start. A segment's Offset is its last 0xFF
        /// byte, and Offset + Length + 2 is the first byte after it. The caller's stream position
        /// is restored only when enumeration runs to its end.
        /// </summary>
        internal static IEnumerable<JpegMarkerSegment> EnumerateSegments(Stream stream, long streamPosition, long streamLength)
        {
            long initialPosition = stream.Position;
            stream.Position = streamPosition;
            long offset = 0;
            while (offset < streamLength)
            {
                int b = stream.ReadByte();
                offset++;
                long position;

                if (b == 0xFF)
                {
                    // Skips fill bytes, meaning any run of 0xFF before the marker code. A range
                    // that ends inside such a run stops enumeration.
                    while (offset < streamLength)
                    {
                        b = stream.ReadByte();
                        offset++;
                        if (b != 0xFF)
                        {
                            break;
                        }
                    }
                    if (b == 0xFF)
                    {
                        break;
                    }
                    // A 0x00 after 0xFF is a stuffed byte, so these bytes belong to entropy-coded
                    // data and go on to the scan below.
                    if (b != 0)
                    {
                        if (isDelimiting[b])
                        {
                            yield return new JpegMarkerSegment(offset - 2, (JpegMarkerCode)(byte)b, 0);
                        }
                        else
                        {
                            // The length counts its own two bytes but not the marker, so a value
                            // below 2 is malformed and ends enumeration.
                            int length = stream.ReadUInt16BE();
                            if (length < 2)
                            {
                                break;
                            }
                            offset += 2;
                            // Yielded before seeking past the payload, so the consumer finds the
                            // stream at the first payload byte. Example: FF E2 at offset 100 with
                            // length 16 yields Offset 100, and the walk resumes at offset 118.
                            yield return new JpegMarkerSegment(offset - 4, (JpegMarkerCode)(byte)b, length);
                            offset += length - 2;
                            stream.Position = streamPosition + offset;
                        }
                        continue;
                    }
                    position = offset - 2;
                }
                else
                {
                    position = offset - 1;
                }

                // Scan to the end of the entropy-coded data
                while (offset < streamLength)
                {
                    b = stream.ReadByte();
                    offset++;
                    if (b == 0xFF && offset < streamLength)
                    {
                        // Only a 0xFF followed by a non-zero byte ends the run, since 0xFF 0x00 is
                        // stuffed data. A restart marker also ends it and is yielded as its own
                        // segment on the next pass.
                        b = stream.ReadByte();
                        offset++;
                        if (b != 0)
                        {
                            // Backs up to the 0xFF so the outer loop reads the marker next. The
                            // length makes Offset + Length + 2 reach that 0xFF, as for marker
                            // segments. Example: data starting at 200 with the marker at 500 gives
                            // Length 298.
                            offset -= 2;
                            stream.Position = streamPosition + offset;
                            yield return new JpegMarkerSegment(position, JpegMarkerCode.EntropyCodedDataSegment, Convert.ToInt32(offset - 2 - position));
                            break;
                        }
                    }
                }

                // Data that runs to the end of the range with no closing marker is yielded here.
                if (offset == streamLength)
                {
                    yield return new JpegMarkerSegment(position, JpegMarkerCode.EntropyCodedDataSegment, Convert.ToInt32(offset - position));
                }
            }
            stream.Position = initialPosition;
        }

        #region [BitmapDecoder implementation]

        /// <summary>
        /// Always reports one frame, whatever frameCount counted.
        /// </summary>
        protected override int FrameCount
        {
            get
            {
                return 1;
            }
        }

        protected override void GetSize(int frameIndex, out int width, out int height)
        {
            width = this.width;
            height = this.height;
        }

        protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
        {
            dpiX = this.dpiX;
            dpiY = this.dpiY;
        }

        protected override BitmapPixelFormat GetPixelFormat(int frameIndex)
        {
            return pixelFormat;
        }

        protected override Color[] GetPalette(int frameIndex)
        {
            return null;
        }

        protected override byte[] GetColorProfile(int frameIndex)
        {
            return colorProfile;
        }

        protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex)
        {
            return null;
        }

        /// <summary>
        /// Pixels are never decoded here; pixel reads and clones throw NotSupportedException.
        /// </summary>
        protected override void ReadPixels(int frameIndex, Action<ArraySegment<byte>> readAction, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null, Int32Rect rect = default(Int32Rect), ArrayPool<byte> arrayPool = null)
        {
            throw new NotSupportedException();
        }

        internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
        {
            throw new NotSupportedException();
        }

        #endregion

        #region [IPdfSpecializedBitmapDecoder implementation]

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.MinPdfVersion => minPdfVersion;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Width => width;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Height => height;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiX => dpiX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiY => dpiY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        byte[] IPdfSpecializedBitmapDecoder.XmpMetadata => xmpMetadata;

        bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex)
        {
            // Only frame 0 exists.
            return frameIndex == 0;
        }

        byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed)
        {
            // The profile is kept as read from the APP2 segments, so it is never reported as
            // compressed.
            isZlibCompressed = false;
            return colorProfile;
        }

        void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            // The profile goes to SetColorSpace whenever one was found. XMP segments are stripped
            // only when the options ask for metadata.
            bool convertColorProfile = colorProfile != null;
            bool convertXmp = options.SetMetadata && xmpMetadata != null;
            ColorSpaceType colorSpaceType = pixelFormat.GetColorSpaceType();
            image.SetColorSpace(colorSpaceType, null, convertColorProfile ? colorProfile : null, false);
            image.SetBitsPerComponent(8);
            // CMYK images get the inverted decode ranges in CmykDecode.
            if (colorSpaceType == ColorSpaceType.Cmyk)
            {
                image.SetDecode(CmykDecode);
            }

            using (Stream outputStream = image.OpenWriteDCTDecode())
            {
                // With nothing to strip, the whole original stream is copied unchanged from its
                // start.
                if (!convertColorProfile && !convertXmp)
                {
                    Stream.Position = 0;
                    StreamExtensions.CopyTo(Stream, outputStream);
                    return;
                }

                // position is the first source byte not yet copied. Each stripped segment first
                // flushes the bytes before it, then moves position past its end. Example: an ICC
                // segment at 20 with length 100 copies bytes 0 to 19 and sets position to 122.
                long position = 0;
                foreach (JpegMarkerSegment segment in EnumerateSegments(Stream, 0, Stream.Length))
                {
                    switch (segment.Code)
                    {
                        case JpegMarkerCode.APP1:
                            if (convertXmp && Stream.ReadByteString("http://ns.adobe.com/xap/1.0/", true))
                            {
                                if (position < segment.Offset)
                                {
                                    Stream.Position = position;
                                    Stream.CopyToCount(outputStream, (int)(segment.Offset - position));
                                }
                                position = segment.Offset + segment.Length + 2;
                            }
                            break;
                        case JpegMarkerCode.APP2:
                            if (convertColorProfile && Stream.ReadByteString("ICC_PROFILE", true))
                            {
                                if (position < segment.Offset)
                                {
                                    Stream.Position = position;
                                    Stream.CopyToCount(outputStream, (int)(segment.Offset - position));
                                }
                                position = segment.Offset + segment.Length + 2;
                            }
                            break;
                    }
                }
                // Copies the remaining bytes after the last stripped segment to the end of the
                // stream.
                if (position < Stream.Length)
                {
                    Stream.Position = position;
                    Stream.CopyToCount(outputStream, (int)(Stream.Length - position));
                }
            }
        }

        #endregion
    }
}
