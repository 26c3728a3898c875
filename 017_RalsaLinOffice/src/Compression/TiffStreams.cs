/*
 * Implements horizontal differencing, the TIFF predictor, as stream wrappers: the reader turns
 * stored differences back into sample values and the writer turns sample values into differences,
 * one packed row at a time through the buffered base stream hooks. Within a row, the first pixel's
 * components are kept as they are and seed previousPixel, and each later component is combined
 * with the same component of the pixel to its left, modulo 2 to the bit depth. previousPixel is
 * seeded again on every row, so nothing carries from one row to the next. Depths other than 1, 2,
 * 4, 8 and 16 pass through unchanged.
 */
using System;
using System.IO;
using RalsaLin.Office;
using RalsaLin.Office.Drawing.Imaging.Pixels;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Compression
{
    internal sealed class TiffPredictorReadOnlyStream : BufferedReadOnlyStream
    {
        private readonly int colors;
        private readonly int bitsPerComponent;
        private readonly int columns;
        private readonly byte[] line;
        /// <summary>
        /// One slot per color component, holding the latest decoded value of that component in the
        /// current row.
        /// </summary>
        private readonly int[] previousPixel;

        public TiffPredictorReadOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false)
            : base(stream, leaveOpen)
        {
            this.colors = colors;
            this.bitsPerComponent = bitsPerComponent;
            this.columns = columns;
            // Row size rounds up to whole bytes: 3 colors at 8 bits over 4 columns give 12 bytes,
            // and 1 color at 1 bit over 10 columns gives 2.
            this.line = new byte[((colors * bitsPerComponent * columns) + 7) / 8];
            this.previousPixel = new int[colors];
        }

        protected override bool ReadBuffer()
        {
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
            // No bytes at all marks the end of the data, signalled by an empty buffer and false.
            if (offset == 0)
            {
                Buffer = new ArraySegment<byte>();
                return false;
            }
            // A short final row is zero-padded before decoding.
            if (offset < line.Length)
            {
                Array.Clear(line, offset, line.Length - offset);
            }

            switch (bitsPerComponent)
            {
                case 1:
                    {
                        var pixel = new Pixel1(line, 0, 7);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        // Starts at column 1 because column 0 was consumed above as the seed.
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                // Each sum is written to the row and also kept as the new left
                                // neighbour, so the differences add up along the row; modulo 2
                                // makes 1 + 1 decode to 0.
                                pixel.Channel = (previousPixel[j] = (pixel.Channel + previousPixel[j]) % 2);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 2:
                    {
                        var pixel = new Pixel2(line, 0, 6);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                pixel.Channel = (previousPixel[j] = (pixel.Channel + previousPixel[j]) % 4);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 4:
                    {
                        var pixel = new Pixel4(line, 0, 4);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                pixel.Channel = (previousPixel[j] = (pixel.Channel + previousPixel[j]) % 16);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 8:
                    {
                        var pixel = new Pixel8(line, 0);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                // Example with one color: stored bytes 100, 5 and 250 decode to
                                // 100, 105 and 355 % 256 = 99.
                                pixel.Channel = (byte)(previousPixel[j] = (pixel.Channel + previousPixel[j]) % 256);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 16:
                    {
                        var pixel = new Pixel16BE(line, 0);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                // The modulo keeps sums within 16 bits: 65530 + 10 decodes to 4.
                                pixel.Channel = (previousPixel[j] = (pixel.Channel + previousPixel[j]) % 65536);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                default:
                    break;
            }
            // The whole row is exposed, padding included, since there is no leading type byte.
            Buffer = new ArraySegment<byte>(line);
            return true;
        }
    }

    internal sealed class TiffPredictorWriteOnlyStream : BufferedWriteOnlyStream
    {
        private readonly int colors;
        private readonly int bitsPerComponent;
        private readonly int columns;
        private readonly byte[] line;
        /// <summary>
        /// Holds the original value of each component's left neighbour, not its difference, so
        /// every difference is taken between source samples.
        /// </summary>
        private readonly int[] previousPixel;

        public TiffPredictorWriteOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false)
            : base(stream, leaveOpen)
        {
            this.colors = colors;
            this.bitsPerComponent = bitsPerComponent;
            this.columns = columns;
            this.line = new byte[((colors * bitsPerComponent * columns) + 7) / 8];
            this.previousPixel = new int[colors];
            // Buffer covers the row array, so written bytes collect in it and WriteBuffer rewrites
            // it in place.
            Buffer = new ArraySegment<byte>(line);
        }

        protected override void WriteBuffer()
        {
            switch (bitsPerComponent)
            {
                case 1:
                    {
                        var pixel = new Pixel1(line, 0, 7);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                // temp keeps the left neighbour before previousPixel[j] takes the
                                // current original value, and & 1 keeps the difference in one bit:
                                // 0 - 1 becomes 1.
                                int temp = previousPixel[j];
                                pixel.Channel = (((previousPixel[j] = pixel.Channel) - temp) & 1);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 2:
                    {
                        var pixel = new Pixel2(line, 0, 6);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                int old = previousPixel[j];
                                // In C# a negative difference stays negative after % 4, and & 3
                                // brings it back into 0 to 3: 1 - 3 = -2 gives 2.
                                pixel.Channel = ((previousPixel[j] = pixel.Channel) - old) % 4 & 3;
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 4:
                    {
                        var pixel = new Pixel4(line, 0, 4);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                int old = previousPixel[j];
                                pixel.Channel = ((previousPixel[j] = pixel.Channel) - old) & 15;
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 8:
                    {
                        var pixel = new Pixel8(line, 0);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                int old = previousPixel[j];
                                // Example with one color: samples 100, 105 and 99 give 100, 5 and
                                // (99 - 105) & 255 = 250, which the reader turns back into the
                                // same samples.
                                pixel.Channel = (byte)(((previousPixel[j] = pixel.Channel) - old) & 255);
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                case 16:
                    {
                        var pixel = new Pixel16BE(line, 0);
                        for (int i = 0; i < colors; i++)
                        {
                            previousPixel[i] = pixel.Channel;
                            pixel.MoveNext();
                        }
                        for (int i = 1; i < columns; i++)
                        {
                            for (int j = 0; j < colors; j++)
                            {
                                int old = previousPixel[j];
                                // & 65535 maps a negative difference into 16 bits: 4 - 65530 gives
                                // 10.
                                pixel.Channel = ((previousPixel[j] = pixel.Channel) - old) % 65536 & 65535;
                                pixel.MoveNext();
                            }
                        }
                    }
                    break;
                default:
                    break;
            }
            // By this point the row array holds differences rather than samples.
            BaseStream.WriteByteArray(line);
        }

        /// <summary>
        /// A partial last row is zero-padded from count and differenced as a full row.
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
