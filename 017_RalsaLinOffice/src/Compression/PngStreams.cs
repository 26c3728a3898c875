/*
 * Implements the PNG scanline filters as stream wrappers: the read-only stream undoes the filter
 * named by each row's leading type byte, and the write-only stream applies a filter and prefixes
 * the row with its type. Both keep the previous unfiltered row in a second array and swap the two
 * arrays after each row, so Up, Average and Paeth see the row above; before the first row that
 * array is all zeros, as PNG requires. Rows pass one at a time through the buffered base streams'
 * ReadBuffer and WriteBuffer hooks, and the static helpers run the same transforms over rows held
 * in a byte array.
 */
using System;
using System.IO;
using RalsaLin.Office;
using RalsaLin.Office.Drawing.Imaging.Pixels;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Compression
{
    internal sealed class PngFilterReadOnlyStream : BufferedReadOnlyStream
    {
        private readonly int bytesPerPixel;
        private readonly int bytesPerLine;
        private byte[] line;
        private byte[] previousLine;

        /// <summary>
        /// Unfilters height rows stored at offset, each a type byte plus stride bytes, and packs
        /// the results back over the same region without the type bytes; row y lands at offset + y
        /// * stride, never past where it was read from. stride counts whole bytes per component, so
        /// it matches the stream's row size only when bitsPerComponent is a multiple of 8: 3 colors
        /// at 8 bits and width 4 give stride 12 and 13-byte rows.
        /// </summary>
        public static void Read(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
        {
            int stride = ((colors * (bitsPerComponent / 8)) * width);
            int bytesPerLine = (1 + stride);
            using (var stream = new PngFilterReadOnlyStream(colors, bitsPerComponent, width, new MemoryStream(p, offset, bytesPerLine * height), false))
            {
                for (int y = 0; y < height; y++)
                {
                    stream.Read(p, offset, stride);
                    offset += stride;
                }
            }
        }

        /// <summary>
        /// Same unfiltering, but each row goes back at offset + 1 and the offset advances by a full
        /// row, so every type-byte slot keeps its original filter type.
        /// </summary>
        public static void ReadWithFilterType(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
        {
            int stride = ((colors * (bitsPerComponent / 8)) * width);
            int bytesPerLine = (1 + stride);
            using (var stream = new PngFilterReadOnlyStream(colors, bitsPerComponent, width, new MemoryStream(p, offset, bytesPerLine * height), false))
            {
                for (int y = 0; y < height; y++)
                {
                    stream.Read(p, offset + 1, stride);
                    offset += bytesPerLine;
                }
            }
        }

        /// <summary>
        /// Sizes round up to whole bytes: 3 colors at 8 bits give 3 bytes per pixel, and 1 color at
        /// 1 bit over 10 columns gives (10 + 7) / 8 = 2 bytes per row; each row array holds one
        /// extra leading byte for the filter type.
        /// </summary>
        public PngFilterReadOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false)
            : base(stream, leaveOpen)
        {
            this.bytesPerPixel = ((colors * bitsPerComponent) + 7) / 8;
            this.bytesPerLine = ((colors * bitsPerComponent * columns) + 7) / 8;
            this.line = new byte[1 + bytesPerLine];
            this.previousLine = new byte[1 + bytesPerLine];
        }

        protected override bool ReadBuffer()
        {
            // Swapping first leaves the row decoded last in previousLine and reuses its array for
            // the next raw row.
            Util.Swap(ref previousLine, ref line);
            int offset = 0;
            int bytesRead;
            // One Read may return fewer bytes than asked, so reading repeats until the row is full
            // or the base stream ends.
            do
            {
                bytesRead = BaseStream.Read(line, offset, line.Length - offset);
                offset += bytesRead;
            }
            while (0 < bytesRead && offset < line.Length);
            if (offset == 0)
            {
                Buffer = new ArraySegment<byte>();
                return false;
            }
            // A short final row is zero-padded so the filters still run over a full row.
            if (offset < line.Length)
            {
                Array.Clear(line, offset, line.Length - offset);
            }

            var filterType = (PngFilterType)line[0];
            switch (filterType)
            {
                case PngFilterType.None:
                    break;
                case PngFilterType.Sub:
                    // The first pixel's bytes have no left neighbour and stay as stored; byte
                    // compound assignment wraps modulo 256.
                    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
                    {
                        line[i] += line[i - bytesPerPixel];
                    }
                    break;
                case PngFilterType.Up:
                    for (int i = 1; i < line.Length; i++)
                    {
                        line[i] += previousLine[i];
                    }
                    break;
                case PngFilterType.Average:
                    for (int i = 1; i < (1 + bytesPerPixel); i++)
                    {
                        line[i] += (byte)(previousLine[i] >> 1);
                    }
                    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
                    {
                        line[i] += (byte)((line[i - bytesPerPixel] + previousLine[i]) >> 1);
                    }
                    break;
                case PngFilterType.Paeth:
                    // With left and upper left counted as 0, the predictor for the first pixel is
                    // always the byte above.
                    for (int i = 1; i < (1 + bytesPerPixel); i++)
                    {
                        line[i] += previousLine[i];
                    }
                    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
                    {
                        line[i] += PaethPredictor(line[i - bytesPerPixel], previousLine[i], previousLine[i - bytesPerPixel]);
                    }
                    break;
                default:
                    break;
            }
            // The exposed buffer skips the type byte at index 0.
            Buffer = new ArraySegment<byte>(line, 1, bytesPerLine);
            return true;
        }

        /// <summary>
        /// Example: left 10, above 20 and upper left 15 give estimate 15 and distances 5, 5 and 0,
        /// so the upper left byte 15 is returned.
        /// </summary>
        internal static byte PaethPredictor(byte a, byte b, byte c)
        {
            // a = left, b = above, c = upper left
            int p = a + b - c; // initial estimate
            int pa = Math.Abs(p - a); // distances to a, b, c
            int pb = Math.Abs(p - b);
            int pc = Math.Abs(p - c);
            // return nearest of a, b, c,
            // breaking ties in order a, b, c.
            if (pa <= pb && pa <= pc)
            {
                return a;
            }
            else if (pb <= pc)
            {
                return b;
            }
            return c;
        }
    }

    internal sealed class PngFilterWriteOnlyStream : BufferedWriteOnlyStream
    {
        private readonly int bytesPerPixel;
        private readonly byte[] filteredLine;
        private PngFilterType filterType;
        private byte[] line;
        private byte[] previousLine;

        /// <summary>
        /// Filters height rows in place: each row's leading byte is loaded as the filter type
        /// before its stride pixel bytes are written, and the filtered rows, type bytes included,
        /// go out through a MemoryStream over the same region.
        /// </summary>
        public static void Write(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
        {
            int stride = ((colors * (bitsPerComponent / 8)) * width);
            int bytesPerLine = (1 + stride);
            using (var stream = new PngFilterWriteOnlyStream(PngFilterType.SelectOne, colors, bitsPerComponent, width, new MemoryStream(p, offset, bytesPerLine * height), false))
            {
                for (int y = 0; y < height; y++)
                {
                    stream.filterType = (PngFilterType)p[offset++];
                    stream.Write(p, offset, stride);
                    offset += stride;
                }
            }
        }

        public static void WriteWithFilterType(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
        {
            int stride = ((colors * (bitsPerComponent / 8)) * width);
            int bytesPerLine = (1 + stride);
            using (var stream = new PngFilterWriteOnlyStream(PngFilterType.SelectOne, colors, bitsPerComponent, width, new MemoryStream(p, offset, bytesPerLine * height), false))
            {
                for (int y = 0; y < height; y++)
                {
                    stream.filterType = (PngFilterType)p[offset++];
                    stream.Write(p, offset, stride);
                    offset += stride;
                }
            }
        }

        /// <summary>
        /// The raw row array carries no type byte, unlike filteredLine, and Buffer starts over the
        /// raw row so written pixel bytes collect there.
        /// </summary>
        public PngFilterWriteOnlyStream(PngFilterType filterType, int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false)
            : base(stream, leaveOpen)
        {
            this.filterType = filterType;
            this.bytesPerPixel = ((colors * bitsPerComponent) + 7) / 8;
            int bytesPerLine = ((colors * bitsPerComponent * columns) + 7) / 8;
            this.line = new byte[bytesPerLine];
            this.previousLine = new byte[bytesPerLine];
            this.filteredLine = new byte[1 + bytesPerLine];
            this.Buffer = new ArraySegment<byte>(line);
        }

        protected override void WriteBuffer()
        {
            // Paeth and any other value, including SelectOne, reach the last case, which replaces
            // this type byte with 4, the PNG type number for Paeth.
            filteredLine[0] = (byte)filterType;
            switch (filterType)
            {
                case PngFilterType.None:
                    for (int i = 0; i < line.Length; i++)
                    {
                        filteredLine[i + 1] = line[i];
                    }
                    break;
                case PngFilterType.Sub:
                    for (int i = 0; i < bytesPerPixel; i++)
                    {
                        filteredLine[i + 1] = line[i];
                    }
                    for (int i = bytesPerPixel; i < line.Length; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - line[i - bytesPerPixel]);
                    }
                    break;
                case PngFilterType.Up:
                    for (int i = 0; i < line.Length; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - previousLine[i]);
                    }
                    break;
                case PngFilterType.Average:
                    // The mirror of the reader: the first pixel subtracts half the byte above,
                    // later pixels the floor of the average of left and above, with the cast
                    // wrapping modulo 256.
                    for (int i = 0; i < bytesPerPixel; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - (previousLine[i] >> 1));
                    }
                    for (int i = bytesPerPixel; i < line.Length; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - ((line[i - bytesPerPixel] + previousLine[i]) >> 1));
                    }
                    break;
                case PngFilterType.Paeth:
                default:
                    filteredLine[0] = 4;
                    for (int i = 0; i < bytesPerPixel; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - previousLine[i]);
                    }
                    for (int i = bytesPerPixel; i < line.Length; i++)
                    {
                        filteredLine[i + 1] = (byte)(line[i] - PngFilterReadOnlyStream.PaethPredictor(line[i - bytesPerPixel], previousLine[i], previousLine[i - bytesPerPixel]));
                    }
                    break;
            }
            BaseStream.WriteByteArray(filteredLine);
            // The raw row becomes previousLine, and the old previous array becomes the buffer that
            // the next row overwrites.
            Util.Swap(ref previousLine, ref line);
            Buffer = new ArraySegment<byte>(line);
        }

        /// <summary>
        /// A partial last row is zero-padded from count and filtered as a full row, so the output
        /// always holds whole rows.
        /// </summary>
        protected override void WriteBufferFinal(int count)
        {
            // remains
            for (int i = count; i < line.Length; i++)
            {
                line[i] = 0;
            }
            WriteBuffer();
        }
    }
}
