/*
 * Decodes PNG images for two consumers: a bitmap-decoder base class that asks for raw pixels, and
 * a PDF writer that receives image data, masks and colour settings through
 * IPdfSpecializedBitmapDecoder. The constructor walks the chunks once through EnumerateChunks and
 * records size, format, palette, transparency, ICC profile, rendering intent and resolution. For
 * IDAT it keeps only chunk positions, so the source stream is read again whenever pixels are
 * needed. Pixel reads inflate the stitched IDAT data and reverse the PNG filters. The PDF path
 * copies IDAT verbatim where it can, or reuses the filtered rows after the nested converters split
 * or shrink them in place in a rented buffer. Alpha and mask blocks split off by the converters go
 * just past their input, except for the key-colour mask builders, which overwrite their input.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Compression;
using RalsaLin.Office.Drawing.Imaging.Pdf;
using RalsaLin.Office.Drawing.Imaging.PixelConverters;
using RalsaLin.Office.Drawing.Imaging.Pixels;
using RalsaLin.Office.Drawing.Imaging.Png;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Drawing.Imaging
{
    // PNG specification: https://github.com/ImageMagick/ImageMagick/files/4700564/Portable_Network_Graphics_Specification__Version_1.2.pdf

    sealed class PngBitmapDecoder : BitmapDecoder<PngPixelFormat>, IPdfSpecializedBitmapDecoder
    {
        #region Fields (13) 

        /// <summary>
        /// Image size from IHDR, in pixels. The constructor rejects zero or negative values, so the
        /// stride arithmetic throughout can treat both as positive.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int height;
        /// <summary>
        /// Bit depth and colour type from IHDR. It is assigned only when an IHDR chunk is seen, and
        /// the later chunk cases test its colour type.
        /// </summary>
        private readonly PngPixelFormat pixelFormat;
        /// <summary>
        /// Filled from PLTE only for indexed images, one opaque entry per three data bytes. tRNS
        /// may later give entries their opacity. Stays null for other colour types.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Color[] palette;
        /// <summary>
        /// The zlib-compressed ICC profile bytes from iCCP, exactly as stored. GetColorProfile
        /// inflates them, while the PDF path hands them on still compressed.
        /// </summary>
        private readonly byte[] compressedColorProfile;
        /// <summary>
        /// Set only when an sRGB chunk is present. The PDF path drops it whenever a colour profile
        /// is also present.
        /// </summary>
        private readonly ColorRenderingIntent? renderingIntent;
        /// <summary>
        /// tRNS key colour as 16-bit values: one for greyscale, three (red, green, blue) for
        /// truecolour. Null when there is no tRNS chunk or the colour type has no key.
        /// </summary>
        private readonly int[] maskColor;
        /// <summary>
        /// Per-entry alpha from tRNS for indexed images, never longer than the palette. It is set
        /// back to null when every entry read is 0xff, which sends ReadIndexed down its opaque
        /// path.
        /// </summary>
        private readonly byte[] paletteAlpha;

        #endregion Fields 

        #region Properties (1) 

        /// <summary>
        /// True only when IHDR names compression method 0, filter method 0 and no interlacing; any
        /// other combination leaves it false.
        /// </summary>
        public bool CanReadPixels { get; }

        #endregion Properties 

        #region Constructors (1) 

        /// <summary>
        /// Makes a single pass over the chunks and fills the readonly fields. The field
        /// initializers declared further down run before this body, so dataChunks already exists
        /// and dpiX and dpiY start as NaN. Each case reads from the current position, which
        /// EnumerateChunks leaves at the chunk's data. Bytes a case leaves unread are skipped
        /// because the enumerator seeks to the next chunk itself. PLTE must follow IHDR, and tRNS
        /// must follow PLTE, for their checks to see the colour type and the palette.
        /// </summary>
        internal PngBitmapDecoder(Stream stream)
            : base(stream, BitmapEncodingFormat.Png)
        {
            // We'll implement our own format conversions for WIC only, not for PDF.
            this.PreferNativePixelFormatConversion = false;
            foreach (var chunk in EnumerateChunks(stream, 0, stream.Length))
            {
                switch (chunk.ChunkType)
                {
                    // IHDR data holds width and height as big-endian 32-bit integers, then one
                    // byte each for bit depth, colour type, compression, filter and interlace
                    // method.
                    case PngChunkType.IHDR:
                        this.width = stream.ReadInt32BE();
                        this.height = stream.ReadInt32BE();
                        if (this.width <= 0 || this.height <= 0)
                        {
                            throw new InvalidDataException("Invalid PNG image size.");
                        }
                        this.pixelFormat = new PngPixelFormat(stream.ReadByte(), (PngColorType)stream.ReadByte());
                        // The && chain stops at the first non-zero byte and leaves the later bytes
                        // unread, which is harmless because the enumerator seeks past the chunk.
                        // Any non-zero method leaves CanReadPixels false and changes minPdfVersion
                        // from its default of 12 to 0.
                        if (stream.ReadByte() == 0 && // 0 = deflate
                            stream.ReadByte() == 0 && // 0 = adaptive
                            stream.ReadByte() == 0) // 0 = noninterlaced
                        {
                            this.CanReadPixels = true;
                        }
                        else
                        {
                            this.minPdfVersion = 0;
                        }
                        break;
                    case PngChunkType.PLTE:
                        // Palettes are kept only for indexed images, so a suggested palette in a
                        // truecolour image is ignored. Each entry is three bytes (red, green,
                        // blue), so a 768-byte chunk gives 256 opaque colours. A trailing partial
                        // entry is dropped by the integer division.
                        if (this.pixelFormat.ColorType == PngColorType.Indexed)
                        {
                            this.palette = new Color[chunk.Length / 3];
                            for (int i = 0; i < this.palette.Length; ++i)
                            {
                                this.palette[i] = new Color(0xff, (byte)stream.ReadByte(), (byte)stream.ReadByte(), (byte)stream.ReadByte());
                            }
                        }
                        break;
                    case PngChunkType.IDAT:
                        // Only the chunk's position and length are kept, and the compressed data
                        // is read on demand. The source stream must therefore stay open and
                        // unchanged while pixels or PDF data are still being read.
                        this.dataChunks.Add(chunk);
                        break;
                    case PngChunkType.tRNS:
                        switch (this.pixelFormat.ColorType)
                        {
                            // For greyscale the chunk holds one big-endian 16-bit grey key. For
                            // truecolour it holds three keys: red, green, blue.
                            case PngColorType.Greyscale:
                                this.maskColor = new int[] { stream.ReadUInt16BE() };
                                break;
                            case PngColorType.Truecolor:
                                this.maskColor = new int[] { stream.ReadUInt16BE(), stream.ReadUInt16BE(), stream.ReadUInt16BE() };
                                break;
                            case PngColorType.Indexed:
                                // Palette alpha is applied to palette entries, so a tRNS chunk
                                // seen before PLTE is ignored.
                                if (this.palette == null)
                                {
                                    break;
                                }
                                bool alphaIsUsed = false;
                                // Alpha bytes beyond the palette are never read, and entries
                                // beyond the chunk length keep full opacity. Example: a 16-entry
                                // palette with a 4-byte tRNS gives a 4-byte paletteAlpha.
                                this.paletteAlpha = new byte[Math.Min(chunk.Length, this.palette.Length)];
                                for (int i = 0; i < this.paletteAlpha.Length; ++i)
                                {
                                    byte paletteAlphaItem = (byte)stream.ReadByte();
                                    this.paletteAlpha[i] = paletteAlphaItem;
                                    // The opacity is also folded into the palette itself, so
                                    // GetPalette returns colours with alpha. alphaIsUsed records
                                    // whether any entry is not fully opaque.
                                    if (paletteAlphaItem != 0xff)
                                    {
                                        this.palette[i] = this.palette[i].SetOpacity(paletteAlphaItem);
                                        alphaIsUsed = true;
                                    }
                                }
                                if (!alphaIsUsed)
                                {
                                    this.paletteAlpha = null;
                                }
                                break;
                        }
                        break;
                    case PngChunkType.iCCP:
                        // iCCP data is a null-terminated profile name, one compression method
                        // byte, then the zlib profile. The method byte is read and ignored.
                        var profileName = stream.ReadByteStringNullTerminated();
                        stream.ReadByte();
                        // The 2 covers the name's terminator and the method byte. For a 50-byte
                        // chunk with a 4-byte name, the profile is 44 bytes. A negative result
                        // means the name ran past the end of the chunk.
                        int compressedColorProfileLength = chunk.Length - profileName.Length - 2;
                        if (compressedColorProfileLength < 0)
                        {
                            throw new InvalidDataException("Invalid iCCP chunk length.");
                        }
                        this.compressedColorProfile = new byte[compressedColorProfileLength];
                        stream.ReadByteArray(this.compressedColorProfile);
                        break;
                    case PngChunkType.sRGB:
                        // The single data byte is cast straight to ColorRenderingIntent.
                        this.renderingIntent = (ColorRenderingIntent)stream.ReadByte();
                        break;
                    case PngChunkType.pHYs:
                        // pHYs stores pixels per unit for x and y, then a unit byte where 1 means
                        // metre. Only then are the values turned into dots per inch by multiplying
                        // by 0.0254 metres per inch, so 3780 per metre gives 96.012 dpi. Any other
                        // unit leaves both values NaN.
                        int pixelsPerUnitX = stream.ReadInt32BE();
                        int pixelsPerUnitY = stream.ReadInt32BE();
                        if (stream.ReadByte() == 1)
                        {
                            this.dpiX = pixelsPerUnitX * 0.0254;
                            this.dpiY = pixelsPerUnitY * 0.0254;
                        }
                        break;
                }
            }
        }

        #endregion Constructors 

        #region Methods (28) 

        /// <summary>
        /// Lazily yields each chunk, starting at streamPosition, after checking the eight-byte PNG
        /// signature; if it doesn't match, nothing is yielded. Each PngChunk records the offset of
        /// its length field, so its data starts at Offset + 8. While the caller handles a chunk,
        /// the stream sits at that data. Because the iterator reseeks after each yield, the caller
        /// may read any part of the data, or none of it.
        /// </summary>
        internal static IEnumerable<PngChunk> EnumerateChunks(Stream stream, long streamPosition, long streamLength)
        {
            var oldStreamPosition = stream.Position;
            stream.Position = streamPosition;
            if (stream.ReadByteString("\u0089PNG\r\n\u001A\n", false))
            {
                long position = stream.Position;
                while (position < streamLength)
                {
                    // Each chunk starts with a big-endian 4-byte length and a 4-byte type code,
                    // which is read straight into the PngChunkType enum.
                    int length = stream.ReadInt32BE();
                    // A negative length, which is a stored value at or above 2^31 read as signed,
                    // ends the walk rather than moving the position backwards.
                    if (length < 0)
                    {
                        break;
                    }
                    yield return new PngChunk(position, length, (PngChunkType)stream.ReadInt32BE());
                    // 12 covers the length field, the type field and the trailing 4-byte CRC.
                    // Example: a 13-byte IHDR starting at offset 8 puts the next chunk at offset
                    // 33.
                    position += 12 + length;
                    stream.Position = position;
                }
            }
            // Runs once the loop ends, putting the caller's stream back where it was before
            // enumeration began.
            stream.Position = oldStreamPosition;
        }

        /// <summary>
        /// A single frame: GetSize, GetResolution, GetPalette and the other per-frame members
        /// ignore frameIndex.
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

        /// <summary>
        /// Returns NaN for both axes unless a pHYs chunk with metre units was read.
        /// </summary>
        protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
        {
            dpiX = this.dpiX;
            dpiY = this.dpiY;
        }

        protected override Color[] GetPalette(int frameIndex)
        {
            return this.palette;
        }

        /// <summary>
        /// Inflates the stored iCCP data on every call and returns a fresh array, or null when the
        /// image has no profile.
        /// </summary>
        protected override byte[] GetColorProfile(int frameIndex)
        {
            if (this.compressedColorProfile != null)
            {
                using (var compressedStream = new MemoryStream(this.compressedColorProfile))
                using (var decompressedStream = new ZLibReadOnlyStream(compressedStream, false))
                {
                    return decompressedStream.ToArray();
                }
            }
            return null;
        }

        protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex)
        {
            return null;
        }

        // https://www.w3.org/TR/PNG-Decoders.html

        internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
        {
            // Re-encodes the chosen frame in the requested pixel format into a memory stream and
            // parses the result again, so the clone has its own chunk list and stream. The
            // encoder's using block ends before the stream is rewound and parsed.
            var stream = new MemoryStream();
            using (var bitmapEncoder = new PngBitmapEncoder(stream))
            {
                bitmapEncoder.WriteFrame(this.Frames[frameIndex], null, pixelFormat, null, null);
            }
            stream.Position = 0;
            return new PngBitmapDecoder(stream);
        }

        protected override IDictionary<PngPixelFormat, BitmapPixelFormat> FromNativePixelFormatMap
        {
            get
            {
                return fromNativePixelFormatMap;
            }
        }

        protected override BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat> ToNativePixelFormatMap
        {
            get
            {
                return toNativePixelFormatMap;
            }
        }

        protected override HashSet<Mapping> BuggyNativePixelFormatConversions
        {
            get
            {
                // Technically, this shouldn't happen since we don't read any warppers with PreferNativePixelFormatConversion set to false.
                throw new NotSupportedException();
            }
        }

        protected override int GetBitsPerPixel(PngPixelFormat pixelFormat)
        {
            return pixelFormat.BitsPerPixel;
        }

        protected override PngPixelFormat GetNativePixelFormat(int frameIndex)
        {
            return this.pixelFormat;
        }

        /// <summary>
        /// Always decodes the whole image. For an empty rect, the rows go straight into buffer.
        /// Otherwise the full image is decoded into a rented array and the rect is cropped into
        /// buffer. Grey-with-alpha images are then expanded in place, so buffer must be large
        /// enough for the wider format that fromNativePixelFormatMap names.
        /// </summary>
        protected override bool ReadPixelsNative(int frameIndex, ArraySegment<byte> buffer, PngPixelFormat pixelFormat, Int32Rect rect, ArrayPool<byte> arrayPool)
        {
            // Since IDAT chunking does not correspond to scanline boundaries, we cannot parallelize decoding without doing work twice.

            if (rect.IsEmpty)
            {
                using (var stream = this.OpenReadPixelsNative())
                {
                    stream.ReadByteArray(buffer.Array, buffer.Offset, buffer.Count);
                }
            }
            else
            {
                // Despite its name, this is the size of the whole decoded image: one row's stride
                // times the height. Example: 8-bit grey with alpha, 100 pixels wide and 50 high,
                // has a 200-byte stride and needs 10000 bytes.
                int bufferStride = pixelFormat.BitsPerPixel.GetStride(this.width) * this.height;
                var rentedBuffer = arrayPool.Rent(bufferStride);
                try
                {
                    using (var stream = this.OpenReadPixelsNative())
                    {
                        stream.ReadByteArray(rentedBuffer, 0, bufferStride);
                    }
                    // The crop reads from a full-width image, so it uses the decoder's own width
                    // together with the bits per pixel of the requested format.
                    BitmapCropper.Crop(rentedBuffer, 0, buffer.Array, buffer.Offset, this.width, rect, pixelFormat.BitsPerPixel);
                }
                finally
                {
                    // Returned in finally so the pool gets the array back even when inflating or
                    // cropping throws.
                    arrayPool.Return(rentedBuffer);
                }
            }

            // The converter is chosen from the decoder's own format, not from the pixelFormat
            // argument. Only grey with alpha has one, widening each 2- or 4-byte pixel to 4 or 8
            // bytes over the width and height actually written.
            var nativeConverter = GetNativePixelFormatConverter(this.pixelFormat);
            if (nativeConverter != null)
            {
                nativeConverter.Convert(buffer.Array, buffer.Offset, rect.IsEmpty ? this.width : rect.Width, rect.IsEmpty ? this.height : rect.Height);
            }

            return true;
        }

        /// <summary>
        /// Puts PngFilterReadOnlyStream over the inflated data, using the channel count, bit depth
        /// and width, so callers read rows with the filters reversed. The PDF readers below size
        /// their reads from this stream as plain pixels with no filter-type byte per row, for
        /// example 2 × w × h for 8-bit grey with alpha.
        /// </summary>
        private Stream OpenReadPixelsNative()
        {
            var pixelFormat = this.pixelFormat;
            return new PngFilterReadOnlyStream(pixelFormat.Colors, this.pixelFormat.BitDepth, this.width, this.OpenReadPixelsNativeUnfiltered(), false);
        }

        /// <summary>
        /// The IDAT chunks together form one zlib stream. Their data ranges (Offset + 8, Length)
        /// are therefore stitched into one view over the source stream and inflated. The result is
        /// still filtered: each row begins with its filter-type byte, giving (1 + bytes per row) ×
        /// h bytes, which the PDF paths can pass on under PNG predictors.
        /// </summary>
        private Stream OpenReadPixelsNativeUnfiltered()
        {
            return new ZLibReadOnlyStream(new ChunkedViewReadOnlyStream(this.dataChunks.ConvertAll(c => new KeyValuePair<long, long>(c.Offset + 8, c.Length)).ToArray(), this.Stream, true), false);
        }

        /// <summary>
        /// Only 8- and 16-bit grey with alpha need widening, matching their Bgra32 and Rgba64
        /// entries in fromNativePixelFormatMap. Every other format returns null and is used as
        /// decoded.
        /// </summary>
        private static BitmapPixelFormatConverter GetNativePixelFormatConverter(PngPixelFormat pixelFormat)
        {
            if (pixelFormat.ColorType == PngColorType.GreyscaleWithAlpha)
            {
                switch (pixelFormat.BitDepth)
                {
                    case 8:
                        return BitmapPixelFormatConverter.Gray8AToBgra32;
                    case 16:
                        return BitmapPixelFormatConverter.Gray16AToRgba64;
                }
            }
            return null;
        }

        /// <summary>
        /// Maps each PNG colour type and bit depth to the pixel format handed to callers. Most
        /// entries describe the decoded byte layout directly. The two grey-with-alpha entries name
        /// the wider format that ReadPixelsNative converts them into. Combinations not listed, such
        /// as 16-bit indexed, have no entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<PngPixelFormat, BitmapPixelFormat> fromNativePixelFormatMap = new Dictionary<PngPixelFormat, BitmapPixelFormat>() {
            // https://www.w3.org/TR/PNG-DataRep.html#DR.Gray
            { new PngPixelFormat(PngColorType.Greyscale, 1), BitmapPixelFormat.BlackWhite },
            { new PngPixelFormat(PngColorType.Greyscale, 2), BitmapPixelFormat.Gray2 },
            { new PngPixelFormat(PngColorType.Greyscale, 4), BitmapPixelFormat.Gray4 },
            { new PngPixelFormat(PngColorType.Greyscale, 8), BitmapPixelFormat.Gray8 },
            { new PngPixelFormat(PngColorType.Greyscale, 16), BitmapPixelFormat.Gray16 },

            // https://www.w3.org/TR/PNG-DataRep.html#DR.Indexed
            { new PngPixelFormat(PngColorType.Indexed, 1), BitmapPixelFormat.Indexed1 },
            { new PngPixelFormat(PngColorType.Indexed, 2), BitmapPixelFormat.Indexed2 },
            { new PngPixelFormat(PngColorType.Indexed, 4), BitmapPixelFormat.Indexed4 },
            { new PngPixelFormat(PngColorType.Indexed, 8), BitmapPixelFormat.Indexed8 },

            // https://www.w3.org/TR/PNG-DataRep.html#DR.Truecolour
            { new PngPixelFormat(PngColorType.Truecolor, 8), BitmapPixelFormat.Rgb24 },
            // https://www.w3.org/TR/PNG-Decoders.html#Decoders-GRAYA
            // https://www.w3.org/TR/PNG-DataRep.html#DR.Alpha
            // https://www.w3.org/TR/PNG-Decoders.html#Decoders-RGBA
            { new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormat.Bgra32 },
            { new PngPixelFormat(PngColorType.Truecolor, 16), BitmapPixelFormat.Rgb48 },
            { new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormat.Rgba64 },

            { new PngPixelFormat(PngColorType.GreyscaleWithAlpha, 8), BitmapPixelFormat.Bgra32 },
            { new PngPixelFormat(PngColorType.GreyscaleWithAlpha, 16), BitmapPixelFormat.Rgba64 },
        };

        /// <summary>
        /// Maps a requested pixel format to the PNG format it is stored as, with an optional
        /// converter for the difference. PNG keeps colour samples in red-green-blue order and
        /// 16-bit samples big-endian, hence the channel and byte swaps. Premultiplied formats
        /// compose an extra premultiplication step. Cmyk32, which PNG lacks, goes through 24-bit
        /// truecolour.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat> toNativePixelFormatMap = new BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>() {
            // https://www.w3.org/TR/PNG-DataRep.html#DR.Gray
            { BitmapPixelFormat.BlackWhite, new PngPixelFormat(PngColorType.Greyscale, 1) },
            { BitmapPixelFormat.Gray2, new PngPixelFormat(PngColorType.Greyscale, 2) },
            { BitmapPixelFormat.Gray4, new PngPixelFormat(PngColorType.Greyscale, 4) },
            { BitmapPixelFormat.Gray8, new PngPixelFormat(PngColorType.Greyscale, 8) },
            { BitmapPixelFormat.Gray16, new PngPixelFormat(PngColorType.Greyscale, 16), BitmapPixelFormatConverter.EndiannessSwap16 },

            // https://www.w3.org/TR/PNG-DataRep.html#DR.Indexed
            { BitmapPixelFormat.Indexed1, new PngPixelFormat(PngColorType.Indexed, 1) },
            { BitmapPixelFormat.Indexed2, new PngPixelFormat(PngColorType.Indexed, 2) },
            { BitmapPixelFormat.Indexed4, new PngPixelFormat(PngColorType.Indexed, 4) },
            { BitmapPixelFormat.Indexed8, new PngPixelFormat(PngColorType.Indexed, 8) },

            // https://www.w3.org/TR/PNG-DataRep.html#DR.Truecolour
            { BitmapPixelFormat.Rgb24, new PngPixelFormat(PngColorType.Truecolor, 8) },
            // https://www.w3.org/TR/PNG-Decoders.html#Decoders-BGRA
            // https://www.w3.org/TR/PNG-DataRep.html#DR.Alpha
            // https://www.w3.org/TR/PNG-Decoders.html#Decoders-RGBA
            { BitmapPixelFormat.Bgra32, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormatConverter.Rb32Swap },
            { BitmapPixelFormat.Pbgra32, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rb32Swap, BitmapPixelFormatConverter.Bgra32ToPbgra32) },
            { BitmapPixelFormat.Rgb48, new PngPixelFormat(PngColorType.Truecolor, 16), BitmapPixelFormatConverter.EndiannessSwap48 },
            { BitmapPixelFormat.Rgba64, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormatConverter.EndiannessSwap64 },
            { BitmapPixelFormat.Prgba64, new PngPixelFormat(PngColorType.TruecolorWithAlpha, 16), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.EndiannessSwap64, BitmapPixelFormatConverter.Rgba64ToPrgba64) },

            // Not supported in PNG
            { BitmapPixelFormat.Cmyk32, new PngPixelFormat(PngColorType.Truecolor, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgb24ToRgb32, BitmapPixelFormatConverter.Rgb32ToCmyk32) },
        };

        #endregion Methods 

        #region Nested Classes (21) 

        /// <summary>
        /// Shrinks still-filtered 16-bit grey rows to 8-bit rows in place, keeping each row's
        /// filter byte and the high byte of each sample. PNG filters work byte by byte against the
        /// same byte one pixel earlier, so the high bytes alone still form a valid filtered 8-bit
        /// stream. Rows go from 1 + 2w to 1 + w bytes. The write index never overtakes the read
        /// index, so one array serves as input and output.
        /// </summary>
        private sealed class UnfilteredGray16ToUnfilteredGray8Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16ToUnfilteredGray8Converter();

            #endregion Instance 

            #region Methods (2) 

            /// <summary>
            /// Size of one input row: a filter byte plus two bytes per pixel, so width 10 gives 21.
            /// </summary>
            public override int GetStride(int width)
            {
                return 1 + 2 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Copy filters.
                    p[write++] = p[read++];
                    // Discard least sighnificant byte.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        read += 2;
                        ++write;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Builds a one-bit mask from plain 16-bit grey samples with no filter bytes, setting the
        /// bit where a sample equals the tRNS key. The bits are written from offset over the input.
        /// Each output byte covers eight 2-byte samples, so writing stays behind reading. HasMask
        /// becomes true once any pixel matches, and each row is finished with Pad(1) before the
        /// next begins.
        /// </summary>
        private sealed class Gray16WithMaskColorToA1Converter : BitmapPixelFormatConverter
        {
            #region Fields (3) 

            private readonly byte maskColor0;
            private readonly byte maskColor1;
            private bool hasMask;

            #endregion Fields 

            #region Constructors (1) 

            public Gray16WithMaskColorToA1Converter(int maskColor)
            {
                // Splits the key into high and low bytes to match PNG's big-endian samples, so a
                // key of 0x1234 is compared as 0x12 and then 0x34.
                this.maskColor0 = (byte)(maskColor >> 8);
                this.maskColor1 = (byte)maskColor;
            }

            #endregion Constructors 

            #region Properties (1) 

            public bool HasMask
            {
                get
                {
                    return this.hasMask;
                }
            }

            #endregion Properties 

            #region Methods (1) 

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = offset;
                var a1Pixel = new Pixel1(p, offset, 7);
                for (int y = 0; y < height; y++)
                {
                    for (int x = 0; x < width; x++)
                    {
                        if (p[stride] == this.maskColor0 && p[stride + 1] == this.maskColor1)
                        {
                            a1Pixel.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                        {
                            a1Pixel.Channel = 0;
                        }
                        stride += 2;
                        a1Pixel.MoveNext();
                    }
                    a1Pixel.Pad(1);
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Like the grey version, this keeps each row's filter byte and the high byte of red, green
        /// and blue (bytes 0, 2 and 4 of each 6-byte pixel). It shrinks filtered rows in place from
        /// 1 + 6w to 1 + 3w bytes.
        /// </summary>
        private sealed class UnfilteredRgb48ToUnfilteredRgb24Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgb48ToUnfilteredRgb24Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                return 1 + 6 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Copy filters.
                    p[write++] = p[read++];
                    // Discard least sighnificant byte.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 2];
                        p[write + 2] = p[read + 4];
                        read += 6;
                        write += 3;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Three-channel counterpart of the grey mask builder: a pixel is masked only when all six
        /// big-endian bytes match the red, green and blue keys.
        /// </summary>
        private sealed class Rgb48WithMaskColorToA1Converter : BitmapPixelFormatConverter
        {
            #region Fields (7) 

            private readonly byte maskColorRed0;
            private readonly byte maskColorRed1;
            private readonly byte maskColorGreen0;
            private readonly byte maskColorGreen1;
            private readonly byte maskColorBlue0;
            private readonly byte maskColorBlue1;
            private bool hasMask;

            #endregion Fields 

            #region Constructors (1) 

            public Rgb48WithMaskColorToA1Converter(int maskColorRed, int maskColorGreen, int maskColorBlue)
            {
                this.maskColorRed0 = (byte)(maskColorRed >> 8);
                this.maskColorRed1 = (byte)maskColorRed;
                this.maskColorGreen0 = (byte)(maskColorGreen >> 8);
                this.maskColorGreen1 = (byte)maskColorGreen;
                this.maskColorBlue0 = (byte)(maskColorBlue >> 8);
                this.maskColorBlue1 = (byte)maskColorBlue;
            }

            #endregion Constructors 

            #region Properties (1) 

            public bool HasMask
            {
                get
                {
                    return this.hasMask;
                }
            }

            #endregion Properties 

            #region Methods (1) 

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = offset;
                var a1Pixel = new Pixel1(p, offset, 7);
                for (int y = 0; y < height; y++)
                {
                    for (int x = 0; x < width; x++)
                    {
                        if (p[stride] == this.maskColorRed0 && p[stride + 1] == this.maskColorRed1 && p[stride + 2] == this.maskColorGreen0 && p[stride + 3] == this.maskColorGreen1 && p[stride + 4] == this.maskColorBlue0 && p[stride + 5] == this.maskColorBlue1)
                        {
                            a1Pixel.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                        {
                            a1Pixel.Channel = 0;
                        }
                        stride += 6;
                        a1Pixel.MoveNext();
                    }
                    a1Pixel.Pad(1);
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Splits still-filtered 8-bit grey-with-alpha rows into a grey block at offset and an
        /// alpha block right after the input, at offset + (1 + 2w) × h. Each output row copies the
        /// input row's filter byte. Every byte's filter refers to the same channel one pixel
        /// earlier, so both halves remain valid filtered streams.
        /// </summary>
        private sealed class UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                // Per-row room for the input and the alpha output together: (1 + 2w) + (1 + w).
                // Example: w = 2, h = 1 reads 5 bytes, writes grey to bytes 0–2 and alpha to bytes
                // 5–7, and so needs 8 = 2 + 3 × 2.
                return 2 + 3 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset, write2 = offset + (1 + 2 * width) * height; y < height; y++)
                {
                    // Copy filters.
                    var f = p[read++];
                    p[write++] = f;
                    p[write2++] = f;
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write2] = p[read + 1];
                        read += 2;
                        ++write;
                        ++write2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Turns plain grey-with-alpha pixels into opaque grey plus a one-bit mask. Grey values are
        /// packed from offset, one byte per pixel, and mask bits go to offset + 2wh, just past the
        /// input. Fully transparent pixels set a mask bit and keep their grey. Opaque ones copy
        /// through. Partly transparent ones are blended with the backdrop when blending is on, and
        /// copied unchanged otherwise.
        /// </summary>
        private sealed class Gray8AToGray8WithBackdropColorAndA1Converter : BitmapPixelFormatConverter
        {
            #region Fields (3) 

            private readonly bool blend;
            private readonly byte backdrop;
            private bool hasMask;

            #endregion Fields 

            #region Constructors (1) 

            public Gray8AToGray8WithBackdropColorAndA1Converter(bool blend, Color backdropColor)
            {
                this.blend = blend;
                // The backdrop is used only when it is a grey colour (red, green and blue equal)
                // whose ARGB can be read. Otherwise backdrop stays 0, even with blend set.
                if (blend && backdropColor.TryGetArgb(out var alpha, out var red, out var green, out var blue) && red == green && red == blue)
                {
                    this.backdrop = red;
                }
            }

            #endregion Constructors 

            #region Properties (1) 

            public bool HasMask
            {
                get
                {
                    return this.hasMask;
                }
            }

            #endregion Properties 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                // Per row: two input bytes per pixel, plus one row of mask bits stored after the
                // whole input.
                return 2 * width + ((1).GetStride(width));
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = offset;
                int stride2 = offset;
                var pixel = new Pixel1(p, offset + 2 * width * height, 7);
                for (int y = 0; y < height; y++)
                {
                    for (int x = 0; x < width; x++)
                    {
                        var alpha = p[stride + 1];
                        if (alpha == byte.MinValue)
                        {
                            p[stride2] = p[stride];
                            pixel.Channel = 1;
                            this.hasMask = true;
                        }
                        else
                        {
                            if (alpha == byte.MaxValue)
                            {
                                p[stride2] = p[stride];
                            }
                            else if (this.blend)
                            {
                                // Example: alpha 128 over backdrop 255 with grey 0 gives 0.498 ×
                                // 255 + 0 + 0.5 = 127.5, which the byte cast truncates to 127.
                                var alphaFraction = alpha / 255d;
                                var alphaFractionInverse = 1 - alphaFraction;
                                p[stride2] = unchecked((byte)(alphaFractionInverse * this.backdrop + alphaFraction * p[stride] + 0.5));
                            }
                            else
                            {
                                p[stride2] = p[stride];
                            }
                            pixel.Channel = 0;
                        }
                        stride += 2;
                        ++stride2;
                        pixel.MoveNext();
                    }
                    pixel.Pad(1);
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// 16-bit version of the grey/alpha splitter. Grey rows of 1 + 2w bytes stay at offset, and
        /// alpha rows of the same size go to offset + (1 + 4w) × h, each carrying the original
        /// filter byte.
        /// </summary>
        private sealed class UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                // Input row 1 + 4w plus alpha row 1 + 2w, so width 10 needs 62 bytes per row.
                return 2 + 6 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset, write2 = offset + (1 + 4 * width) * height; y < height; y++)
                {
                    // Copy filters.
                    var f = p[read++];
                    p[write++] = f;
                    p[write2++] = f;
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 1];
                        p[write2] = p[read + 2];
                        p[write2 + 1] = p[read + 3];
                        read += 4;
                        write += 2;
                        write2 += 2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Splits still-filtered RGBA rows into RGB rows of 1 + 3w bytes at offset and alpha rows
        /// of 1 + w bytes at offset + (1 + 4w) × h, copying each row's filter byte into both.
        /// </summary>
        private sealed class UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                // Input row 1 + 4w plus alpha row 1 + w, so w = 10 needs 52 bytes per row.
                return 2 + 5 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset, write2 = offset + (1 + 4 * width) * height; y < height; y++)
                {
                    // Copy filters.
                    var f = p[read++];
                    p[write++] = f;
                    p[write2++] = f;
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 1];
                        p[write + 2] = p[read + 2];
                        p[write2] = p[read + 3];
                        read += 4;
                        write += 3;
                        ++write2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// 16-bit RGBA splitter. RGB rows of 1 + 6w bytes stay at offset, and alpha rows of 1 + 2w
        /// bytes go after the 1 + 8w byte input rows.
        /// </summary>
        private sealed class UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                // (1 + 8w) + (1 + 2w): the input row plus its alpha row.
                return 2 + 10 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset, write2 = offset + (1 + 8 * width) * height; y < height; y++)
                {
                    // Copy filters.
                    var f = p[read++];
                    p[write++] = f;
                    p[write2++] = f;
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 1];
                        p[write + 2] = p[read + 2];
                        p[write + 3] = p[read + 3];
                        p[write + 4] = p[read + 4];
                        p[write + 5] = p[read + 5];
                        p[write2] = p[read + 6];
                        p[write2 + 1] = p[read + 7];
                        read += 8;
                        write += 6;
                        write2 += 2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Keeps the filter byte and the high bytes of grey and alpha (bytes 0 and 2 of each 4-byte
        /// pixel). This turns filtered 16-bit rows into filtered 8-bit rows of 1 + 2w bytes in
        /// place, the layout the 8-bit splitter expects.
        /// </summary>
        private sealed class UnfilteredGray16AToUnfilteredGray8AConverter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredGray16AToUnfilteredGray8AConverter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                return 1 + 4 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Copy filters.
                    var f = p[read++];
                    p[write++] = f;
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 2];
                        read += 4;
                        write += 2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Same byte selection on plain pixels with no filter bytes: 4w bytes per row become 2w.
        /// </summary>
        private sealed class Gray16AToGray8AConverter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new Gray16AToGray8AConverter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                return 4 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Copy bytes.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 2];
                        read += 4;
                        write += 2;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Keeps the filter byte and bytes 0, 2, 4 and 6 of each 8-byte pixel, the high byte of
        /// each channel, so filtered rows go from 1 + 8w to 1 + 4w bytes.
        /// </summary>
        private sealed class UnfilteredRgba64ToUnfilteredRgba32Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new UnfilteredRgba64ToUnfilteredRgba32Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                return 1 + 8 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Copy filters.
                    p[write++] = p[read++];
                    // Discard least sighnificant byte.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 2];
                        p[write + 2] = p[read + 4];
                        p[write + 3] = p[read + 6];
                        read += 8;
                        write += 4;
                    }
                }
            }

            #endregion Methods 
        }

        /// <summary>
        /// Plain-pixel version with no filter bytes: 8w bytes per row become 4w.
        /// </summary>
        private sealed class Rgba64ToRgba32Converter : BitmapPixelFormatConverter
        {
            #region Instance (1) 

            public static readonly BitmapPixelFormatConverter Instance = new Rgba64ToRgba32Converter();

            #endregion Instance 

            #region Methods (2) 

            public override int GetStride(int width)
            {
                return 8 * width;
            }

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int y = 0, read = offset, write = offset; y < height; y++)
                {
                    // Discard least sighnificant byte.
                    for (int x = 0; x < width; x++)
                    {
                        p[write] = p[read];
                        p[write + 1] = p[read + 2];
                        p[write + 2] = p[read + 4];
                        p[write + 3] = p[read + 6];
                        read += 8;
                        write += 4;
                    }
                }
            }

            #endregion Methods 
        }

        #endregion Nested Classes 

        #region Interface Implementations 

        #region IPdfSpecializedBitmapDecoder

        /// <summary>
        /// NaN stands for no known resolution. Only a pHYs chunk in metres replaces it, and the
        /// same holds for dpiY.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiX = double.NaN;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double dpiY = double.NaN;

        /// <summary>
        /// Reported through MinPdfVersion. The constructor sets it to 0 when IHDR names a non-zero
        /// compression, filter or interlace method.
        /// </summary>
        private readonly int minPdfVersion = 12;

        /// <summary>
        /// IDAT chunks in stream order. Their data, concatenated, is the image's single zlib
        /// stream, so the order must be kept.
        /// </summary>
        private readonly List<PngChunk> dataChunks = new List<PngChunk>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.MinPdfVersion
        {
            get
            {
                return this.minPdfVersion;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Width
        {
            get
            {
                return this.width;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfSpecializedBitmapDecoder.Height
        {
            get
            {
                return this.height;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiX
        {
            get
            {
                return this.dpiX;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IPdfSpecializedBitmapDecoder.DpiY
        {
            get
            {
                return this.dpiY;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        byte[] IPdfSpecializedBitmapDecoder.XmpMetadata
        {
            get
            {
                return null;
            }
        }

        bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex)
        {
            // Accepts only frame 0, the single frame.
            return frameIndex == 0;
        }

        byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed)
        {
            // Unlike the protected GetColorProfile, this hands out the stored array still
            // zlib-compressed. The flag is true whenever a profile exists.
            isZlibCompressed = this.compressedColorProfile != null;
            return this.compressedColorProfile;
        }

        /// <summary>
        /// Applies the shared image settings in a fixed order: colour space (with palette and
        /// profile), bits per component, then the rendering intent only when there is no profile,
        /// then the colour-key mask when one is given. Callers that build an explicit mask or soft
        /// mask pass null for maskColor.
        /// </summary>
        private static void SetColorSpaceBitsPerComponentIntentAndMaskColor(IPdfImage image, ColorSpaceType colorSpaceType, Color[] palette, byte[] compressedColorProfile, int bitsPerComponent, ColorRenderingIntent? renderingIntent, int[] maskColor)
        {
            image.SetColorSpace(colorSpaceType, palette, compressedColorProfile, compressedColorProfile != null);
            image.SetBitsPerComponent(bitsPerComponent);
            if (renderingIntent.HasValue && compressedColorProfile == null)
            {
                // This cannot be applied if compressed color profile is specified.
                image.SetIntent(renderingIntent.GetValueOrDefault());
            }
            if (maskColor != null)
            {
                image.SetMaskColor(maskColor);
            }
        }

        private void CopyData(IPdfImage image)
        {
            // Copies each IDAT chunk's data, skipping its 8-byte length and type header, straight
            // into the image's flate stream, unchanged and in order. This works because PNG data
            // already is one zlib stream of filtered rows. The arguments are 15 (the predictor
            // value for PNG filters chosen per row), the width, the channel count and the bit
            // depth.
            using (var writeStream = image.OpenWriteFlateDecode(15, this.width, this.pixelFormat.Colors, this.pixelFormat.BitDepth))
            {
                foreach (var chunk in this.dataChunks)
                {
                    this.Stream.Position = chunk.Offset + 8;
                    this.Stream.CopyToCount(writeStream, chunk.Length);
                }
            }
        }

        /// <summary>
        /// Grey at 1 to 8 bits goes through unchanged, with any tRNS key as the colour-key mask.
        /// </summary>
        private void ReadGreyscale(int bitDepth, IPdfImage image)
        {
            // https://www.adobe.com/content/dam/acom/en/devnet/actionscript/articles/PDF32000_2008.pdf#page=543 // mask can be 32 bit truecolor.
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, bitDepth, this.renderingIntent, this.maskColor);
            this.CopyData(image);
        }

        /// <summary>
        /// 16-bit grey is copied as stored; the dispatcher picks this only for version 15 and up.
        /// </summary>
        private void ReadGreyscale16(IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, 16, this.renderingIntent, this.maskColor);
            this.CopyData(image);
        }

        /// <summary>
        /// For versions below 15, writes 8-bit grey by keeping the high byte of each filtered
        /// sample. A tRNS key is compared against full 16-bit values in a filter-reversed copy in
        /// the buffer's second half. The result becomes an explicit one-bit mask rather than a
        /// colour key.
        /// </summary>
        private void ReadGreyscale16Downscaled(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, 8, this.renderingIntent, null);
            // Size of all filtered 16-bit rows, (1 + 2w) × h. It is doubled when a mask is needed,
            // so the copy fits after the original.
            int stride = UnfilteredGray16ToUnfilteredGray8Converter.Instance.GetStride(this.width) * this.height;
            var rentedBuffer = arrayPool.Rent(this.maskColor == null ? stride : stride * 2);
            try
            {
                using (var stream = this.OpenReadPixelsNativeUnfiltered())
                {
                    stream.ReadByteArray(rentedBuffer, 0, stride);
                }
                if (this.maskColor != null)
                {
                    // The copy must be made before the in-place shrink below, which overwrites the
                    // low bytes the key comparison needs.
                    Buffer.BlockCopy(rentedBuffer, 0, rentedBuffer, stride, stride);
                    PngFilterReadOnlyStream.Read(rentedBuffer, stride, this.width, this.height, 1, 16);
                    var pixelConverter = new Gray16WithMaskColorToA1Converter(this.maskColor[0]);
                    pixelConverter.Convert(rentedBuffer, stride, this.width, this.height);
                    if (pixelConverter.HasMask)
                    {
                        var maskImage = image.SetMask();
                        // The mask stream is opened with predictor 1 and -1 for the column, colour
                        // and bit counts, and the packed mask bits are written as they are.
                        using (var maskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                        {
                            maskWriteStream.Write(rentedBuffer, stride, (1).GetStride(width) * this.height);
                        }
                    }
                }
                UnfilteredGray16ToUnfilteredGray8Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 1, 8), false))
                {
                    // (1 + w) × h is the shrunk size: one filter byte plus one byte per pixel per
                    // row. The rows keep the original filters, which predictor 15 accepts.
                    writeStream.Write(rentedBuffer, 0, (1 + this.width) * this.height);
                }
            }
            finally
            {
                arrayPool.Return(rentedBuffer);
            }
        }

        /// <summary>
        /// 8-bit RGB is copied through, with any tRNS key as the colour-key mask.
        /// </summary>
        private void ReadTruecolor(IPdfImage image)
        {
            // https://www.adobe.com/content/dam/acom/en/devnet/actionscript/articles/PDF32000_2008.pdf#page=543 // mask can be 32 bit truecolor.
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 8, this.renderingIntent, this.maskColor);
            this.CopyData(image);
        }

        private void ReadTruecolor16(IPdfImage image)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 16, this.renderingIntent, this.maskColor);
            this.CopyData(image);
        }

        /// <summary>
        /// Same steps as the grey version with three channels. Filtered rows of 1 + 6w bytes shrink
        /// to 1 + 3w, and a key match needs all three 16-bit values to be equal.
        /// </summary>
        private void ReadTruecolor16Downscaled(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 8, this.renderingIntent, null);
            int stride = UnfilteredRgb48ToUnfilteredRgb24Converter.Instance.GetStride(this.width) * this.height;
            var rentedBuffer = arrayPool.Rent(this.maskColor == null ? stride : stride * 2);
            try
            {
                using (var stream = this.OpenReadPixelsNativeUnfiltered())
                {
                    stream.ReadByteArray(rentedBuffer, 0, stride);
                }
                if (this.maskColor != null)
                {
                    Buffer.BlockCopy(rentedBuffer, 0, rentedBuffer, stride, stride);
                    PngFilterReadOnlyStream.Read(rentedBuffer, stride, this.width, this.height, 3, 16);
                    var pixelConverter = new Rgb48WithMaskColorToA1Converter(this.maskColor[0], this.maskColor[1], this.maskColor[2]);
                    pixelConverter.Convert(rentedBuffer, stride, this.width, this.height);
                    if (pixelConverter.HasMask)
                    {
                        var maskImage = image.SetMask();
                        using (var maskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                        {
                            maskWriteStream.Write(rentedBuffer, stride, (1).GetStride(width) * this.height);
                        }
                    }
                }
                UnfilteredRgb48ToUnfilteredRgb24Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 3, 8), false))
                {
                    writeStream.Write(rentedBuffer, 0, (1 + 3 * this.width) * this.height);
                }
            }
            finally
            {
                arrayPool.Return(rentedBuffer);
            }
        }

        /// <summary>
        /// The image samples always come from CopyData at the end, so the indices stay as stored;
        /// the decoded buffer only builds a mask. With palette alpha, version 14 or more and
        /// transparency allowed, each index becomes its alpha in an 8-bit soft mask. Otherwise a
        /// one-bit mask marks transparent pixels, and a given backdrop colour can replace the
        /// palette. Without palette alpha the image is written opaque.
        /// </summary>
        private void ReadIndexed(int bitDepth, IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            if (this.paletteAlpha != null)
            {
                BitmapPixelFormatConverter pixelConverter;
                switch (bitDepth)
                {
                    case 1:
                        pixelConverter = BitmapPixelFormatConverter.Indexed1ToIndexed8;
                        break;
                    case 2:
                        pixelConverter = BitmapPixelFormatConverter.Indexed2ToIndexed8;
                        break;
                    case 4:
                        pixelConverter = BitmapPixelFormatConverter.Indexed4ToIndexed8;
                        break;
                    case 8:
                        pixelConverter = null;
                        break;
                    default:
                        System.Diagnostics.Debug.Fail("Invalid switch on " + bitDepth + "!");
                        pixelConverter = null;
                        break;
                }
                // w × h bytes holds one byte per pixel after expansion to 8-bit indices, which is
                // at least the packed size read first. Example: 1-bit width 10 reads 2 bytes per
                // row and expands them to 10.
                int a8Len = this.width * this.height;
                var rentedBuffer = arrayPool.Rent(a8Len);
                try
                {
                    using (var stream = this.OpenReadPixelsNative())
                    {
                        int stride = bitDepth.GetStride(this.width) * this.height;
                        stream.ReadByteArray(rentedBuffer, 0, stride);
                    }
                    if (pixelConverter != null)
                    {
                        // Expands packed indices in place to one byte each, so the alpha and mask
                        // converters can look up each pixel.
                        pixelConverter.Convert(rentedBuffer, 0, this.width, this.height);
                    }
                    // Soft masks need version 14 or more and the AllowTransparency option.
                    // Otherwise a one-bit mask, with optional backdrop flattening, is used.
                    if (options.Version >= 14 && options.AllowTransparency) // SMask
                    {
                        SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, this.palette, this.compressedColorProfile, bitDepth, this.renderingIntent, null);
                        var handler2 = new Indexed8ToA8Converter(this.paletteAlpha);
                        handler2.Convert(rentedBuffer, 0, this.width, this.height);
                        var smaskImage = image.SetSoftMask(8);
                        // The alpha bytes are plain values, so they are filtered anew with
                        // adaptive PNG filters before compression, matching predictor 15.
                        using (var stream = new PngFilterWriteOnlyStream(PngFilterType.Adaptive, 1, 8, this.width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), smaskImage.OpenWriteFlateDecode(15, this.width, 1, 8), false), false))
                        {
                            stream.Write(rentedBuffer, 0, a8Len);
                        }
                    }
                    else
                    {
                        // White fills in for the converter when no backdrop is given.
                        var backdropColor = options.BackdropColor ?? Colors.White;
                        var pixelConverter2 = new Indexed8ToA1Converter(this.palette, this.paletteAlpha, backdropColor);
                        pixelConverter2.Convert(rentedBuffer, 0, this.width, this.height);
                        // The converter's palette replaces the original only when the caller gave
                        // a backdrop. With the White fill-in, the original palette stays.
                        SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, options.BackdropColor.HasValue ? pixelConverter2.Palette : this.palette, this.compressedColorProfile, bitDepth, this.renderingIntent, null);
                        if (pixelConverter2.HasMask)
                        {
                            var maskImage = image.SetMask();
                            using (var maskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                            {
                                maskWriteStream.Write(rentedBuffer, 0, (1).GetStride(width) * this.height);
                            }
                        }
                    }
                }
                finally
                {
                    arrayPool.Return(rentedBuffer);
                }
            }
            else
            {
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Indexed, this.palette, this.compressedColorProfile, bitDepth, this.renderingIntent, null);
            }
            this.CopyData(image);
        }

        /// <summary>
        /// Handles 8-bit grey with alpha, and 16-bit below version 15 through readers that first
        /// cut samples to 8 bits. The first reader returns still-filtered rows of 1 + 2w bytes, the
        /// second plain pixels of 2 bytes each. Each rents at least the requested size, and this
        /// method returns that array to the pool.
        /// </summary>
        private void ReadGreyscaleWithAlpha(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeUnfilteredGray8AReader, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeGray8AReader)
        {
            if (options.Version >= 14 && options.AllowTransparency)
            {
                // Room for the filtered input plus the alpha rows the splitter writes after it.
                int stride = UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter.Instance.GetStride(this.width) * this.height;
                // rgbOffset marks where the splitter put the alpha rows, just past the (1 + 2w) ×
                // h input. gray8Len is the size of each filtered 8-bit block.
                int rgbOffset = (1 + 2 * this.width) * this.height;
                int gray8Len = (1 + this.width) * this.height;
                byte[] rentedBuffer = null;
                try
                {
                    rentedBuffer = nativeUnfilteredGray8AReader(this, stride, arrayPool);
                    UnfilteredGray8AToUnfilteredGray8AndUnfilteredA8Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                    SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, 8, this.renderingIntent, null);
                    // Both streams keep the filter bytes the splitter copied, so they are
                    // compressed directly without refiltering.
                    var smaskImage = image.SetSoftMask(8);
                    using (var smaskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), smaskImage.OpenWriteFlateDecode(15, this.width, 1, 8), false))
                    {
                        smaskWriteStream.Write(rentedBuffer, rgbOffset, gray8Len);
                    }
                    using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 1, 8), false))
                    {
                        writeStream.Write(rentedBuffer, 0, gray8Len);
                    }
                }
                finally
                {
                    if (rentedBuffer != null)
                    {
                        arrayPool.Return(rentedBuffer);
                    }
                }
            }
            else
            {
                var backdropColor = options.BackdropColor;
                // A grey or absent backdrop keeps the output grey. Any other backdrop sends the
                // pixels through the truecolour path below.
                if (backdropColor == null || backdropColor.GetValueOrDefault().Space.SpaceType == ColorSpaceType.Gray)
                {
                    var pixelConverter = new Gray8AToGray8WithBackdropColorAndA1Converter(backdropColor != null, backdropColor.GetValueOrDefault());
                    int stride = pixelConverter.GetStride(this.width) * this.height;
                    int valueStride = this.width * this.height;
                    // gray8Stride is the mask offset, 2wh, just after the plain input. gray8Len is
                    // the packed grey size, one byte per pixel.
                    int gray8Stride = 2 * valueStride;
                    int gray8Len = valueStride;
                    byte[] rentedBuffer = null;
                    try
                    {
                        rentedBuffer = nativeGray8AReader(this, stride, arrayPool);
                        pixelConverter.Convert(rentedBuffer, 0, this.width, this.height);
                        SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, 8, this.renderingIntent, null);
                        if (pixelConverter.HasMask)
                        {
                            var maskImage = image.SetMask();
                            using (var maskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                            {
                                maskWriteStream.Write(rentedBuffer, gray8Stride, (1).GetStride(width) * this.height);
                            }
                        }
                        // The plain grey values get fresh adaptive filtering before compression.
                        using (var writeStream = new PngFilterWriteOnlyStream(PngFilterType.Adaptive, 1, 8, this.width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 1, 8), false), false))
                        {
                            writeStream.Write(rentedBuffer, 0, gray8Len);
                        }
                    }
                    finally
                    {
                        if (rentedBuffer != null)
                        {
                            arrayPool.Return(rentedBuffer);
                        }
                    }
                    return;
                }
                // Converts the plain grey-with-alpha pixels to Bgra32 in the same buffer. The
                // rented size comes from the truecolour converter's stride, which must leave room
                // for 4 bytes per pixel.
                this.ReadTruecolorWithAlphaAsOpaque(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) => {
                    var buffer = nativeGray8AReader(bitmapDecoder, bufferCount, ap);
                    BitmapPixelFormatConverter.Gray8AToBgra32.Convert(buffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                    return buffer;
                });
            }
        }

        /// <summary>
        /// For version 15 and up, always writes a 16-bit soft mask, whatever AllowTransparency
        /// says. It splits the filtered rows so the grey image and the mask both keep the original
        /// filters.
        /// </summary>
        private void ReadGreyscaleWithAlpha16(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            int stride = UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter.Instance.GetStride(this.width) * this.height;
            int rgbOffset = (1 + 4 * this.width) * this.height;
            int gray16Len = (1 + 2 * this.width) * this.height;
            var rentedBuffer = arrayPool.Rent(stride);
            try
            {
                using (var stream = this.OpenReadPixelsNativeUnfiltered())
                {
                    // Only the filtered input, (1 + 4w) × h bytes, is read. The rest of the buffer
                    // receives the alpha rows.
                    stream.ReadByteArray(rentedBuffer, 0, rgbOffset);
                }
                UnfilteredGray16AToUnfilteredGray16AndUnfilteredA16Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Gray, null, this.compressedColorProfile, 16, this.renderingIntent, null);
                var smaskImage = image.SetSoftMask(16);
                using (var smaskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), smaskImage.OpenWriteFlateDecode(15, this.width, 1, 16), false))
                {
                    smaskWriteStream.Write(rentedBuffer, rgbOffset, gray16Len);
                }
                using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 1, 16), false))
                {
                    writeStream.Write(rentedBuffer, 0, gray16Len);
                }
            }
            finally
            {
                arrayPool.Return(rentedBuffer);
            }
        }

        /// <summary>
        /// RGBA counterpart of ReadGreyscaleWithAlpha. With transparency allowed at version 14 or
        /// more, it splits filtered rows into an RGB image and an 8-bit soft mask. Otherwise it
        /// flattens the pixels onto the backdrop with a one-bit mask.
        /// </summary>
        private void ReadTruecolorWithAlpha(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeUnfilteredRgba32Reader, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeRgba32Reader)
        {
            if (options.Version >= 14 && options.AllowTransparency)
            {
                int stride = UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter.Instance.GetStride(this.width) * this.height;
                // rgba32Len is where the splitter puts the alpha rows; rgb24Len and a8Len are the
                // filtered sizes of the colour and alpha blocks. Example: w = 10, h = 2 gives 82,
                // 62 and 22.
                int rgba32Len = (1 + 4 * this.width) * this.height;
                int rgb24Len = (1 + 3 * this.width) * this.height;
                int a8Len = (1 + this.width) * this.height;
                byte[] rentedBuffer = null;
                try
                {
                    rentedBuffer = nativeUnfilteredRgba32Reader(this, stride, arrayPool);
                    UnfilteredRgba32ToUnfilteredRgb24AndUnfilteredA8Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                    SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 8, this.renderingIntent, null);
                    var smaskImage = image.SetSoftMask(8);
                    using (var smaskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), smaskImage.OpenWriteFlateDecode(15, this.width, 1, 8), false))
                    {
                        smaskWriteStream.Write(rentedBuffer, rgba32Len, a8Len);
                    }
                    using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 3, 8), false))
                    {
                        writeStream.Write(rentedBuffer, 0, rgb24Len);
                    }
                }
                finally
                {
                    if (rentedBuffer != null)
                    {
                        arrayPool.Return(rentedBuffer);
                    }
                }
            }
            else
            {
                this.ReadTruecolorWithAlphaAsOpaque(image, options, arrayPool, nativeRgba32Reader);
            }
        }

        /// <summary>
        /// Flattens plain RGBA pixels to RGB with the converter, blending with the backdrop when
        /// one is given. When the converter reports a mask, the one-bit mask is read from offset
        /// 4wh. The 3wh bytes of RGB values carry no filter bytes, so they are refiltered
        /// adaptively before compression.
        /// </summary>
        private void ReadTruecolorWithAlphaAsOpaque(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool, Func<PngBitmapDecoder, int, ArrayPool<byte>, byte[]> nativeRgba32Reader)
        {
            var backdropColor = options.BackdropColor;
            var pixelConverter = new Rgba32ToRgb24WithBackdropColorAndA1Converter(backdropColor != null, backdropColor.GetValueOrDefault());
            int stride = pixelConverter.GetStride(this.width) * this.height;
            int valueStride = this.width * this.height;
            int rgba32Stride = 4 * valueStride;
            int rgb24Stride = 3 * valueStride;
            byte[] rentedBuffer = null;
            try
            {
                rentedBuffer = nativeRgba32Reader(this, stride, arrayPool);
                pixelConverter.Convert(rentedBuffer, 0, this.width, this.height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 8, this.renderingIntent, null);
                if (pixelConverter.HasMask)
                {
                    var maskImage = image.SetMask();
                    using (var maskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), maskImage.OpenWriteFlateDecode(1, -1, -1, -1), false))
                    {
                        maskWriteStream.Write(rentedBuffer, rgba32Stride, (1).GetStride(width) * this.height);
                    }
                }
                using (var writeStream = new PngFilterWriteOnlyStream(PngFilterType.Adaptive, 3, 8, this.width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 3, 8), false), false))
                {
                    writeStream.Write(rentedBuffer, 0, rgb24Stride);
                }
            }
            finally
            {
                if (rentedBuffer != null)
                {
                    arrayPool.Return(rentedBuffer);
                }
            }
        }

        /// <summary>
        /// 16-bit RGBA for version 15 and up, always writing a 16-bit soft mask. Both outputs keep
        /// the original filter bytes.
        /// </summary>
        private void ReadTruecolorWithAlpha16(IPdfImage image, ArrayPool<byte> arrayPool)
        {
            int stride = UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter.Instance.GetStride(this.width) * this.height;
            int rgba64Len = (1 + 8 * this.width) * this.height;
            int rgb48Len = (1 + 6 * this.width) * this.height;
            int a16Len = (1 + 2 * this.width) * this.height;
            var rentedBuffer = arrayPool.Rent(stride);
            try
            {
                using (var stream = this.OpenReadPixelsNativeUnfiltered())
                {
                    // Reads only the filtered input, (1 + 8w) × h bytes, leaving room after it for
                    // the alpha rows.
                    stream.ReadByteArray(rentedBuffer, 0, rgba64Len);
                }
                UnfilteredRgba64ToUnfilteredRgb48AndUnfilteredA16Converter.Instance.Convert(rentedBuffer, 0, this.width, this.height);
                SetColorSpaceBitsPerComponentIntentAndMaskColor(image, ColorSpaceType.Rgb, null, this.compressedColorProfile, 16, this.renderingIntent, null);
                var smaskImage = image.SetSoftMask(16);
                using (var smaskWriteStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), smaskImage.OpenWriteFlateDecode(15, this.width, 1, 16), false))
                {
                    smaskWriteStream.Write(rentedBuffer, rgba64Len, a16Len);
                }
                using (var writeStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(15, this.width, 3, 16), false))
                {
                    writeStream.Write(rentedBuffer, 0, rgb48Len);
                }
            }
            finally
            {
                arrayPool.Return(rentedBuffer);
            }
        }

        /// <summary>
        /// Dispatches on colour type and bit depth. 16-bit data is kept only for version 15 and up;
        /// below that it is cut to 8 bits. Bit depths not listed for a type match no case, and
        /// nothing is written for them.
        /// </summary>
        void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            switch (this.pixelFormat.ColorType)
            {
                case PngColorType.Greyscale:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 1:
                        case 2:
                        case 4:
                        case 8:
                            this.ReadGreyscale(this.pixelFormat.BitDepth, image);
                            break;
                        case 16:
                            if (options.Version >= 15)
                            {
                                this.ReadGreyscale16(image);
                            }
                            else
                            {
                                this.ReadGreyscale16Downscaled(image, arrayPool);
                            }
                            break;
                    }
                    break;
                case PngColorType.Truecolor:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            this.ReadTruecolor(image);
                            break;
                        case 16:
                            if (options.Version >= 15)
                            {
                                this.ReadTruecolor16(image);
                            }
                            else
                            {
                                this.ReadTruecolor16Downscaled(image, arrayPool);
                            }
                            break;
                    }
                    break;
                case PngColorType.Indexed:
                    this.ReadIndexed(this.pixelFormat.BitDepth, image, options, arrayPool);
                    break;
                case PngColorType.GreyscaleWithAlpha:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            // First reader: filtered rows, (1 + 2w) × h bytes. Second reader:
                            // plain pixels, 2wh bytes.
                            this.ReadGreyscaleWithAlpha(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) => {
                                var buffer = ap.Rent(bufferCount);
                                using (var stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                {
                                    int rgba32Len = (1 + 2 * bitmapDecoder.width) * bitmapDecoder.height;
                                    stream.ReadByteArray(buffer, 0, rgba32Len);
                                }
                                return buffer;
                            }, (bitmapDecoder, bufferCount, ap) => {
                                var rentedBuffer = ap.Rent(bufferCount);
                                using (var stream = bitmapDecoder.OpenReadPixelsNative())
                                {
                                    int stride = 2 * bitmapDecoder.width * bitmapDecoder.height;
                                    stream.ReadByteArray(rentedBuffer, 0, stride);
                                }
                                return rentedBuffer;
                            });
                            break;
                        case 16:
                            if (options.Version >= 15)
                            {
                                this.ReadGreyscaleWithAlpha16(image, arrayPool);
                            }
                            else
                            {
                                // For 16-bit data below version 15, the readers rent at least the
                                // 16-bit size so the full input fits. They then cut it in place to
                                // the 8-bit layouts the shared method expects.
                                this.ReadGreyscaleWithAlpha(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) => {
                                    int rgba64Len = (1 + 4 * bitmapDecoder.width) * bitmapDecoder.height;
                                    var rentedBuffer = ap.Rent(Math.Max(bufferCount, rgba64Len));
                                    using (var stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                    {
                                        stream.ReadByteArray(rentedBuffer, 0, rgba64Len);
                                    }
                                    UnfilteredGray16AToUnfilteredGray8AConverter.Instance.Convert(rentedBuffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                    return rentedBuffer;
                                }, (bitmapDecoder, bufferCount, ap) => {
                                    int rgba64Len2 = 4 * bitmapDecoder.width * bitmapDecoder.height;
                                    var rentedBuffer = ap.Rent(Math.Max(bufferCount, rgba64Len2));
                                    using (var stream = bitmapDecoder.OpenReadPixelsNative())
                                    {
                                        stream.ReadByteArray(rentedBuffer, 0, rgba64Len2);
                                    }
                                    Gray16AToGray8AConverter.Instance.Convert(rentedBuffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                    return rentedBuffer;
                                });
                            }
                            break;
                    }
                    break;
                case PngColorType.TruecolorWithAlpha:
                    switch (this.pixelFormat.BitDepth)
                    {
                        case 8:
                            // Same reader pair for RGBA: (1 + 4w) × h filtered bytes, or 4wh plain
                            // bytes.
                            this.ReadTruecolorWithAlpha(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) => {
                                var buffer = ap.Rent(bufferCount);
                                using (var stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                {
                                    int rgba32Len = (1 + 4 * bitmapDecoder.width) * bitmapDecoder.height;
                                    stream.ReadByteArray(buffer, 0, rgba32Len);
                                }
                                return buffer;
                            }, (bitmapDecoder, bufferCount, ap) => {
                                var rentedBuffer = ap.Rent(bufferCount);
                                using (var stream = bitmapDecoder.OpenReadPixelsNative())
                                {
                                    int stride = 4 * bitmapDecoder.width * bitmapDecoder.height;
                                    stream.ReadByteArray(rentedBuffer, 0, stride);
                                }
                                return rentedBuffer;
                            });
                            break;
                        case 16:
                        {
                            if (options.Version >= 15)
                            {
                                this.ReadTruecolorWithAlpha16(image, arrayPool);
                            }
                            else
                            {
                                // 16-bit RGBA below version 15: the readers take 8 bytes per
                                // pixel, then keep the high bytes to reach the 8-bit layouts.
                                this.ReadTruecolorWithAlpha(image, options, arrayPool, (bitmapDecoder, bufferCount, ap) => {
                                    int rgba64Len = (1 + 8 * bitmapDecoder.width) * bitmapDecoder.height;
                                    var rentedBuffer = ap.Rent(Math.Max(bufferCount, rgba64Len));
                                    using (var stream = bitmapDecoder.OpenReadPixelsNativeUnfiltered())
                                    {
                                        stream.ReadByteArray(rentedBuffer, 0, rgba64Len);
                                    }
                                    UnfilteredRgba64ToUnfilteredRgba32Converter.Instance.Convert(rentedBuffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                    return rentedBuffer;
                                }, (bitmapDecoder, bufferCount, ap) => {
                                    int rgba64Len2 = 8 * bitmapDecoder.width * bitmapDecoder.height;
                                    var rentedBuffer = ap.Rent(Math.Max(bufferCount, rgba64Len2));
                                    using (var stream = bitmapDecoder.OpenReadPixelsNative())
                                    {
                                        stream.ReadByteArray(rentedBuffer, 0, rgba64Len2);
                                    }
                                    Rgba64ToRgba32Converter.Instance.Convert(rentedBuffer, 0, bitmapDecoder.width, bitmapDecoder.height);
                                    return rentedBuffer;
                                });
                            }
                            break;
                        }
                    }
                    break;
            }
        }

        #endregion

        #endregion Interface Implementations 
    }
}
