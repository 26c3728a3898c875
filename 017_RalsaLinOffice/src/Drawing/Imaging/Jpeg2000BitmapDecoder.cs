/*
 * Reads only the header information of a JPEG 2000 image, either a bare codestream or a JP2 file
 * made of boxes, to learn its size and, for JP2, its resolution. The constructor walks the marker
 * segments or the box tree once and fills the fields that the size, resolution and PDF members
 * later return. Pixel decoding is not offered. For PDF output, Read copies the whole source stream
 * unchanged into a JPXDecode stream, so the PDF reader does the decoding.
 */
using RalsaLin.Office.Drawing.Imaging.Jpeg;
using RalsaLin.Office.Drawing.Imaging.Jpeg2000;
using RalsaLin.Office.Drawing.Imaging.Pdf;
using RalsaLin.Office.IO;
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Drawing.Imaging
{
    internal sealed class Jpeg2000BitmapDecoder : BitmapDecoder, IPdfSpecializedBitmapDecoder
    {
        private readonly bool isCodestream;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int height;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiX = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiY = double.NaN;

        internal Jpeg2000BitmapDecoder(Stream stream, bool isCodestream) : base(stream, BitmapEncodingFormat.Jpeg2000)
        {
            this.isCodestream = isCodestream;

            if (this.isCodestream)
            {
                // codestreams don't usually store DPI in a standardized way, so leave NaN for the defaults.
                foreach (JpegMarkerSegment segment in JpegBitmapDecoder.EnumerateSegments(stream, 0, stream.Length))
                {
                    if (segment.Code == JpegMarkerCode.SIZ)
                    {
                        stream.Position += 2; // skip rsiz
                        int imageWidth = stream.ReadInt32BE();
                        int imageHeight = stream.ReadInt32BE();
                        int imageOffsetX = stream.ReadInt32BE();
                        int imageOffsetY = stream.ReadInt32BE();
                        // The size is the grid extent minus the image offset; for example, Xsiz
                        // 1024 with XOsiz 24 gives a width of 1000.
                        this.width = imageWidth - imageOffsetX;
                        this.height = imageHeight - imageOffsetY;
                    }
                }
            }
            else
            {
                foreach (Jpeg2000Box box in EnumerateBoxes(stream, 0, stream.Length))
                {
                    if (box.BoxType == Jpeg2000BoxType.jp2h)
                    {
                        // Gets the absolute data range of the jp2h super box so its child boxes
                        // can be walked; the top-level boxes are enumerated from position 0.
                        box.GetDataPositionAndLength(0, stream, out long dataPosition, out long dataLength);
                        foreach (Jpeg2000Box innerBox in EnumerateBoxes(stream, dataPosition, dataLength))
                        {
                            switch (innerBox.BoxType)
                            {
                                case Jpeg2000BoxType.ihdr:
                                    // The ihdr box stores height before width, and the iterator
                                    // has left the stream at the start of the box data.
                                    height = stream.ReadInt32BE();
                                    width = stream.ReadInt32BE();
                                    break;

                                case Jpeg2000BoxType.res:
                                    // Child box offsets are relative to the start of the jp2h
                                    // data, so that start is passed as the base.
                                    innerBox.GetDataPositionAndLength(dataPosition, stream, out long resDataPosition, out long resDataLength);
                                    foreach (Jpeg2000Box resBox in EnumerateBoxes(stream, resDataPosition, resDataLength))
                                    {
                                        if (resBox.BoxType == Jpeg2000BoxType.resd)
                                        {
                                            // The fields come in file order: the vertical
                                            // numerator and denominator, then the horizontal ones,
                                            // followed by the signed vertical and horizontal
                                            // exponents.
                                            int vRcN = stream.ReadUInt16BE();
                                            int vRcD = stream.ReadUInt16BE();
                                            int hRcN = stream.ReadUInt16BE();
                                            int hRcD = stream.ReadUInt16BE();
                                            int vRcE = (sbyte)stream.ReadByte();
                                            int hRcE = (sbyte)stream.ReadByte();
                                            // Each value is numerator/denominator times
                                            // 10^exponent grid points per metre, and 0.0254 metres
                                            // per inch turns it into DPI; for example, 3780/1 with
                                            // exponent 0 gives 3780 * 0.0254 = 96.012.
                                            dpiX = ((double)hRcN / (double)hRcD) * Math.Pow(10, hRcE) * 0.0254;
                                            dpiY = ((double)vRcN / (double)vRcD) * Math.Pow(10, vRcE) * 0.0254;
                                        }
                                    }
                                    break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Lazily yields the boxes inside [streamPosition, streamPosition + streamLength), each
        /// with its offset relative to streamPosition. At each yield the stream sits just after
        /// that box's header, so callers can read the box data before asking for the next box.
        /// Advancing then seeks past the box.
        /// </summary>
        internal static IEnumerable<Jpeg2000Box> EnumerateBoxes(Stream stream, long streamPosition, long streamLength)
        {
            long oldPosition = stream.Position;
            stream.Position = streamPosition;

            for (long currentPosition = 0; currentPosition < streamLength;)
            {
                int lSelector = stream.ReadInt32BE();
                currentPosition += 4;

                Jpeg2000BoxType type = (Jpeg2000BoxType)stream.ReadInt32BE();
                currentPosition += 4;

                switch (lSelector)
                {
                    // A zero length means the box runs to the end of the range, so it is the last
                    // box yielded.
                    case 0: // contained within file
                        yield return new Jpeg2000Box(currentPosition - 8, lSelector, type, 0);
                        currentPosition = streamLength;
                        stream.Position = streamPosition + currentPosition;
                        break;

                    case 1: // 64-bit length in separate field
                        long lBox = stream.ReadInt64BE();
                        currentPosition += 8;
                        // A 64-bit length includes the 16-byte header, so anything smaller cannot
                        // be a box.
                        if (lBox < 16)
                            throw new InvalidDataException("Invalid JPEG 2000 box length.");
                        yield return new Jpeg2000Box(currentPosition - 16, lSelector, type, lBox);
                        lBox -= 16;
                        // A length that reaches past the range is clipped, so the next seek stays
                        // inside the range and the loop ends.
                        if (lBox > streamLength - currentPosition)
                            lBox = streamLength - currentPosition;
                        currentPosition += lBox;
                        stream.Position = streamPosition + currentPosition;
                        break;

                    default: // 32-bit length in LBox, minimum cannot be 0 in this branch
                        // Values below 8, other than the 0 and 1 handled above, would be shorter
                        // than the 8-byte header itself.
                        if (lSelector < 8)
                            throw new InvalidDataException("Invalid JPEG 2000 box length.");
                        yield return new Jpeg2000Box(currentPosition - 8, lSelector, type, 0);
                        // For example, LBox 22 leaves 14 data bytes to skip after the 8-byte
                        // header.
                        lSelector -= 8;
                        currentPosition += lSelector;
                        stream.Position = streamPosition + currentPosition;
                        break;
                }
            }

            // This runs only when the caller enumerates to the end; an abandoned foreach leaves
            // the stream wherever the last box left it.
            stream.Position = oldPosition;
        }

        protected override int FrameCount => 1;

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

        protected override BitmapPixelFormat GetPixelFormat(int frameIndex) => BitmapPixelFormat.Default;
        protected override Color[] GetPalette(int frameIndex) => null;
        protected override byte[] GetColorProfile(int frameIndex) => null;
        protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex) => null;

        /// <summary>
        /// Pixels are never decoded here; the decoder describes the image and hands its bytes to
        /// PDF output.
        /// </summary>
        protected override void ReadPixels(int frameIndex, Action<ArraySegment<byte>> readAction, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null, Int32Rect rect = default, ArrayPool<byte> arrayPool = null)
            => throw new NotSupportedException();

        internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
            => throw new NotSupportedException();

        /// <summary>
        /// JP2 files report 15 as the minimum PDF version and bare codestreams report 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] int IPdfSpecializedBitmapDecoder.MinPdfVersion => isCodestream ? 0 : 15;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] int IPdfSpecializedBitmapDecoder.Width => width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] int IPdfSpecializedBitmapDecoder.Height => height;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] double IPdfSpecializedBitmapDecoder.DpiX => dpiX;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] double IPdfSpecializedBitmapDecoder.DpiY => dpiY;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] byte[] IPdfSpecializedBitmapDecoder.XmpMetadata => null;

        /// <summary>
        /// Only one frame, index 0, is present.
        /// </summary>
        bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex) => frameIndex == 0;
        byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed) => throw new NotSupportedException();

        void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, System.Buffers.ArrayPool<byte> arrayPool)
        {
            // if the image is JP2 (isCodestream is false), then our containing element is to be /JPXDecode at the top-level with no /DecodeParms at all.
            // if the image is codestream (isCodestream is true), then our containing element is to be /JPXDecode with /DecodeParms << /Colorspace null /ImageColorspace <<abcde>> >>
            // Jpeg2000 and Jpeg2000Codestream, per PDF32000:2008 (section 7.4.9 "JPXDecode Filter", table 4.33), differ in... NOTHING?
            using (Stream target = image.OpenWriteJPXDecode())
            {
                // Rewinds so that the copy starts at the first byte, whatever earlier reads left
                // behind; the whole source, boxes or markers included, goes out unchanged.
                this.Stream.Position = 0;
                StreamExtensions.CopyTo(this.Stream, target);
            }
        }
    }
}
