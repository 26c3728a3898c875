/*
 * Reads a PNG stream through the BitmapDecoder base class and also writes its image into PDF
 * images. The constructor walks the chunk list once through EnumerateChunks. It keeps the header
 * values, the palette and tRNS transparency, the still-deflated ICC profile, the sRGB intent, the
 * pHYs resolution and the positions of the IDAT chunks, whose pixel data stays in the source
 * stream. Pixel reads chain the IDAT ranges through ChunkedViewReadOnlyStream and
 * ZLibReadOnlyStream, and add PngFilterReadOnlyStream where defiltered rows are needed. The PDF
 * path picks a writer from the color type, the bit depth and the target version. It copies the
 * deflated IDAT bytes through unchanged where the samples fit as they are; otherwise it splits off
 * alpha, drops the low bytes of 16-bit samples or builds masks, all in one pooled buffer using the
 * nested in-place converters.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Compression;
using RalsaLin.Drawing.Imaging.Pdf;
using RalsaLin.Drawing.Imaging.PixelConverters;
using RalsaLin.Drawing.Imaging.Pixels;
using RalsaLin.Drawing.Imaging.Png;
using RalsaLin.IO;
using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging
{
    // https://www.w3.org/TR/PNG/
    internal sealed class PngBitmapDecoder : BitmapDecoder<PngPixelFormat>, IPdfSpecializedBitmapDecoder
    {
        /// <summary>
        /// Maps each PNG color type and bit depth to the bitmap format that pixel reads report. The
        /// 16-bit entries keep PNG's big-endian byte order. Greyscale with alpha has no
        /// gray-with-alpha target and is listed as Bgra32 or Rgba64, because ReadPixelsNative
        /// widens it to those layouts after reading. Combinations not listed here have no mapping.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<PngPixelFormat, BitmapPixelFormat> fromNativePixelFormatMap =
            new Dictionary<PngPixelFormat, BitmapPixelFormat>
            {
                { new PngPixelFormat(PngColorType.Greyscale, 1), BitmapPixelFormat.BlackWhite },
                { new PngPixelFormat(PngColorType.Greyscale, 2), BitmapPixelFormat.Gray2 },
                { new PngPixelFormat(PngColorType.Greyscale, 4), BitmapPixelFormat.Gray4 },
                { new PngPixelFormat(PngColorType.Greyscale, 8), BitmapPixelFormat.Gray8 },
                { new PngPixelFormat(PngColorType.Greyscale, 16), BitmapPixelFormat.Gray16 }, // big endian
                { new PngPixelFormat(PngColorType.Indexed, 1), BitmapPixelFormat.Indexed1 },
                { new PngPixelFormat(PngColorType.Indexed, 2), BitmapPixelFormat.Indexed2 },
                { new PngPixelFormat(PngColorType.Indexed, 4), BitmapPixelFormat.Indexed4 },
                { new PngPixelFormat(PngColorType.Indexed, 8), BitmapPixelFormat.Indexed8 },
                { new PngPixelFormat(PngColorType.Truecolor, 8), BitmapPixelFormat.Rgb24 },
                { new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormat.Bgra32 },
                { new PngPixelFormat(PngColorType.Truecolor, 16), BitmapPixelFormat.Rgb48 }, // big endian
                { new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormat.Rgba64 }, // big endian
                { new PngPixelFormat(PngColorType.GreyscaleWithAlpha, 8), BitmapPixelFormat.Bgra32 },
                { new PngPixelFormat(PngColorType.GreyscaleWithAlpha, 16), BitmapPixelFormat.Rgba64 } // big endian
            };

        /// <summary>
        /// Maps bitmap formats to the PNG format that holds them, with an optional converter as the
        /// third value. Several bitmap formats share one PNG format; for example, Bgra32 and
        /// Pbgra32 both use 8-bit truecolor with alpha. The 16-bit entries pair with endianness
        /// swaps because PNG stores samples big-endian. Cmyk32 is reached from 8-bit truecolor
        /// through a composed chain of two converters.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat> toNativePixelFormatMap =
            new BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>
            {
                { BitmapPixelFormat.BlackWhite, new PngPixelFormat(PngColorType.Greyscale, 1) },
                { BitmapPixelFormat.Gray2, new PngPixelFormat(PngColorType.Greyscale, 2) },
                { BitmapPixelFormat.Gray4, new PngPixelFormat(PngColorType.Greyscale, 4) },
                { BitmapPixelFormat.Gray8, new PngPixelFormat(PngColorType.Greyscale, 8) },
                { BitmapPixelFormat.Gray16, new PngPixelFormat(PngColorType.Greyscale, 16), BitmapPixelFormatConverter.EndiannessSwap16 }, // big endian
                { BitmapPixelFormat.Indexed1, new PngPixelFormat(PngColorType.Indexed, 1) },
                { BitmapPixelFormat.Indexed2, new PngPixelFormat(PngColorType.Indexed, 2) },
                { BitmapPixelFormat.Indexed4, new PngPixelFormat(PngColorType.Indexed, 4) },
                { BitmapPixelFormat.Indexed8, new PngPixelFormat(PngColorType.Indexed, 8) },
                { BitmapPixelFormat.Rgb24, new PngPixelFormat(PngColorType.Truecolor, 8) },
                { BitmapPixelFormat.Bgra32, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormatConverter.Rb32Swap },
                { BitmapPixelFormat.Pbgra32, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rb32Swap, BitmapPixelFormatConverter.Bgra32ToPbgra32) },
                { BitmapPixelFormat.Rgb48, new PngPixelFormat(PngColorType.Truecolor, 16), BitmapPixelFormatConverter.EndiannessSwap48 }, // big endian
                { BitmapPixelFormat.Rgba64, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormatConverter.EndiannessSwap64 }, // big endian
                { BitmapPixelFormat.Prgba64, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.EndiannessSwap64, BitmapPixelFormatConverter.Rgba64ToPrgba64) }, // big endian
                { BitmapPixelFormat.Cmyk32, new PngPixelFormat(PngColorType.Truecolor, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgb24ToRgb32, BitmapPixelFormatConverter.Rgb32ToCmyk32) }
            };

        /// <summary>
        /// Set from IHDR; both are positive whenever an IHDR chunk was read, since the constructor
        /// throws otherwise.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int width;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int height;

        /// <summary>
        /// Color type and bit depth from IHDR; later chunk handling and every read path branch on
        /// it.
        /// </summary>
        private readonly PngPixelFormat pixelFormat;

        /// <summary>
        /// Palette from PLTE for indexed images only, with any non-opaque tRNS alpha folded into
        /// its entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Color[] palette;

        /// <summary>
        /// ICC profile bytes from iCCP, still deflated; GetColorProfile inflates them, while the
        /// PDF interface hands them on compressed.
        /// </summary>
        private readonly byte[] compressedColorProfile;

        /// <summary>
        /// Rendering intent from the sRGB chunk; it reaches the PDF image only when no ICC profile
        /// is present.
        /// </summary>
        private readonly ColorRenderingIntent? renderingIntent;

        /// <summary>
        /// tRNS key as 16-bit sample values: one value for greyscale, three for truecolor.
        /// </summary>
        private readonly int[] maskColor;

        /// <summary>
        /// Per-entry alpha from tRNS for indexed images; null when there is no tRNS or when every
        /// listed entry is 255.
        /// </summary>
        private readonly byte[] paletteAlpha;

        /// <summary>
        /// True only when the IHDR compression, filter and interlace bytes are all zero.
        /// </summary>
        public bool CanReadPixels { get; }

        /// <summary>
        /// Stays NaN unless a pHYs chunk with the metre unit was read; the same holds for dpiY.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiX = double.NaN;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiY = double.NaN;

        /// <summary>
        /// Version reported to the PDF writer. It is 12 by default and is set to 0 when IHDR holds
        /// a nonzero compression, filter or interlace byte.
        /// </summary>
        private readonly int minPdfVersion = 12;

        /// <summary>
        /// IDAT chunks in file order. Only their offsets and lengths are kept, so the source stream
        /// must stay open and unchanged while pixels are read.
        /// </summary>
        private readonly List<PngChunk> dataChunks = new List<PngChunk>();

        /// <summary>
        /// Collects every chunk's metadata in one pass. IDAT data is only recorded here, not read,
        /// so all inflating happens later in the read methods.
        /// </summary>
        internal PngBitmapDecoder(Stream stream) : base(stream, BitmapEncodingFormat.Png)
        {
            this.PreferNativePixelFormatConversion = false;

            // EnumerateChunks is lazy and yields each chunk with the stream already past its
            // 8-byte length and type fields, so every case reads that chunk's data from the
            // current position. The enumerator reseeks to the next chunk after the case finishes,
            // so a case may read less than the whole chunk. Chunk types without a case are
            // skipped.
            foreach (PngChunk chunk in EnumerateChunks(stream, 0L, stream.Length))
                switch (chunk.ChunkType)
                {
                    // Width and height are big-endian 32-bit values. Zero, or any value that reads
                    // as negative, makes the constructor throw.
                    case PngChunkType.IHDR:
                        this.width = stream.ReadInt32BE();
                        this.height = stream.ReadInt32BE();
                        if (this.width <= 0 || this.height <= 0)
                            throw new InvalidDataException("Invalid PNG image size.");
                        // PngPixelFormat receives the bit depth byte first and the color type byte
                        // second, matching their order in the header.
                        this.pixelFormat = new PngPixelFormat(stream.ReadByte(), (PngColorType)(byte)stream.ReadByte());
                        // The next three header bytes are the compression, filter and interlace
                        // methods, and pixels are readable only when all three are zero. Because
                        // && short-circuits, the bytes after the first nonzero one stay unread;
                        // this is harmless because the enumerator reseeks.
                        if (stream.ReadByte() == 0 && stream.ReadByte() == 0 && stream.ReadByte() == 0)
                            this.CanReadPixels = true;
                        else
                            this.minPdfVersion = 0;
                        break;
                    // A palette is kept only for indexed images, so it stays null for every other
                    // color type. Each 3-byte RGB entry becomes a Color whose first argument is
                    // 255. A chunk length that is not a multiple of 3 loses its trailing bytes
                    // through the integer division.
                    case PngChunkType.PLTE:
                        if (this.pixelFormat.ColorType == PngColorType.Indexed)
                        {
                            this.palette = new Color[chunk.Length / 3];
                            for (int c = 0; c < this.palette.Length; c++)
                                this.palette[c] = new Color(255, (byte)stream.ReadByte(), (byte)stream.ReadByte(), (byte)stream.ReadByte());
                        }
                        break;
                    case PngChunkType.IDAT:
                        this.dataChunks.Add(chunk);
                        break;
                    // The meaning of tRNS depends on the color type read from IHDR before it.
                    // Greyscale and truecolor carry one or three 16-bit values that mark
                    // transparent pixels, and these are kept as maskColor. Other color types read
                    // nothing.
                    case PngChunkType.tRNS:
                        switch (this.pixelFormat.ColorType)
                        {
                            case PngColorType.Greyscale:
                                this.maskColor = new int[] { stream.ReadUInt16BE() };
                                break;
                            case PngColorType.Truecolor:
                                this.maskColor = new int[] { stream.ReadUInt16BE(), stream.ReadUInt16BE(), stream.ReadUInt16BE() };
                                break;
                            // Indexed transparency needs the palette to be loaded already, so a
                            // tRNS seen before PLTE is skipped. Only min(chunk length, palette
                            // size) entries are read: palette entries past the chunk stay opaque,
                            // and extra tRNS bytes are ignored.
                            case PngColorType.Indexed:
                                if (this.palette == null)
                                    break;
                                bool paletteAlphaCopy = false;
                                this.paletteAlpha = new byte[Math.Min(chunk.Length, palette.Length)];
                                for (int k = 0; k < this.paletteAlpha.Length; k++)
                                {
                                    byte a = (byte)stream.ReadByte();
                                    this.paletteAlpha[k] = a;
                                    if (a != 255)
                                    {
                                        // Entries that are not fully opaque are folded into the
                                        // palette color itself, and the flag records that at least
                                        // one exists.
                                        this.palette[k] = this.palette[k].SetOpacity(a);
                                        paletteAlphaCopy = true;
                                    }
                                }
                                // When every listed alpha is 255 the array is dropped, so
                                // ReadIndexed treats the image as opaque and builds no mask.
                                if (!paletteAlphaCopy)
                                    this.paletteAlpha = null;
                                break;
                        }
                        break;
                    // iCCP holds a null-terminated name, one compression method byte, then the
                    // deflated profile.
                    case PngChunkType.iCCP:
                        string profileName = stream.ReadByteStringNullTerminated();
                        stream.ReadByte();
                        // The length subtracts the name plus its terminator and the method byte. A
                        // 100-byte chunk with a 3-byte name leaves 95 profile bytes. A negative
                        // result leaves the profile null.
                        int profileLength = chunk.Length - profileName.Length - 2;
                        if (profileLength >= 0)
                        {
                            this.compressedColorProfile = new byte[profileLength];
                            stream.ReadByteArray(this.compressedColorProfile);
                        }
                        break;
                    // The single sRGB byte is cast directly to the rendering intent enum.
                    case PngChunkType.sRGB:
                        this.renderingIntent = (ColorRenderingIntent)(byte)stream.ReadByte();
                        break;
                    // pHYs gives pixels per unit for x and y, then a unit byte. Only unit 1, the
                    // metre, is converted: pixels per metre times 0.0254 metres per inch, so 3780
                    // becomes 96.012 dpi.
                    case PngChunkType.pHYs:
                        int ppux = stream.ReadInt32BE();
                        int ppuy = stream.ReadInt32BE();
                        if (stream.ReadByte() == 1)
                        {
                            this.dpiX = ppux * 0.0254;
                            this.dpiY = ppuy * 0.0254;
                        }
                        break;
                }
        }

        /// <summary>
        /// Walks PNG chunks lazily, starting at streamPosition. After the 8-byte signature, each
        /// step reads a chunk's length and type and yields a PngChunk whose offset points at the
        /// length field, so the chunk's data begins at offset + 8. A chunk spans 12 + length bytes:
        /// length, type, data and a 4-byte CRC. The caller's stream position is restored only after
        /// the loop ends; a caller that stops enumerating early leaves the stream where it was.
        /// </summary>
        internal static IEnumerable<PngChunk> EnumerateChunks(Stream stream, long streamPosition, long streamLength)
        {
            long originalStreamPosition = stream.Position;
            stream.Position = streamPosition;
            // If the signature does not match, nothing is yielded and the position is restored.
            if (stream.ReadByteString("\u0089PNG\r\n\u001A\n", false))
                for (long offset = stream.Position; offset < streamLength; )
                {
                    int length = stream.ReadInt32BE();
                    // A length with its top bit set reads as negative and ends the walk.
                    if (length < 0)
                        break;
                    // The yield happens while the stream sits just after the type field, which is
                    // what lets the constructor read chunk data directly.
                    yield return new PngChunk(offset, length, (PngChunkType)stream.ReadInt32BE());
                    // On resumption the stream is reseeked past the CRC, so what the consumer read
                    // inside the chunk does not affect where the next chunk is found. A 13-byte
                    // IHDR at offset 8 puts the next chunk at 33.
                    offset += 12 + length;
                    stream.Position = offset;
                }
            stream.Position = originalStreamPosition;
        }

        protected override int FrameCount => 1;

        protected override void GetSize(int frameIndex, out int width, out int height)
        {
            width = this.width;
            height = this.height;
        }

        /// <summary>
        /// Both values are NaN unless a pHYs chunk in metres was seen.
        /// </summary>
        protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
        {
            dpiX = this.dpiX;
            dpiY = this.dpiY;
        }

        /// <summary>
        /// Null for every non-indexed image, and also for an indexed image that had no PLTE chunk.
        /// </summary>
        protected override Color[] GetPalette(int frameIndex) => this.palette;

        /// <summary>
        /// The stored iCCP bytes are deflated, so each call inflates them into a new array; returns
        /// null when no profile was present.
        /// </summary>
        protected override byte[] GetColorProfile(int frameIndex)
        {
            if (this.compressedColorProfile != null)
                using (var ms = new MemoryStream(this.compressedColorProfile))
                using (var zls = new ZLibReadOnlyStream(ms, false))
                    return zls.ToArray();
            return null;
        }

        protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex) => null;

        /// <summary>
        /// Produces a decoder for another pixel format by encoding the chosen frame as a new PNG in
        /// memory, then decoding that stream from its start.
        /// </summary>
        internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
        {
            var ms = new MemoryStream();
            using (var bitmapEncoder = new PngBitmapEncoder(ms))
                bitmapEncoder.WriteFrame(this.Frames[frameIndex], null, pixelFormat, null, null);
            ms.Position = 0L;
            return new PngBitmapDecoder(ms);
        }

        protected override IDictionary<PngPixelFormat, BitmapPixelFormat> FromNativePixelFormatMap => fromNativePixelFormatMap;

        protected override BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat> ToNativePixelFormatMap => toNativePixelFormatMap;

        protected override HashSet<Mapping> BuggyNativePixelFormatConversions => throw new NotSupportedException();

        protected override int GetBitsPerPixel(PngPixelFormat pixelFormat) => pixelFormat.BitsPerPixel;

        protected override PngPixelFormat GetNativePixelFormat(int frameIndex) => this.pixelFormat;

        /// <summary>
        /// Fills buffer with the frame in the bitmap format mapped from this PNG's format. With an
        /// empty rect, the whole image is read defiltered straight into the caller's buffer.
        /// Otherwise the full image is decoded into a pooled array and cropped into the buffer,
        /// since the deflated rows can only be read from the beginning. Returns true in every case.
        /// </summary>
        protected override bool ReadPixelsNative(int frameIndex, ArraySegment<byte> buffer, PngPixelFormat pixelFormat, Int32Rect rect, ArrayPool<byte> arrayPool)
        {
            if (rect.IsEmpty)
                using (Stream stream = this.OpenReadPixelsNative())
                    stream.ReadByteArray(buffer.Array, buffer.Offset, buffer.Count);
            else
            {
                // Byte count of the whole defiltered image, which has no filter-type bytes per
                // row. The checked block makes an oversized product throw OverflowException
                // instead of wrapping.
                int stridePng = checked(BitmapPixelFormatExtensions.GetStride(pixelFormat.BitsPerPixel, this.width) * this.height);
                byte[] bufferPng = arrayPool.Rent(stridePng);
                try
                {
                    using (Stream stream = this.OpenReadPixelsNative())
                        stream.ReadByteArray(bufferPng, 0, stridePng);
                    // The crop works at the PNG bit depth, so sub-byte formats are cut before any
                    // format conversion.
                    BitmapCropper.Crop(bufferPng, 0, buffer.Array, buffer.Offset, width, rect, pixelFormat.BitsPerPixel);
                }
                finally
                {
                    arrayPool.Return(bufferPng);
                }
            }

            // Greyscale with alpha is widened in place after reading: 8-bit to Bgra32 and 16-bit
            // to Rgba64, as listed in the map above. The widening uses the rect size when the
            // image was cropped. The caller's buffer must already have room for the result, which
            // is twice the native size; a 10-pixel 8-bit row grows from 20 to 40 bytes.
            var converter = GetNativePixelFormatConverter(this.pixelFormat);
            if (converter != null)
                converter.Convert(buffer.Array, buffer.Offset, rect.IsEmpty ? this.width : rect.Width, rect.IsEmpty ? this.height : rect.Height);

            return true;
        }

        /// <summary>
        /// Returns defiltered pixel rows. The inflated IDAT data passes through
        /// PngFilterReadOnlyStream with the channel count, bit depth and width, and comes out as
        /// packed rows with no filter-type byte.
        /// </summary>
        private Stream OpenReadPixelsNative()
        {
            var pf = pixelFormat;
            return new PngFilterReadOnlyStream(pf.Colors, pixelFormat.BitDepth, width, this.OpenReadPixelsNativeUnfiltered(), false);
        }

        /// <summary>
        /// Returns the inflated IDAT data as PNG stores it: each row keeps its leading filter-type
        /// byte and its bytes are still filtered. ChunkedViewReadOnlyStream joins the data ranges
        /// of all IDAT chunks, each starting 8 bytes past the chunk offset, into one stream in file
        /// order.
        /// </summary>
        private Stream OpenReadPixelsNativeUnfiltered() =>
            new ZLibReadOnlyStream(new ChunkedViewReadOnlyStream(this.dataChunks.ConvertAll(chunk => new KeyValuePair<long, long>(chunk.Offset + 8L, chunk.Length)).ToArray(), this.Stream, true), false);

        /// <summary>
        /// Returns the in-place widening converter for greyscale with alpha at 8 or 16 bits, and
        /// null for every other format, which ReadPixelsNative then leaves as read.
        /// </summary>
        private static BitmapPixelFormatConverter GetNativePixelFormatConverter(PngPixelFormat pixelFormat)
        {
            switch (pixelFormat.ColorType)
            {
                case PngColorType.GreyscaleWithAlpha:
                    switch (pixelFormat.BitDepth)
                    {
                        case 8: return BitmapPixelFormatConverter.Gray8AToBgra32;
                        case 16: return BitmapPixelFormatConverter.Gray16AToRgba64;
                    }
                    break;
            }
            return null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.MinPdfVersion => this.minPdfVersion;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Width => this.width;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Height => this.height;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiX => this.dpiX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiY => this.dpiY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        byte[] IPdfSpecializedBitmapDecoder.XmpMetadata => null;

        /// <summary>
        /// Only frame 0 exists, so any other index reports failure.
        /// </summary>
        bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex) => frameIndex == 0;

        /// <summary>
        /// Hands the profile over still deflated, with the flag telling the caller so, unlike the
        /// override above, which inflates it. Both are null when no iCCP chunk was read.
        /// </summary>
        byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed)
        {
            isZlibCompressed = this.compressedColorProfile != null;
            return this.compressedColorProfile;
        }

        /// <summary>
        /// Applies the settings shared by every PDF path. An ICC profile is passed as compressed.
        /// The sRGB intent is set only when there is no profile. A null maskColor sets no color
        /// key, which is what every path that builds its own mask passes.
        /// </summary>
        private static void SetColorSpaceBitsPerComponentIntentAndMaskColor(IPdfImage image, ColorSpaceType colorSpaceType, Color[] palette, byte[] compressedColorProfile, int bitsPerComponent, ColorRenderingIntent? renderingIntent, int[] maskColor)
        {
            image.SetColorSpace(colorSpaceType, palette, compressedColorProfile, compressedColorProfile != null);
            image.SetBitsPerComponent(bitsPerComponent);
            if (renderingIntent.HasValue && compressedColorProfile == null)
                image.SetIntent(renderingIntent.GetValueOrDefault());
            if (maskColor != null)
                image.SetMaskColor(maskColor);
        }

        /// <summary>
        /// Streams the IDAT payloads, still deflated, into the image in chunk order, so the PDF
        /// image carries the PNG's own compressed rows and nothing is inflated. The width, channel
        /// count and bit depth passed when opening describe those still-filtered rows. Paths whose
        /// PDF samples differ from the PNG's write their own data instead.
        /// </summary>
        private void CopyData(IPdfImage image)
        {
            using (Stream zlibStream = image.OpenWriteFlateDecode(15, width, pixelFormat.Colors, pixelFormat.BitDepth))
                foreach (PngChunk chunk in dataChunks)
                {
                    // Skips the 4-byte length and 4-byte type. Exactly chunk.Length bytes are
                    // copied, so the trailing CRC is left out.
                    this.Stream.Position = chunk.Offset + 8L;
                    this.Stream.CopyToCount(zlibStream, chunk.Length);
                }
        }

        /// <summary>
        /// Greyscale at 1 to 8 bits: sets the shared settings, including any tRNS key, then copies
        /// the compressed data unchanged.
        /// </summary>
        private void ReadGreyscale(int bitDepth, IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, bitDepth, renderingIntent, maskColor);
            CopyData(image);
        }

        /// <summary>
        /// Used when the target version is 15 or higher: 16-bit samples and any tRNS key pass
        /// through, and the data is copied as stored.
        /// </summary>
        private void ReadGreyscale16(IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, 16, renderingIntent, maskColor);
            CopyData(image);
        }

        /// <summary>
        /// Writes 16-bit greyscale as 8-bit for targets below version 15. Since the samples are cut
        /// to 8 bits, the 16-bit tRNS key is not passed on; a 1-bit mask is built from a defiltered
        /// copy of the full 16-bit data instead. The image itself is made from the still-filtered
        /// rows by keeping high bytes, then deflated again.
        /// </summary>
        private void ReadGreyscale16Downscaled(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, 8, renderingIntent, null);
            // Bytes per stored row: one filter byte plus two per pixel, so a 100-pixel row takes
            // 201 bytes.
            int unfilteredStride = UnfilteredGray16ToUnfilteredGray8Converter.Instance.GetStride(width);
            int unfilteredBytes = unfilteredStride * height;
            // The second half, rented only when a key exists, holds a copy that is defiltered for
            // the key test, while the first half stays filtered for downscaling.
            byte[] buffer = arrayPool.Rent(maskColor == null ? unfilteredBytes : unfilteredBytes * 2);
            try
            {
                using (Stream unfilteredStream = OpenReadPixelsNativeUnfiltered())
                    unfilteredStream.ReadByteArray(buffer, 0, unfilteredBytes);
                if (maskColor != null)
                {
                    // The copy is made before defiltering so that the first half keeps its filter
                    // bytes and filtered values.
                    Buffer.BlockCopy(buffer, 0, buffer, unfilteredBytes, unfilteredBytes);
                    // The converter that follows steps two bytes per pixel with no row prefix, so
                    // it relies on this call leaving packed, defiltered 16-bit rows starting at
                    // unfilteredBytes.
                    PngFilterReadOnlyStream.Read(buffer, unfilteredBytes, width, height, 1, 16);
                    var ac = new Gray16WithMaskColorToA1Converter(maskColor[0]);
                    // Overwrites the same region with one mask bit per pixel. One bit replaces two
                    // bytes, so the writes stay behind the bytes still to be read.
                    ac.Convert(buffer, unfilteredBytes, width, height);
                    if (ac.HasMask)
                    {
                        // A mask is attached only when at least one pixel equals the key. Its rows
                        // have no filter-type byte, so the stream is opened with 1 and -1 instead
                        // of a row description, and GetStride(1, width) × height bytes are
                        // written.
                        IPdfImage maskImage = image.SetMask();
                        using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                            zlibStream.Write(buffer, unfilteredBytes, BitmapPixelFormatExtensions.GetStride(1, width) * height);
                    }
                }
                // Downscaling works on still-filtered bytes. PNG filters combine each byte only
                // with the same byte position of the previous pixel or the row above, so the high
                // bytes alone form valid filtered 8-bit rows. Each row shrinks to 1 + width bytes,
                // the count written below.
                UnfilteredGray16ToUnfilteredGray8Converter.Instance.Convert(buffer, 0, width, height);
                // Deflates the 8-bit rows anew and declares one 8-bit channel, so the reader
                // undoes the filters the rows kept.
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 1, 8), false))
                    zlibStream.Write(buffer, 0, (1 + width) * height);
            }
            finally
            {
                arrayPool.Return(buffer);
            }
        }

        /// <summary>
        /// 8-bit truecolor: shared settings plus any tRNS key, then a straight copy of the
        /// compressed data.
        /// </summary>
        private void ReadTruecolor(IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 8, renderingIntent, maskColor);
            CopyData(image);
        }

        /// <summary>
        /// Target version 15 or higher: 16-bit RGB and its tRNS key pass through unchanged.
        /// </summary>
        private void ReadTruecolor16(IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 16, renderingIntent, maskColor);
            CopyData(image);
        }

        /// <summary>
        /// Same scheme as the 16-bit greyscale downscaler, with three channels. A defiltered copy
        /// tests each pixel against the three 16-bit keys, and the image keeps the high byte of
        /// each channel from the filtered rows, 1 + 3 × width bytes per row.
        /// </summary>
        private void ReadTruecolor16Downscaled(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 8, renderingIntent, null);
            // Stored row size is 1 + 6 × width, so 10 pixels take 61 bytes.
            int unfilteredStride = UnfilteredRgb48ToUnfilteredRgb24Converter.Instance.GetStride(width);
            int unfilteredBytes = unfilteredStride * height;
            byte[] buffer = arrayPool.Rent(maskColor == null ? unfilteredBytes : unfilteredBytes * 2);
            try
            {
                using (Stream unfilteredStream = OpenReadPixelsNativeUnfiltered())
                    unfilteredStream.ReadByteArray(buffer, 0, unfilteredBytes);
                if (maskColor != null)
                {
                    Buffer.BlockCopy(buffer, 0, buffer, unfilteredBytes, unfilteredBytes);
                    PngFilterReadOnlyStream.Read(buffer, unfilteredBytes, width, height, 3, 16);
                    // A pixel is masked only when all three channels equal their key values.
                    var ac = new Rgb48WithMaskColorToA1Converter(maskColor[0], maskColor[1], maskColor[2]);
                    ac.Convert(buffer, unfilteredBytes, width, height);
                    if (ac.HasMask)
                    {
                        IPdfImage maskImage = image.SetMask();
                        using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                            zlibStream.Write(buffer, unfilteredBytes, BitmapPixelFormatExtensions.GetStride(1, width) * height);
                    }
                }
                UnfilteredRgb48ToUnfilteredRgb24Converter.Instance.Convert(buffer, 0, width, height);
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 3, 8), false))
                    zlibStream.Write(buffer, 0, (1 + 3 * width) * height);
            }
            finally
            {
                arrayPool.Return(buffer);
            }
        }

        /// <summary>
        /// The deflated index data is copied as stored in every case. When some palette entry is
        /// not opaque, the indices are also decoded to one byte per pixel, only to build
        /// transparency: an 8-bit soft mask where soft masks are allowed, otherwise a 1-bit mask.
        /// With no such entries, only the palette settings are applied.
        /// </summary>
        private void ReadIndexed(int bitDepth, IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            if (this.paletteAlpha != null)
            {
                BitmapPixelFormatConverter bpfc;
                switch (bitDepth)
                {
                    case 1: bpfc = BitmapPixelFormatConverter.Indexed1ToIndexed8; break;
                    case 2: bpfc = BitmapPixelFormatConverter.Indexed2ToIndexed8; break;
                    case 4: bpfc = BitmapPixelFormatConverter.Indexed4ToIndexed8; break;
                    case 8: bpfc = null; break;
                    default: bpfc = null; break;
                }
                // The buffer holds one byte per pixel after widening; the checked block makes an
                // oversized width × height throw.
                int totalPixels = checked(width * height);
                byte[] buffer = arrayPool.Rent(totalPixels);
                try
                {
                    using (Stream stream = OpenReadPixelsNative())
                    {
                        // Packed indices from the defiltered stream, GetStride(bitDepth, width)
                        // bytes per row.
                        int nativeStride = BitmapPixelFormatExtensions.GetStride(bitDepth, width) * height;
                        stream.ReadByteArray(buffer, 0, nativeStride);
                    }
                    if (bpfc != null)
                        bpfc.Convert(buffer, 0, width, height);

                    if (options.Version >= 14 && options.AllowTransparency) // SMask needs PDF 1.4
                    {
                        // The palette stays as loaded. Each index is then replaced in place by its
                        // alpha from paletteAlpha, and the alpha bytes are Paeth-filtered and
                        // deflated as an 8-bit soft mask.
                        SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, this.palette, compressedColorProfile, bitDepth, renderingIntent, null);
                        new Indexed8ToA8Converter(paletteAlpha).Convert(buffer, 0, width, height);
                        IPdfImage maskImage = image.SetSoftMask(8);
                        using (var zlibStream = new PngFilterWriteOnlyStream(PngFilterType.Paeth, 1, 8, width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(15, width, 1, 8), false), false))
                            zlibStream.Write(buffer, 0, totalPixels);
                    }
                    else
                    {
                        // Without soft masks, each pixel becomes one mask bit, decided from the
                        // palette alpha and a backdrop that defaults to white.
                        Color? backdropColor = options.BackdropColor;
                        var ic = new Indexed8ToA1Converter(palette, paletteAlpha, backdropColor.GetValueOrDefault(Colors.White));
                        ic.Convert(buffer, 0, width, height);
                        // The converter's adjusted palette replaces the loaded one only when the
                        // caller supplied a backdrop.
                        SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, backdropColor.HasValue ? ic.Palette : palette, compressedColorProfile, bitDepth, renderingIntent, null);
                        if (ic.HasMask)
                        {
                            IPdfImage maskImage = image.SetMask();
                            using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                                zlibStream.Write(buffer, 0, BitmapPixelFormatExtensions.GetStride(1, width) * height);
                        }
                    }
                }
                finally
                {
                    arrayPool.Return(buffer);
                }
            }
            else
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, palette, compressedColorProfile, bitDepth, renderingIntent, null);
            // Runs after both branches: the image samples are always the PNG's compressed indices,
            // and the buffer above only fed the mask.
            CopyData(image);
        }

        /// <summary>
        /// Handles greyscale with alpha at 8 bits, or at 16 bits reduced to 8 by the delegates. The
        /// first delegate rents and fills a buffer with still-filtered gray-alpha rows; the second
        /// fills one with defiltered packed pixels. Each delegate gets the byte count the chosen
        /// converter needs, and the buffer is returned to the pool here. The result is one of three
        /// outputs: two filtered 8-bit streams, RGB via the truecolor opaque path, or gray with a
        /// 1-bit mask.
        /// </summary>
        private void ReadGreyscaleWithAlpha(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeUnfilteredGray8AReader, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeGray8AReader)
        {
            const int Gray8MaskPadded = 1;
            if (options.Version >= 14 && options.AllowTransparency) // SMask needs PDF 1.4
            {
                // The splitter needs 2 + 3 × width bytes per row: the source rows of 1 + 2 × width
                // plus room for the alpha rows after them. At width 4 and height 2 the source
                // fills 18 bytes, gray lands in bytes 0 to 9 and alpha in bytes 18 to 27, within
                // the 28 requested.
                int unfilteredUnpaddedStride = UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter.Instance.GetStride(width);
                int unfilteredUnpaddedBytes = unfilteredUnpaddedStride * height;
                int gray8PaddedBytes = (1                   + 2 * width) * height;
                int gray8MaskPaddedBytes = (Gray8MaskPadded + width    ) * height;
                byte[] buffer = null;
                try
                {
                    buffer = nativeUnfilteredGray8AReader(this, unfilteredUnpaddedBytes, arrayPool);
                    // Splits each row in place. Gray goes to the front, where writes lag behind
                    // reads. Alpha starts past the whole source area, so it never overwrites
                    // unread bytes. Both outputs keep the row's filter byte, which stays valid
                    // because the filters act per byte position.
                    UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter.Instance.Convert(buffer, 0, width, height);
                    SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, 8, renderingIntent, null);
                    IPdfImage maskImage = image.SetSoftMask(8);
                    // The alpha rows start at gray8PaddedBytes, the end of the source area, and
                    // span (1 + width) × height bytes; the gray rows have the same length at
                    // offset 0.
                    using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(15, width, 1, 8), false))
                        zlibStream.Write(buffer, gray8PaddedBytes, gray8MaskPaddedBytes);
                    using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 1, 8), false))
                        zlibStream.Write(buffer, 0, gray8MaskPaddedBytes);
                }
                finally
                {
                    if (buffer != null)
                        arrayPool.Return(buffer);
                }
            }
            else if (options.BackdropColor.HasValue && options.BackdropColor.GetValueOrDefault().Space.SpaceType != ColorSpaceType.Gray)
                ReadTruecolorWithAlphaAsOpaque(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) =>
                {
                    // Reached when a backdrop outside the gray space is given. The defiltered
                    // pixels are widened from 2 to 4 bytes each and handed to
                    // ReadTruecolorWithAlphaAsOpaque as RGB.
                    byte[] buffer = nativeGray8AReader(bitmapDecoder, bufferCount, ap);
                    BitmapPixelFormatConverter.Gray8AToBgra32.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                    return buffer;
                });
            else
            {
                // Blending is on only when a backdrop was given, and its gray value is taken from
                // the backdrop only when its three color components are equal.
                var ac = new Gray8AToGray8WithBackdropColorAndA1Converter(options.BackdropColor.HasValue, options.BackdropColor.GetValueOrDefault());
                int unfilteredUnpaddedStride = ac.GetStride(width);
                int unfilteredUnpaddedBytes = unfilteredUnpaddedStride * height;
                // The defiltered source takes 2 × width × height bytes. The gray result overwrites
                // its first width × height bytes, and the mask bits start right after the source,
                // at gray8PaddedBytes.
                int gray8Bytes = width * height;
                int gray8PaddedBytes = 2 * gray8Bytes;
                int gray8PaddedAndMaskBytes = gray8Bytes;
                byte[] buffer = null;
                try
                {
                    buffer = nativeGray8AReader(this, unfilteredUnpaddedBytes, arrayPool);
                    ac.Convert(buffer, 0, width, height);
                    SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, 8, renderingIntent, null);
                    if (ac.HasMask)
                    {
                        IPdfImage maskImage = image.SetMask();
                        using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                            zlibStream.Write(buffer, gray8PaddedBytes, BitmapPixelFormatExtensions.GetStride(1, width) * height);
                    }
                    // The gray result has no filter bytes, so it is Paeth-filtered while being
                    // deflated, giving the image filtered rows like the other paths.
                    using (var zlibStream = new PngFilterWriteOnlyStream(PngFilterType.Paeth, 1, 8, width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 1, 8), false), false))
                        zlibStream.Write(buffer, 0, gray8PaddedAndMaskBytes);
                }
                finally
                {
                    if (buffer != null)
                        arrayPool.Return(buffer);
                }
            }
        }

        /// <summary>
        /// Target version 15 or higher: gray and alpha both stay 16-bit. The buffer is sized by the
        /// splitter's 2 + 6 × width bytes per row: the still-filtered source of 1 + 4 × width, plus
        /// alpha rows of 1 + 2 × width placed after it.
        /// </summary>
        private void ReadGreyscaleWithAlpha16(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            int gray8APaddedMaskPaddedUnfilteredUnpaddedStride = UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter.Instance.GetStride(width);
            int gray8APaddedMaskPaddedUnfilteredUnpaddedBytes = gray8APaddedMaskPaddedUnfilteredUnpaddedStride * height;
            // Several of these sizes are equal. At width 3 and height 2 the source is 26 bytes,
            // gray is 14 bytes at 0, and alpha is 14 bytes at 26, within the 40 rented.
            int gray8APaddedMaskPaddedPaddedBytes = (1                      +     4 * width) * height;
            int gray16APaddedMaskPaddedPaddedBytes = (1                     +     4 * width) * height;
            int gray16PaddedBytes = (1                            +     2 * width) * height;
            int gray16MaskPaddedBytes = (1                        +     2 * width) * height;
            byte[] gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded = arrayPool.Rent(gray8APaddedMaskPaddedUnfilteredUnpaddedBytes);
            try
            {
                using (Stream unfilteredStream = this.OpenReadPixelsNativeUnfiltered())
                    unfilteredStream.ReadByteArray(gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded, 0, gray8APaddedMaskPaddedPaddedBytes);
                // Gray samples move to the front and alpha samples to offset (1 + 4 × width) ×
                // height, each row keeping its filter byte.
                UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter.Instance.Convert(gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded, 0, width, height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, compressedColorProfile, 16, renderingIntent, null);
                // The 16-bit soft mask is written from the alpha area before the image is written
                // from the front.
                IPdfImage maskImage = image.SetSoftMask(16);
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(15, width, 1, 16), false))
                    zlibStream.Write(gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded, gray16APaddedMaskPaddedPaddedBytes, gray16MaskPaddedBytes);
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 1, 16), false))
                    zlibStream.Write(gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded, 0, gray16PaddedBytes);
            }
            finally
            {
                arrayPool.Return(gray8APaddedMaskPaddedUnfilteredPaddedGray16APaddedMaskPaddedAndGray16Padded);
            }
        }

        /// <summary>
        /// Handles truecolor with alpha at 8 bits, or at 16 bits reduced to 8 by the delegates.
        /// Where soft masks are allowed, RGB and alpha are split from the still-filtered rows and
        /// deflated separately. Otherwise the defiltered delegate feeds
        /// ReadTruecolorWithAlphaAsOpaque. A buffer rented by a delegate is returned here.
        /// </summary>
        private void ReadTruecolorWithAlpha(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeUnfilteredRgba32Reader, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeRgba32Reader)
        {
            const int Rgb24Padded = 1;
            const int Gray8MaskPadded = 1;
            if (options.Version >= 14 && options.AllowTransparency) // SMask needs PDF 1.4
            {
                // Rows need 2 + 5 × width bytes: the source of 1 + 4 × width, then alpha rows of 1
                // + width after it. At width 2 and height 1 the source is bytes 0 to 8, RGB lands
                // in bytes 0 to 6 and alpha in bytes 9 to 11, within the 12 requested.
                int unfilteredUnpaddedStride = UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter.Instance.GetStride(width);
                int unfilteredUnpaddedBytes = unfilteredUnpaddedStride * height;
                int rgba32PaddedBytes = (1                                   + 4 * width) * height;
                int rgb24PaddedBytes = (Rgb24Padded                          + 3 * width) * height;
                int gray8MaskPaddedBytes = (Gray8MaskPadded                  +     width) * height;
                byte[] buffer = null;
                try
                {
                    buffer = nativeUnfilteredRgba32Reader(this, unfilteredUnpaddedBytes, arrayPool);
                    // Same in-place split as the gray version: RGB goes to the front with its
                    // filter byte, and alpha goes past the source area.
                    UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter.Instance.Convert(buffer, 0, width, height);
                    SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 8, renderingIntent, null);
                    IPdfImage maskImage = image.SetSoftMask(8);
                    using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(15, width, 1, 8), false))
                        zlibStream.Write(buffer, rgba32PaddedBytes, gray8MaskPaddedBytes);
                    using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 3, 8), false))
                        zlibStream.Write(buffer, 0, rgb24PaddedBytes);
                }
                finally
                {
                    if (buffer != null)
                        arrayPool.Return(buffer);
                }
            }
            else
                ReadTruecolorWithAlphaAsOpaque(image, options, arrayPool, nativeRgba32Reader);
        }

        /// <summary>
        /// Writes RGB with an optional 1-bit mask. The delegate supplies defiltered 4-byte pixels,
        /// and the converter is built with the backdrop if one was given. The writes below take RGB
        /// from the front of the buffer and mask bits from 4 × width × height onward. The mask is
        /// attached only if the converter reports one.
        /// </summary>
        private void ReadTruecolorWithAlphaAsOpaque(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeRgba32Reader)
        {
            var ac = new Rgba32ToRgb24WithBackdropColorAndA1Converter(options.BackdropColor.HasValue, options.BackdropColor.GetValueOrDefault());
            int unfilteredUnpaddedStride = ac.GetStride(this.width);
            int unfilteredUnpaddedBytes = unfilteredUnpaddedStride * this.height;
            // rgb24Bytes is the pixel count: for 10 × 10 pixels the RGB result is 300 bytes and
            // the mask starts at byte 400.
            int rgb24Bytes = width * height;
            int rgb24PaddedBytes = 3 * rgb24Bytes;
            int rgba32PaddedAndMaskBytes = 4 * rgb24Bytes;
            byte[] buffer = null;
            try
            {
                buffer = nativeRgba32Reader(this, unfilteredUnpaddedBytes, arrayPool);
                ac.Convert(buffer, 0, width, height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 8, renderingIntent, null);
                if (ac.HasMask)
                {
                    IPdfImage maskImage = image.SetMask();
                    using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                        zlibStream.Write(buffer, rgba32PaddedAndMaskBytes, BitmapPixelFormatExtensions.GetStride(1, this.width) * this.height);
                }
                // The RGB rows lack filter bytes, so they are Paeth-filtered as three 8-bit
                // channels while being deflated.
                using (var zlibStream = new PngFilterWriteOnlyStream(PngFilterType.Paeth, 3, 8, width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 3, 8), false), false))
                    zlibStream.Write(buffer, 0, rgb24PaddedBytes);
            }
            finally
            {
                if (buffer != null)
                    arrayPool.Return(buffer);
            }
        }

        /// <summary>
        /// Target version 15 or higher: RGB and alpha stay 16-bit. Each filtered row of 1 + 8 ×
        /// width bytes splits into an RGB row of 1 + 6 × width at the front and an alpha row of 1 +
        /// 2 × width past the source area, so 2 + 10 × width bytes per row are rented.
        /// </summary>
        private void ReadTruecolorWithAlpha16(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            int rgba64PaddedMaskPaddedUnfilteredUnpaddedStride = UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter.Instance.GetStride(width);
            int rgba64PaddedMaskPaddedUnfilteredUnpaddedBytes = rgba64PaddedMaskPaddedUnfilteredUnpaddedStride * height;
            // At width 2 and height 1 the source is 17 bytes, RGB is 13 bytes at 0 and alpha is 5
            // bytes at 17, within the 22 rented.
            int rgba64PaddedMaskPaddedPaddedBytes = (1                      +     8 * width) * height;
            int rgb48PaddedMaskPaddedPaddedBytes = (1                       +     6 * width) * height;
            int gray16MaskPaddedPaddedBytes = (1                            +     2 * width) * height;
            byte[] rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded = arrayPool.Rent(rgba64PaddedMaskPaddedUnfilteredUnpaddedBytes);
            try
            {
                using (Stream unfilteredStream = this.OpenReadPixelsNativeUnfiltered())
                    unfilteredStream.ReadByteArray(rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded, 0, rgba64PaddedMaskPaddedPaddedBytes);
                UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter.Instance.Convert(rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded, 0, width, height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, compressedColorProfile, 16, renderingIntent, null);
                IPdfImage maskImage = image.SetSoftMask(16);
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), maskImage.OpenWriteFlateDecode(15, width, 1, 16), false))
                    zlibStream.Write(rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded, rgba64PaddedMaskPaddedPaddedBytes, gray16MaskPaddedPaddedBytes);
                using (var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0U), image.OpenWriteFlateDecode(15, width, 3, 16), false))
                    zlibStream.Write(rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded, 0, rgb48PaddedMaskPaddedPaddedBytes);
            }
            finally
            {
                arrayPool.Return(rgba64PaddedMaskPaddedUnfilteredUnpaddedRgb48PaddedMaskPaddedAndGray16MaskPadded);
            }
        }

        /// <summary>
        /// Chooses a PDF writer from the color type and bit depth. The target version decides
        /// whether 16-bit samples are kept (15 or higher) or reduced to 8 bits. Color types without
        /// a case, and bit depths outside the listed ones, write nothing.
        /// </summary>
        void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            switch (this.pixelFormat.ColorType)
            {
                default: return;
                case PngColorType.Greyscale:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 1:
                        case 2:
                        case 4:
                        case 8:
                            ReadGreyscale(this.pixelFormat.BitDepth, image);
                            return;
                        case 16:
                            if (options.Version >= 15)
                                ReadGreyscale16(image);
                            else
                                ReadGreyscale16Downscaled(image, arrayPool);
                            return;
                    }
                    return;
                case PngColorType.Truecolor:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            ReadTruecolor(image);
                            return;
                        case 16:
                            if (options.Version >= 15)
                                ReadTruecolor16(image);
                            else
                                ReadTruecolor16Downscaled(image, arrayPool);
                            return;
                    }
                    return;
                case PngColorType.Indexed:
                    // Every indexed bit depth goes through ReadIndexed.
                    ReadIndexed(pixelFormat.BitDepth, image, options, arrayPool);
                    return;
                case PngColorType.GreyscaleWithAlpha:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            // The first delegate reads still-filtered rows of 1 + 2 × width bytes,
                            // and the second reads defiltered pixels of 2 bytes each. Both rent
                            // bufferCount bytes, the size the caller's converter asked for.
                            ReadGreyscaleWithAlpha(image, options, arrayPool,
                                (bitmapDecoder, bufferCount, ap) =>
                                {
                                    byte[] buffer = ap.Rent(bufferCount);
                                    using (Stream stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                        stream.ReadByteArray(buffer, 0, (1 + 2 * bitmapDecoder.width) * bitmapDecoder.height);
                                    return buffer;
                                },
                                (bitmapDecoder, bufferCount, ap) =>
                                {
                                    byte[] buffer = ap.Rent(bufferCount);
                                    using (Stream stream = bitmapDecoder.OpenReadPixelsNative())
                                        stream.ReadByteArray(buffer, 0, 2 * bitmapDecoder.width * bitmapDecoder.height);
                                    return buffer;
                                });
                            return;
                        case 16:
                            if (options.Version >= 15)
                                ReadGreyscaleWithAlpha16(image, arrayPool);
                            else
                                ReadGreyscaleWithAlpha(image, options, arrayPool,
                                    (bitmapDecoder, bufferCount, ap) =>
                                    {
                                        // 16-bit rows can exceed the size the caller computed for
                                        // 8-bit output, so the rental takes the larger count: at
                                        // width 10 a source row is 41 bytes, while the splitter
                                        // asks for 32. The rows are then reduced in place to 8-bit
                                        // gray-alpha, still filtered.
                                        int byteCount = (1 + 4 * bitmapDecoder.width) * bitmapDecoder.height;
                                        byte[] buffer = ap.Rent(Math.Max(bufferCount, byteCount));
                                        using (Stream stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                            stream.ReadByteArray(buffer, 0, byteCount);
                                        UnfilteredGray16AToUnfilteredGray8AConverter.Instance.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                        return buffer;
                                    },
                                    (bitmapDecoder, bufferCount, ap) =>
                                    {
                                        // Defiltered variant: 4 bytes are read per pixel, then
                                        // reduced in place to 2 by keeping the high byte of gray
                                        // and of alpha.
                                        int byteCount = 4 * bitmapDecoder.width * bitmapDecoder.height;
                                        byte[] buffer = ap.Rent(Math.Max(bufferCount, byteCount));
                                        using (Stream stream = bitmapDecoder.OpenReadPixelsNative())
                                            stream.ReadByteArray(buffer, 0, byteCount);
                                        Gray16AToGray8AConverter.Instance.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                        return buffer;
                                    });
                            return;
                    }
                    return;
                case PngColorType.TruecolorWithAlpha:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            ReadTruecolorWithAlpha(image, options, arrayPool,
                                (bitmapDecoder, bufferCount, ap) =>
                                {
                                    byte[] buffer = ap.Rent(bufferCount);
                                    using (Stream stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                        stream.ReadByteArray(buffer, 0, (1 + 4 * bitmapDecoder.width) * bitmapDecoder.height);
                                    return buffer;
                                },
                                (bitmapDecoder, bufferCount, ap) =>
                                {
                                    byte[] buffer = ap.Rent(bufferCount);
                                    using (Stream stream = bitmapDecoder.OpenReadPixelsNative())
                                        stream.ReadByteArray(buffer, 0, 4 * bitmapDecoder.width * bitmapDecoder.height);
                                    return buffer;
                                });
                            return;
                        case 16:
                            // Same pattern as greyscale with alpha, with 8-byte pixels reduced to
                            // 4-byte RGBA.
                            if (options.Version >= 15)
                                ReadTruecolorWithAlpha16(image, arrayPool);
                            else
                                ReadTruecolorWithAlpha(image, options, arrayPool,
                                    (bitmapDecoder, bufferCount, ap) =>
                                    {
                                        // A 16-bit source row of 1 + 8 × width bytes is larger
                                        // than the 2 + 5 × width the splitter asks for at any
                                        // width of 1 or more, hence Math.Max.
                                        int byteCount = (1 + 8 * bitmapDecoder.width) * bitmapDecoder.height;
                                        byte[] buffer = ap.Rent(Math.Max(bufferCount, byteCount));
                                        using (Stream stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                            stream.ReadByteArray(buffer, 0, byteCount);
                                        UnfilteredRgba64ToUnfilteredRgba32Converter.Instance.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                        return buffer;
                                    },
                                    (bitmapDecoder, bufferCount, ap) =>
                                    {
                                        int byteCount = 8 * bitmapDecoder.width * bitmapDecoder.height;
                                        byte[] buffer = ap.Rent(Math.Max(bufferCount, byteCount));
                                        using (Stream stream = bitmapDecoder.OpenReadPixelsNative())
                                            stream.ReadByteArray(buffer, 0, byteCount);
                                        Rgba64ToRgba32Converter.Instance.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                        return buffer;
                                    });
                            return;
                    }
                    return;
            }
        }

        /// <summary>
        /// Turns still-filtered 16-bit gray rows into 8-bit rows in place. It copies each row's
        /// filter byte and keeps each sample's first byte, the high-order one, since PNG stores
        /// samples big-endian. Output row h starts at offset + h × (1 + width), never ahead of its
        /// source row.
        /// </summary>
        private sealed class UnfilteredGray16ToUnfilteredGray8Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16ToUnfilteredGray8Converter();

            /// <summary>
            /// Size of a source row; callers use it to size their buffers.
            /// </summary>
            public override int GetStride(int width) => 1 + 2 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                {
                    p[di++] = p[si++];
                    for (int w = 0; w < width; w++)
                    {
                        p[di] = p[si];
                        si += 2;
                        di += 1;
                    }
                }
            }
        }

        /// <summary>
        /// Marks pixels whose big-endian 16-bit sample equals the tRNS key, writing one bit per
        /// pixel over the start of the same buffer. The input must be defiltered and packed: two
        /// bytes per pixel, no filter byte. HasMask becomes true once any pixel matches.
        /// </summary>
        private sealed class Gray16WithMaskColorToA1Converter : BitmapPixelFormatConverter
        {
            private readonly byte maskColor0;

            private readonly byte maskColor1;

            private bool hasMask;

            public Gray16WithMaskColorToA1Converter(int maskColor)
            {
                // The key is split into a high and a low byte to compare against the sample bytes;
                // 300 gives 1 and 44.
                this.maskColor0 = (byte)(maskColor >> 8);
                this.maskColor1 = (byte)(maskColor);
            }

            public bool HasMask => this.hasMask;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                // The mask writer starts at the data offset; since one bit replaces two bytes, it
                // trails the reads.
                var mask = new Pixel1(p, offset, 7);
                for (int h = 0, xi = offset; h < height; h++)
                {
                    for (int w = 0; w < width; w++, xi += 2)
                    {
                        // A bit of 1 marks a pixel equal to the key; any other pixel gets 0.
                        if (p[xi] == this.maskColor0 && p[xi + 1] == this.maskColor1)
                        {
                            mask.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                            mask.Channel = 0;
                        mask.MoveNext();
                    }
                    // Each mask row is finished with Pad(1) before the next starts; the writers
                    // size mask data as GetStride(1, width) × height.
                    mask.Pad(1);
                }
            }
        }

        /// <summary>
        /// Three-channel counterpart of the gray downscaler. Per pixel, the high bytes at source
        /// positions 0, 2 and 4 are kept, shrinking a row from 1 + 6 × width to 1 + 3 × width
        /// bytes; the filter byte is copied.
        /// </summary>
        private sealed class UnfilteredRgb48ToUnfilteredRgb24Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgb48ToUnfilteredRgb24Converter();

            public override int GetStride(int width) => 1 + 6 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                {
                    p[di++] = p[si++];
                    for (int w = 0; w < width; w++)
                    {
                        p[di + 0] = p[si + 0];
                        p[di + 1] = p[si + 2];
                        p[di + 2] = p[si + 4];
                        si += 6;
                        di += 3;
                    }
                }
            }
        }

        /// <summary>
        /// Like the gray key converter but with six bytes per pixel. A pixel is marked only when
        /// red, green and blue all match their keys.
        /// </summary>
        private sealed class Rgb48WithMaskColorToA1Converter : BitmapPixelFormatConverter
        {
            private readonly byte maskColorRed0;

            private readonly byte maskColorRed1;

            private readonly byte maskColorGreen0;

            private readonly byte maskColorGreen1;

            private readonly byte maskColorBlue0;

            private readonly byte maskColorBlue1;

            private bool hasMask;

            public Rgb48WithMaskColorToA1Converter(int maskColorRed, int maskColorGreen, int maskColorBlue)
            {
                this.maskColorRed0 = (byte)(maskColorRed >> 8);
                this.maskColorRed1 = (byte)maskColorRed;
                this.maskColorGreen0 = (byte)(maskColorGreen >> 8);
                this.maskColorGreen1 = (byte)maskColorGreen;
                this.maskColorBlue0 = (byte)(maskColorBlue >> 8);
                this.maskColorBlue1 = (byte)maskColorBlue;
            }

            public bool HasMask => this.hasMask;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                var mask = new Pixel1(p, offset, 7);
                for (int h = 0, xi = offset; h < height; h++)
                {
                    for (int w = 0; w < width; w++, xi += 6)
                    {
                        if (p[xi] == this.maskColorRed0 && p[xi + 1] == this.maskColorRed1 &&
                            p[xi + 2] == this.maskColorGreen0 && p[xi + 3] == this.maskColorGreen1 &&
                            p[xi + 4] == this.maskColorBlue0 && p[xi + 5] == this.maskColorBlue1)
                        {
                            mask.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                            mask.Channel = 0;
                        mask.MoveNext();
                    }
                    mask.Pad(1);
                }
            }
        }

        /// <summary>
        /// Splits each still-filtered gray-alpha row into a gray row over the front of the buffer
        /// and an alpha row from offset + (1 + 2 × width) × height, the end of the source area.
        /// Both copies get the row's filter byte.
        /// </summary>
        private sealed class UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter();

            public override int GetStride(int width) => 2 + 3 * width; // +1 for Gray8, +1 for A8

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                // di2 begins past all source rows, so alpha writes never touch unread bytes. di1
                // advances one byte per pixel while si advances two, so it stays behind the reads.
                for (int h = 0, si = offset, di1 = offset, di2 = offset + (1 + 2 * width) * height; h < height; h++)
                {
                    byte filter = p[si++];
                    p[di1++] = filter;
                    p[di2++] = filter;
                    for (int w = 0; w < width; w++)
                    {
                        p[di1 + 0] = p[si + 0];
                        p[di2 + 0] = p[si + 1];
                        si += 2;
                        di1 += 1;
                        di2 += 1;
                    }
                }
            }
        }

        /// <summary>
        /// Turns defiltered gray-alpha pixels into gray bytes at the front of the buffer and a
        /// 1-bit mask from offset + 2 × width × height. Alpha 0 keeps the gray value and sets the
        /// mask bit. Alpha 255 keeps the value. Any other alpha blends with the backdrop gray when
        /// blending is on, and keeps the value otherwise.
        /// </summary>
        private sealed class Gray8AToGray8WithBackdropColorAndA1Converter : BitmapPixelFormatConverter
        {
            private readonly bool blend;

            private readonly byte backdrop;

            private bool hasMask;

            public Gray8AToGray8WithBackdropColorAndA1Converter(bool blend, Color backdropColor)
            {
                this.blend = blend;
                // The backdrop gray is set only when the color yields ARGB whose last three
                // components are equal; any other backdrop leaves it at 0 while blending stays on.
                if (blend && backdropColor.TryGetArgb(out byte _, out byte bcl, out byte bcm, out byte bcs) && bcl == bcm && bcl == bcs)
                    this.backdrop = bcl;
            }

            public bool HasMask => this.hasMask;

            /// <summary>
            /// Room for the source pixels at 2 bytes each, plus the mask rows after them.
            /// </summary>
            public override int GetStride(int width) => 2 * width + BitmapPixelFormatExtensions.GetStride(1, width);

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                // The mask goes past the whole source area because the gray output already reuses
                // the front.
                var mask = new Pixel1(p, offset + 2 * width * height, 7);
                for (int h = 0, xi = offset, gi = offset; h < height; h++)
                {
                    for (int w = 0; w < width; w++, xi += 2, gi++)
                    {
                        byte a = p[xi + 1];
                        if (a == 0)
                        {
                            p[gi] = p[xi];
                            mask.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                        {
                            if (a == 255)
                                p[gi] = p[xi];
                            else
                                if (this.blend)
                                {
                                    // With backdrop 255, gray 0 and alpha 128, the result is 127 /
                                    // 255 × 255 + 0 + 0.5 = 127.5, which the cast truncates to
                                    // 127.
                                    double _a = a / 255d;
                                    double _a_ = 1d - _a;
                                    p[gi] = (byte)(_a_ * this.backdrop + _a * p[xi] + 0.5);
                                }
                                else
                                    p[gi] = p[xi];
                            mask.Channel = 0;
                        }
                        mask.MoveNext();
                    }
                    mask.Pad(1);
                }
            }
        }

        /// <summary>
        /// 16-bit split: each pixel's two gray bytes go to the front and its two alpha bytes to
        /// offset + (1 + 4 × width) × height, and every row keeps its filter byte. The write order
        /// matches the 8-bit splitter, so no unread byte is overwritten.
        /// </summary>
        private sealed class UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter();

            public override int GetStride(int width) => 2 + 6 * width; // +1 for Gray16, +1 for A16

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di1 = offset, di2 = offset + (1 + 4 * width) * height; h < height; h++)
                {
                    byte filter = p[si++];
                    p[di1++] = filter;
                    p[di2++] = filter;
                    for (int w = 0; w < width; w++)
                    {
                        p[di1 + 0] = p[si + 0];
                        p[di1 + 1] = p[si + 1];
                        p[di2 + 0] = p[si + 2];
                        p[di2 + 1] = p[si + 3];
                        si += 4;
                        di1 += 2;
                        di2 += 2;
                    }
                }
            }
        }

        /// <summary>
        /// RGBA split: three bytes per pixel go to the front and the alpha byte goes past the
        /// source area at offset + (1 + 4 × width) × height, with the filter byte copied to both.
        /// </summary>
        private sealed class UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter();

            public override int GetStride(int width) => 2 + 5 * width; // +1 for Rgb24, +1 for A8

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di1 = offset, di2 = offset + (1 + 4 * width) * height; h < height; h++)
                {
                    byte filter = p[si++];
                    p[di1++] = filter;
                    p[di2++] = filter;
                    for (int w = 0; w < width; w++)
                    {
                        p[di1 + 0] = p[si + 0];
                        p[di1 + 1] = p[si + 1];
                        p[di1 + 2] = p[si + 2];
                        p[di2 + 0] = p[si + 3];
                        si += 4;
                        di1 += 3;
                        di2 += 1;
                    }
                }
            }
        }

        /// <summary>
        /// 16-bit RGBA split: six RGB bytes go to the front and two alpha bytes go past the source
        /// area at offset + (1 + 8 × width) × height.
        /// </summary>
        private sealed class UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter();

            public override int GetStride(int width) => 2 + 10 * width; // +1 for Rgb48, +1 for A16

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di1 = offset, di2 = offset + (1 + 8 * width) * height; h < height; h++)
                {
                    byte filter = p[si++];
                    p[di1++] = filter;
                    p[di2++] = filter;
                    for (int w = 0; w < width; w++)
                    {
                        p[di1 + 0] = p[si + 0];
                        p[di1 + 1] = p[si + 1];
                        p[di1 + 2] = p[si + 2];
                        p[di1 + 3] = p[si + 3];
                        p[di1 + 4] = p[si + 4];
                        p[di1 + 5] = p[si + 5];
                        p[di2 + 0] = p[si + 6];
                        p[di2 + 1] = p[si + 7];
                        si += 8;
                        di1 += 6;
                        di2 += 2;
                    }
                }
            }
        }

        /// <summary>
        /// Keeps the high byte of gray and of alpha in still-filtered rows and copies the filter
        /// byte, so a row shrinks from 1 + 4 × width to 1 + 2 × width bytes.
        /// </summary>
        private sealed class UnfilteredGray16AToUnfilteredGray8AConverter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16AToUnfilteredGray8AConverter();

            public override int GetStride(int width) => 1 + 4 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                {
                    p[di++] = p[si++];
                    for (int w = 0; w < width; w++)
                    {
                        p[di + 0] = p[si + 0];
                        p[di + 1] = p[si + 2];
                        si += 4;
                        di += 2;
                    }
                }
            }
        }

        /// <summary>
        /// Same reduction for defiltered packed pixels: no filter bytes, and each pixel goes from 4
        /// bytes to 2.
        /// </summary>
        private sealed class Gray16AToGray8AConverter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new Gray16AToGray8AConverter();

            public override int GetStride(int width) => 4 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                    for (int w = 0; w < width; w++)
                    {
                        p[di + 0] = p[si + 0];
                        p[di + 1] = p[si + 2];
                        si += 4;
                        di += 2;
                    }
            }
        }

        /// <summary>
        /// Keeps the high byte of each of the four channels in still-filtered rows, shrinking a row
        /// from 1 + 8 × width to 1 + 4 × width bytes.
        /// </summary>
        private sealed class UnfilteredRgba64ToUnfilteredRgba32Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba64ToUnfilteredRgba32Converter();

            public override int GetStride(int width) => 1 + 8 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                {
                    p[di++] = p[si++];
                    for (int w = 0; w < width; w++)
                    {
                        p[di + 0] = p[si + 0];
                        p[di + 1] = p[si + 2];
                        p[di + 2] = p[si + 4];
                        p[di + 3] = p[si + 6];
                        si += 8;
                        di += 4;
                    }
                }
            }
        }

        /// <summary>
        /// Defiltered counterpart: each pixel goes from 8 bytes to 4, with no filter bytes.
        /// </summary>
        private sealed class Rgba64ToRgba32Converter : BitmapPixelFormatConverter
        {
            public static readonly BitmapPixelFormatConverter Instance = new Rgba64ToRgba32Converter();

            public override int GetStride(int width) => 8 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int h = 0, si = offset, di = offset; h < height; h++)
                    for (int w = 0; w < width; w++)
                    {
                        p[di + 0] = p[si + 0];
                        p[di + 1] = p[si + 2];
                        p[di + 2] = p[si + 4];
                        p[di + 3] = p[si + 6];
                        si += 8;
                        di += 4;
                    }
            }
        }
    }
}
