/*
 * Writes a single-image PNG: source frames are mapped to a PNG pixel format, and Write then emits
 * the signature and the chunks in a fixed order. That order runs from the header, resolution,
 * color space and text through palette, transparency and pixel data to the end marker. Each
 * chunk's data is first written into one shared memory buffer inside a using block, and disposing
 * the PngChunkWriter from WriteChunk emits length, type, data and CRC to the output, then clears
 * the buffer. Chunks must therefore be written one after another and never nested.
 * WriteFrameNative turns a BitmapFrame into a call to Write.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Compression;
using RalsaLin.IO;

namespace RalsaLin.Drawing.Imaging
{
    using Png;

    internal sealed class PngBitmapEncoder : BitmapEncoder<PngPixelFormat>
    {
        /// <summary>
        /// Maps each source format to the PNG format it is stored as, plus a converter where the
        /// bytes differ. Red and blue are swapped because PNG stores RGB order, 16-bit samples are
        /// byte-swapped for PNG's big-endian order, and premultiplied alpha is undone first. CMYK
        /// is turned into 24-bit RGB. Only the Unknown encoding key is present.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>> toNativePixelFormatMap =
            new Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>>() {
                { BitmapEncodingFormat.Unknown,
                    new BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>() {
                        { BitmapPixelFormat.BlackWhite, new PngPixelFormat(PngColorType.Greyscale, 1) },
                        { BitmapPixelFormat.Gray2, new PngPixelFormat(PngColorType.Greyscale, 2) },
                        { BitmapPixelFormat.Gray4, new PngPixelFormat(PngColorType.Greyscale, 4) },
                        { BitmapPixelFormat.Gray8, new PngPixelFormat(PngColorType.Greyscale, 8) },
                        { BitmapPixelFormat.Gray16, new PngPixelFormat(PngColorType.Greyscale, 16), BitmapPixelFormatConverter.EndiannessSwap16 },
                        { BitmapPixelFormat.Indexed1, new PngPixelFormat(PngColorType.Indexed, 1) },
                        { BitmapPixelFormat.Indexed2, new PngPixelFormat(PngColorType.Indexed, 2) },
                        { BitmapPixelFormat.Indexed4, new PngPixelFormat(PngColorType.Indexed, 4) },
                        { BitmapPixelFormat.Indexed8, new PngPixelFormat(PngColorType.Indexed, 8) },
                        { BitmapPixelFormat.Rgb24, new PngPixelFormat(PngColorType.Rgb, 8) },
                        { BitmapPixelFormat.Bgra32, new PngPixelFormat(PngColorType.RgbWithAlpha, 8), BitmapPixelFormatConverter.Rb32Swap },
                        { BitmapPixelFormat.Pbgra32, new PngPixelFormat(PngColorType.RgbWithAlpha, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Pbgra32ToBgra32, BitmapPixelFormatConverter.Rb32Swap) },
                        { BitmapPixelFormat.Rgb48, new PngPixelFormat(PngColorType.Rgb, 16), BitmapPixelFormatConverter.EndiannessSwap48 },
                        { BitmapPixelFormat.Rgba64, new PngPixelFormat(PngColorType.RgbWithAlpha, 16), BitmapPixelFormatConverter.EndiannessSwap64 },
                        { BitmapPixelFormat.Prgba64, new PngPixelFormat(PngColorType.RgbWithAlpha, 16), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.EndiannessSwap64) },
                        { BitmapPixelFormat.Cmyk32, new PngPixelFormat(PngColorType.Rgb, 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rgb32ToRgb24) },
                    }
                },
            };

        /// <summary>
        /// Holds the data of the chunk being built; it is emptied after each chunk is emitted.
        /// </summary>
        private MemoryStream? chunkDataStream;
        /// <summary>
        /// Opened with leaveOpen so that disposing it leaves the caller's stream open; it computes
        /// the CRC over each chunk's type and data.
        /// </summary>
        private Crc32CalculatorStream? chunkCrc32Stream;
        /// <summary>
        /// Null means no filter was chosen, which lets Write pick one by bit depth.
        /// </summary>
        private PngFilterType? filterType;

        public PngBitmapEncoder(Stream stream) : base(stream, BitmapEncodingFormat.Png)
        {
            this.chunkDataStream = new MemoryStream();
            this.chunkCrc32Stream = new Crc32CalculatorStream(stream, leaveOpen: true);
            PreferNativePixelFormatConversion = false;
        }

        public PngFilterType FilterType
        {
            get
            {
                // Write reads the field, not this property, so while nothing is assigned it uses
                // SelectFilterType, which gives None below 8 bits even though this getter reports
                // PaethPre.
                return this.filterType ?? PngFilterType.PaethPre;
            }
            set
            {
                this.filterType = value;
            }
        }
        protected override IDictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>> ToNativePixelFormatMap
        {
            get
            {
                return toNativePixelFormatMap;
            }
        }

        protected override int GetBitsPerPixel(PngPixelFormat pixelFormat)
        {
            return pixelFormat.BitsPerPixel;
        }

        public void Write(
            int width,
            int height,
            PngPixelFormat pixelFormat,
            double dpiX,
            double dpiY,
            byte[]? colorProfile,
            bool isColorProfileZlibCompressed,
            ColorRenderingIntent? renderingIntent,
            Color[]? palette,
            int[]? maskColor,
            ArraySegment<byte> pixels,
            Stream? pngFilteredAndZlibCompressedPixels,
            IEnumerable<KeyValuePair<string, string>>? metadata)
        {
            // The fixed eight-byte PNG signature must come before every chunk.
            Stream.WriteByteString("\x89PNG\r\n\x1A\n");

            // Every chunk body below goes into this one buffer, and each using block ends before
            // the next chunk starts.
            var dataStream = this.chunkDataStream!;
            using (WriteChunk(PngChunkType.IHDR))
            {
                dataStream.WriteInt32BE(width);
                dataStream.WriteInt32BE(height);
                dataStream.WriteByte((byte)pixelFormat.BitDepth);
                dataStream.WriteByte((byte)pixelFormat.ColorType);
                dataStream.WriteByte(0); // compression method 0 (deflate/inflate)
                dataStream.WriteByte(0); // filter method 0
                dataStream.WriteByte(0); // no interlace (progressive/adam7)
            }

            // Resolution is written only when both values are numbers. Dots per inch are converted
            // to pixels per meter by dividing by 0.0254 and rounding half up: 96 dpi gives 960000
            // / 254 = 3779.53, plus 0.5, truncated to 3780.
            if (!double.IsNaN(dpiX) && !double.IsNaN(dpiY))
            {
                using (WriteChunk(PngChunkType.pHYs))
                {
                    dataStream.WriteInt32BE((int)((dpiX * 10000.0) / 254 + 0.5));
                    dataStream.WriteInt32BE((int)((dpiY * 10000.0) / 254 + 0.5));
                    dataStream.WriteByte(1); // unit is meters
                }
            }

            if (colorProfile != null)
            {
                using (WriteChunk(PngChunkType.iCCP))
                {
                    // Profile name, its null terminator, then compression method 0.
                    dataStream.WriteByteString("Color profile");
                    dataStream.WriteByte(0);
                    dataStream.WriteByte(0);

                    // A profile that is already zlib data is copied as is; otherwise it is
                    // compressed here. The using var ends with the else block, so the compressed
                    // data is flushed into the buffer before the chunk writer emits it.
                    if (isColorProfileZlibCompressed)
                    {
                        dataStream.WriteByteArray(colorProfile);
                    }
                    else
                    {
                        using var zlibStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), dataStream, leaveUnderlyingStreamOpen: true);
                        zlibStream.WriteByteArray(colorProfile);
                    }
                }
            }
            else if (renderingIntent is not null)
            {
                using (WriteChunk(PngChunkType.sRGB))
                {
                    dataStream.WriteByte((byte)renderingIntent);
                }
            }

            if (metadata != null)
            {
                foreach (var keyValue in metadata)
                {
                    // Keys are trimmed, null or blank keys are skipped, and longer keys are cut to
                    // the 79 characters PNG allows for a keyword.
                    var key = keyValue.Key?.Trim();
                    if (String.IsNullOrEmpty(key))
                        continue;

                    if (key.Length > 79)
                    {
                        key = key.Substring(0, 79);
                    }

                    var value = keyValue.Value ?? String.Empty;

                    // Values whose characters all fit in one byte go into tEXt, or into zTXt when
                    // longer than 256 characters; any other value goes into iTXt as UTF-8. A null
                    // value becomes empty text. Each entry writes its own chunk, so duplicate keys
                    // give duplicate chunks.
                    var isValueAscii = value.All(c => c <= 255);
                    if (isValueAscii)
                    {
                        if (value.Length <= 256)
                        {
                            using (WriteChunk(PngChunkType.tEXt))
                            {
                                dataStream.WriteByteString(key);
                                dataStream.WriteByte(0);
                                dataStream.WriteByteString(value);
                            }
                        }
                        else
                        {
                            using (WriteChunk(PngChunkType.zTXt))
                            {
                                dataStream.WriteByteString(key);
                                dataStream.WriteByte(0);
                                // Compression method 0. The compressed text that follows is
                                // flushed when the using var is disposed at the end of this block,
                                // before the chunk is emitted.
                                dataStream.WriteByte(0);

                                // use default compression
                                using var compressionStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), dataStream, leaveUnderlyingStreamOpen: true);
                                compressionStream.WriteByteString(value);
                            }
                        }
                    }
                    else
                    {
                        using (WriteChunk(PngChunkType.iTXt))
                        {
                            dataStream.WriteByteString(key);
                            dataStream.WriteByte(0);

                            var utf8Bytes = Encoding.UTF8.GetBytes(value);
                            // Here the 256 threshold is counted on UTF-8 bytes, not on characters.
                            var needCompression = utf8Bytes.Length > 256;

                            // Compression flag byte: 1 when the text is compressed.
                            if (needCompression)
                            {
                                dataStream.WriteByte(1);
                            }
                            else
                            {
                                dataStream.WriteByte(0);
                            }

                            // Compression method 0, then an empty language tag and an empty
                            // translated keyword, each just its null terminator.
                            dataStream.WriteByte(0);

                            dataStream.WriteByte(0);
                            dataStream.WriteByte(0);

                            if (needCompression)
                            {
                                // use default compression
                                using var compressionStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), dataStream, leaveUnderlyingStreamOpen: true);
                                compressionStream.WriteByteArray(utf8Bytes);
                            }
                            else
                            {
                                dataStream.WriteByteArray(utf8Bytes);
                            }
                        }
                    }
                }
            }

            byte[]? transparency = null;
            // PLTE is written only for palette formats that have a palette; its alpha values are
            // collected in the same pass for tRNS.
            if (pixelFormat.IsPalettized && palette != null)
            {
                using (WriteChunk(PngChunkType.PLTE))
                {
                    var alphaTable = new List<byte>();
                    var paletteData = new byte[palette.Length * 3];

                    int alphaTableCount;
                    for (int i = 0, j = 0; i < palette.Length; ++i, j += 3)
                    {
                        var c = palette[i];
                        // A color whose ARGB can't be read leaves its three bytes zero and adds no
                        // alpha entry.
                        if (c.TryGetArgb(out byte a, out byte r, out byte g, out byte b))
                        {
                            alphaTable.Add(a);
                            paletteData[j] = r;
                            paletteData[j + 1] = g;
                            paletteData[j + 2] = b;
                        }
                    }

                    dataStream.WriteByteArray(paletteData);

                    // Trailing opaque entries are dropped because entries missing from tRNS count
                    // as opaque. Alphas 0, 255, 128, 255, 255 give a count of 3 and a table of 0,
                    // 255, 128. If every alpha is 255, the count stays 0 and no table is kept.
                    alphaTableCount = 0;
                    for (var i = alphaTable.Count - 1; i >= 0; --i)
                    {
                        if (alphaTable[i] != 255)
                        {
                            alphaTableCount = i + 1;
                            break;
                        }
                    }

                    if (alphaTableCount > 0)
                    {
                        if (alphaTableCount < alphaTable.Count)
                        {
                            alphaTable.RemoveRange(alphaTableCount, alphaTable.Count - alphaTableCount);
                        }

                        transparency = alphaTable.ToArray();
                    }
                }
            }

            // A mask color takes precedence over palette alpha; each of its values is written as
            // one 16-bit big-endian sample.
            if (maskColor != null || transparency != null)
            {
                using (WriteChunk(PngChunkType.tRNS))
                {
                    if (maskColor != null)
                    {
                        for (int i = 0; i < maskColor.Length; ++i)
                        {
                            dataStream.WriteUInt16BE((ushort)maskColor[i]);
                        }
                    }
                    else
                    {
                        dataStream.WriteByteArray(transparency!);
                    }
                }
            }

            using (WriteChunk(PngChunkType.IDAT))
            {
                // Data that is already filtered and compressed is copied unchanged; otherwise
                // pixels pass through the row filter into a zlib stream that writes to the buffer.
                // Disposing the filter stream also disposes the zlib stream, because leaveOpen is
                // false, while the zlib stream leaves the buffer open. The whole image goes into
                // one IDAT chunk held in memory.
                if (pngFilteredAndZlibCompressedPixels != null)
                {
                    StreamExtensions.CopyTo(pngFilteredAndZlibCompressedPixels, dataStream);
                }
                else
                {
                    using var pngFilterStream = new PngFilterWriteOnlyStream(
                        filterType ?? SelectFilterType(pixelFormat),
                        pixelFormat.Colors,
                        pixelFormat.BitDepth,
                        width,
                        new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), dataStream, leaveUnderlyingStreamOpen: true),
                        leaveOpen: false);

                    pngFilterStream.Write(pixels.Array!, pixels.Offset, pixels.Count);
                }
            }

            // The empty block still emits the zero-length end chunk with its CRC.
            using (WriteChunk(PngChunkType.IEND))
            {
            }
        }

        /// <summary>
        /// Passes the frame on with no rendering intent, mask color or precompressed data. The
        /// buffer is sliced to stride times height for the destination format. Metadata keys and
        /// values become strings, and Write then skips a null key and writes a null value as empty
        /// text.
        /// </summary>
        protected override void WriteFrameNative(BitmapFrame bitmapFrame, ArraySegment<byte> buffer, PngPixelFormat sourcePixelFormat, PngPixelFormat destinationPixelFormat)
        {
            var width = bitmapFrame.Width;
            var height = bitmapFrame.Height;
            var pngPixelFormat = destinationPixelFormat;
            var dpiX = bitmapFrame.DpiX;
            var dpiY = bitmapFrame.DpiY;
            var colorProfile = bitmapFrame.ColorProfile;
            var isColorProfileZlibCompressed = false;
            ColorRenderingIntent? renderingIntent = null;
            var palette = bitmapFrame.Palette;
            var pixels = new ArraySegment<byte>(buffer.Array!, buffer.Offset, destinationPixelFormat.BitsPerPixel.GetStride(bitmapFrame.Width) * bitmapFrame.Height);
            IEnumerable<KeyValuePair<string, string>>? metadata =
                bitmapFrame.Metadata?.Select(entry => new KeyValuePair<string, string>(entry.Key?.ToString(), entry.Value?.ToString()));

            Write(
                width,
                height,
                pngPixelFormat,
                dpiX,
                dpiY,
                colorProfile,
                isColorProfileZlibCompressed,
                renderingIntent,
                palette,
                null,
                pixels,
                null,
                metadata);
        }

        /// <summary>
        /// Used only when FilterType was never assigned.
        /// </summary>
        private static PngFilterType SelectFilterType(PngPixelFormat pixelFormat)
        {
            if (pixelFormat.BitDepth < 8)
            {
                // Filtering is useless for streams containing data values of bit depths less than 8.
                return PngFilterType.None;
            }

            return PngFilterType.PaethPre;
        }

        public override void Dispose()
        {
            // The null check makes a second Dispose skip these two streams, and because the CRC
            // stream was opened with leaveOpen, the output is not closed here.
            if (this.chunkDataStream != null)
            {
                this.chunkDataStream.Dispose();
                this.chunkCrc32Stream!.Dispose();
                this.chunkDataStream = null;
                this.chunkCrc32Stream = null;
            }

            base.Dispose();
        }

        /// <summary>
        /// Call it in a using statement and write the chunk body to chunkDataStream before the
        /// block ends.
        /// </summary>
        private PngChunkWriter WriteChunk(PngChunkType chunkType)
        {
            return new PngChunkWriter(this, chunkType);
        }

        /// <summary>
        /// Holds no data of its own, since all its state is the encoder's buffer and CRC stream, so
        /// only one chunk can be open at a time.
        /// </summary>
        private readonly struct PngChunkWriter : IDisposable
        {
            private readonly PngBitmapEncoder encoder;
            private readonly PngChunkType chunkType;

            internal PngChunkWriter(PngBitmapEncoder encoder, PngChunkType chunkType)
            {
                this.encoder = encoder;
                this.chunkType = chunkType;
            }
            public void Dispose()
            {
                var data = encoder.chunkDataStream!;
                var output = encoder.Stream;
                var crc32 = encoder.chunkCrc32Stream!;

                // The length covers the data only and goes straight to the output, outside the
                // CRC. Type and data pass through the CRC stream, which wraps the output and
                // accumulates the checksum before WriteCrc32 appends it.
                var length = (int)data.Length;

                output.WriteInt32BE(length);
                crc32.WriteInt32BE((int)chunkType);
                // GetBuffer avoids a copy; only its first length bytes are valid, and the rest is
                // spare capacity.
                crc32.Write(data.GetBuffer(), 0, length);
                crc32.WriteCrc32(output);

                // Clearing the buffer and the CRC here is what lets the next chunk start empty.
                data.SetLength(0);
                crc32.Reset();
            }
        }
    }
}
