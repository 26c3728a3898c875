/*
 * Rewrites bitmap pixel data from one pixel format to another inside a single byte array, using
 * one small converter class per elementary step. The steps cover unpacking and packing 1, 2 and
 * 4-bit samples, widening or narrowing channels between 8 and 16 bits, adding or dropping alpha,
 * swapping the first and third channel, premultiplying by alpha, changing gamma or byte order, and
 * splitting or merging a separate alpha plane. Steps whose output is larger than their input walk
 * from the last pixel backward, and the others walk forward, so no source byte is overwritten
 * before it is read. Get looks up a source and destination pair in a static table and, for pairs
 * the table lacks, chains two table entries through Gray8, Rgba64 or Bgra32. Compose joins steps
 * into a composite that runs them one after another over the same buffer, GetCounterpart finds the
 * step or chain registered to undo a conversion, and InstallPalette gives the palette-expanding
 * steps their colours before Convert runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Drawing.Imaging.Pixels;

namespace RalsaLin.Drawing.Imaging
{
    /// <summary>
    /// Base for the converters below. A subclass supplies Convert and either BitsPerPixel, which
    /// the default GetStride turns into a row size, or an override of GetStride itself, as the
    /// alpha-plane converters and the composite do. The public static fields hold one shared
    /// instance per step. The map and Counterparts tables refer to those instances, so the fields
    /// must stay declared above the tables: static initializers run in textual order, and a field
    /// read before its own initializer has run would still be null.
    /// </summary>
    internal abstract class BitmapPixelFormatConverter
    {
        /// <summary>
        /// Dictionary key for the map table: a pair of source and destination formats compared by
        /// value, so a Mapping built fresh inside Get finds the entry built in the table
        /// initializer.
        /// </summary>
        private readonly struct Mapping : IEquatable<Mapping>
        {
            public override bool Equals(object obj)
                => obj is Mapping && Equals((Mapping)obj);

            /// <summary>
            /// Both formats must match and direction counts, so (Gray8, Bgra32) and (Bgra32, Gray8)
            /// are different keys with different converters.
            /// </summary>
            public bool Equals(Mapping other)
                => source == other.source && destination == other.destination;

            /// <summary>
            /// Equal pairs produce equal hash codes, which the Dictionary lookup in Get depends on.
            /// </summary>
            public override int GetHashCode()
                => HashCode.Combine(source.GetHashCode(), destination.GetHashCode());

            public override string ToString() => source.ToString() + " -> " + destination.ToString();

            internal Mapping(BitmapPixelFormat source, BitmapPixelFormat destination)
            {
                this.source = source;
                this.destination = destination;
            }
            private readonly BitmapPixelFormat source;
            private readonly BitmapPixelFormat destination;
        }

        /// <summary>
        /// Unpacks 1-bit samples into one byte per pixel. BitsPerPixel names the wider layout, the
        /// 8-bit output, so GetStride sizes rows for the result.
        /// </summary>
        private sealed class BlackWhiteToGray8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                // Row pitch of the packed 1-bit source, used to step from each source row back to
                // the one before it.
                int stride = BitmapPixelFormatExtensions.GetStride(1, width);
                int byteOffset, bitOffset;
                // Locates the last pixel of the last row. For width 10,
                // GetByteAndBitOffsetInStride(1, 9) gives byte 1 of the row and bit 6, the second
                // bit from the top of that byte, because pixel 8 takes bit 7.
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(1, width - 1, out bitOffset);
                // Output index of the very last pixel. The Gray8 result is one unbroken run of
                // width*height bytes with no row padding, while the source rows are spaced by
                // stride.
                int j = offset + width * height - 1;
                // Rows and pixels are visited from the end toward the start, because the 8-bit
                // output is larger than the packed input and grows toward the end of the same
                // buffer whose start still holds unread packed bits.
                for (int i = 0; i < height; i++)
                {
                    // A fresh cursor per row, because consecutive source rows are stride bytes
                    // apart and any bits after a row's last pixel must be skipped rather than read
                    // as pixels.
                    var p1 = new Pixel1(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        // Channel is 0 or 1 here, so the byte becomes 0 or 255, keeping black and
                        // white at the ends of the 8-bit range.
                        p[j] = (byte)(p1.Channel * 255);
                        p1.MovePrevious();
                        j--;
                    }
                    // Moves the row start back one source row. bitOffset stays as it is, since
                    // every row's last pixel sits at the same place within its row.
                    byteOffset -= stride;
                }
            }
        }
        /// <summary>
        /// Packs one byte per pixel down to one bit per pixel. It walks forward because the packed
        /// output is smaller than the 8-bit input; BitsPerPixel is 8, again the wider layout.
        /// </summary>
        private sealed class Gray8ToBlackWhiteConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.BlackWhite;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int j = offset;
                // The first pixel of a row goes to bit 7, matching GetByteAndBitOffsetInStride(1,
                // 0), which returns byte 0 and bit 7.
                var p1 = new Pixel1(p, offset, 7);
                for (int i = 0; i < height; i++)
                {
                    for (int k = 0; k < width; k++)
                    {
                        // Rounds to the nearer level: 127 gives 127/255 + 0.5 = 0.998, truncated
                        // to 0, while 128 gives 1.002 and becomes 1.
                        p1.Channel = (int)(p[j] / 255d + 0.5);
                        j++;
                        p1.MoveNext();
                    }
                    // Runs after each row's last pixel. Where the next packed row starts is left
                    // to Pad, while the unpacking converters step rows by GetStride(1, width), so
                    // the two must agree for this converter and BlackWhiteToGray8 to undo each
                    // other as Counterparts records.
                    p1.Pad(0);
                }
            }
        }

        /// <summary>
        /// Widens packed 2-bit samples to packed 4-bit ones in the same buffer, with one cursor on
        /// each layout. Both start at the last pixel and move backward because the 4-bit rows are
        /// larger than the 2-bit rows.
        /// </summary>
        private sealed class Gray2ToGray4Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 4;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray4;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(2, width);
                int byteOffset, bitOffset;
                // Example with width 3: the last 2-bit pixel is x = 2, giving bit (3*2)-1 = 5, so
                // byte 0 of the row and bit 7-5 = 2.
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(2, width - 1, out bitOffset);

                int stride2 = BitmapPixelFormatExtensions.GetStride(4, width);
                int byteOffset2, bitOffset2;
                // The same width 3 in the 4-bit layout gives bit (3*4)-1 = 11, so byte 1 of the
                // row and bit 7-3 = 4, the high nibble of the second byte.
                byteOffset2 = offset + stride2 * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(4, width - 1, out bitOffset2);

                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel2(p, byteOffset, bitOffset);
                    var p2 = new Pixel4(p, byteOffset2, bitOffset2);
                    for (int k = 0; k < width; k++)
                    {
                        // Multiplying by 5 spreads 0..3 over 0..15 as 0, 5, 10, 15, so the darkest
                        // and brightest levels stay at the ends of the range.
                        p2.Channel = (byte)(p1.Channel * 5);
                        p1.MovePrevious();
                        p2.MovePrevious();
                    }
                    // Each cursor steps back by its own row pitch. The two strides differ because
                    // one layout holds four pixels per byte and the other two.
                    byteOffset -= stride;
                    byteOffset2 -= stride2;
                }
            }
        }
        /// <summary>
        /// Same backward traversal as BlackWhiteToGray8, with 2-bit source samples and one output
        /// byte per pixel in an unbroken run.
        /// </summary>
        private sealed class Gray2ToGray8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(2, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(2, width - 1, out bitOffset);
                int j = offset + width * height - 1;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel2(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        // Multiplying by 85 maps 0..3 to 0, 85, 170 and 255.
                        p[j] = (byte)(p1.Channel * 85);
                        p1.MovePrevious();
                        j--;
                    }
                    byteOffset -= stride;
                }
            }
        }
        private sealed class Gray8ToGray2Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray2;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int j = offset;
                // Bit 6 is the low bit of the first pixel, which occupies bits 7 and 6 of the
                // first byte, as GetByteAndBitOffsetInStride(2, 0) also gives.
                var p1 = new Pixel2(p, offset, 6);
                for (int i = 0; i < height; i++)
                {
                    for (int k = 0; k < width; k++)
                    {
                        // Rounds to the nearest of four levels: 127 gives 1.49 + 0.5, truncated to
                        // 1; 128 gives 2.006 and becomes 2; 255 gives 3.5 and becomes 3.
                        p1.Channel = (int)(p[j] / 85d + 0.5);
                        j++;
                        p1.MoveNext();
                    }
                    p1.Pad(0);
                }
            }
        }

        /// <summary>
        /// Unpacks 4-bit samples into one byte per pixel with the same backward row walk as the 1
        /// and 2-bit versions.
        /// </summary>
        private sealed class Gray4ToGray8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(4, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(4, width - 1, out bitOffset);
                int j = offset + width * height - 1;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel4(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        // Multiplying by 17 maps 0..15 onto 0..255, for example 10 to 170 and 15
                        // to 255.
                        p[j] = (byte)(p1.Channel * 17);
                        p1.MovePrevious();
                        j--;
                    }
                    byteOffset -= stride;
                }
            }
        }
        private sealed class Gray8ToGray4Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray4;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int j = offset;
                // Bit 4 is the low bit of the high nibble, where the first pixel of each row goes.
                var p1 = new Pixel4(p, offset, 4);
                for (int i = 0; i < height; i++)
                {
                    for (int k = 0; k < width; k++)
                    {
                        // Example: 200/17 = 11.76, plus 0.5 truncates to 12; widening again gives
                        // 12*17 = 204, so narrowing then widening does not always restore the
                        // byte.
                        p1.Channel = (int)(p[j] / 17d + 0.5);
                        j++;
                        p1.MoveNext();
                    }
                    p1.Pad(0);
                }
            }
        }

        /// <summary>
        /// Widens each gray byte to a little-endian 16-bit sample. The pixels are treated as one
        /// run of width*height with no gaps between rows.
        /// </summary>
        private sealed class Gray8ToGray16Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int sourceLength = width * height;
                // j points at the last source byte and l at the last output pair. Walking
                // backward, pixel i lands at bytes 2i and 2i+1 past offset, never below its own
                // source byte i, so source bytes of earlier pixels, all below i, are still intact
                // when read.
                int j = offset + sourceLength - 1;
                int l = offset + (sourceLength - 1) * 2;
                while (i < sourceLength)
                {
                    // Multiplying by 257 copies the byte into both halves: 0xAB gives 0xABAB and
                    // 255 gives 65535, so full white stays full white.
                    int w = p[j] * 257;
                    // Low byte first, then high byte; every 16-bit sample in these converters is
                    // read and written in little-endian order.
                    p[l] = (byte)w;
                    p[l + 1] = (byte)(w >> 8);
                    i++;
                    j--;
                    l -= 2;
                }
            }
        }
        /// <summary>
        /// Narrows little-endian 16-bit gray to 8 bits. It walks forward since the output byte for
        /// pixel i sits at i, never past its source pair at 2i.
        /// </summary>
        private sealed class Gray16ToGray8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;
                while (i < pixelByteCount)
                {
                    // Dividing by 257 with rounding exactly undoes the widening: 0xABAB gives 171,
                    // which is 0xAB. A value between levels rounds, for example 32768/257 = 127.5,
                    // plus 0.5 gives 128.
                    p[m] = (byte)(((p[k + 1] << 8) | p[k]) / 257d + 0.5);
                    i++;
                    k += 2;
                    m++;
                }
            }
        }

        /// <summary>
        /// Copies each gray byte into three equal colour bytes, walking backward because the output
        /// is three times the size of the input.
        /// </summary>
        private sealed class Gray8ToRgb24Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 24;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb24;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + pixelByteCount - 1;
                int n = offset + (pixelByteCount - 1) * 3;
                while (i < pixelByteCount)
                {
                    // The source byte is saved first, because for the first pixel n and k are the
                    // same index and p[n] is among the bytes written.
                    byte base_ = p[k];
                    p[n + 2] = base_;
                    p[n + 1] = base_;
                    p[n] = base_;
                    i++;
                    k--;
                    n -= 3;
                }
            }
        }
        /// <summary>
        /// Same expansion as Gray8ToRgb24 with a fourth, alpha byte per pixel.
        /// </summary>
        private sealed class Gray8ToBgra32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + pixelByteCount - 1;
                int n = offset + (pixelByteCount - 1) * 4;
                while (i < pixelByteCount)
                {
                    byte base_ = p[k];
                    // Byte 3 is alpha, set to 255 so the pixel is opaque. Bytes 0 to 2 all get the
                    // same gray, so the blue, green, red order needs no care here.
                    p[n + 3] = 255;
                    p[n + 2] = base_;
                    p[n + 1] = base_;
                    p[n] = base_;
                    i++;
                    k--;
                    n -= 4;
                }
            }
        }

        /// <summary>
        /// Computes one luma byte per Bgra32 pixel and drops alpha, walking forward because each
        /// output byte trails its 4-byte source.
        /// </summary>
        private sealed class Bgra32ToGray8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;
                while (i < pixelByteCount)
                {
                    // Weights are 0.3 red, 0.59 green, 0.11 blue; in Bgra32 red is byte 2 and blue
                    // byte 0. The weights add up to 1, so white stays 255, and pure green 255
                    // gives 150.45 + 0.5, truncated to 150.
                    p[m] = (byte)(0.3 * p[k + 2] + 0.59 * p[k + 1] + 0.11 * p[k] + 0.5);
                    i++;
                    k += 4;
                    m++;
                }
            }
        }

        /// <summary>
        /// Merges a gray plane and a separate alpha plane into interleaved gray and alpha pairs.
        /// GetStride is 3*width: gray bytes start at offset, alpha bytes fill the last third
        /// starting at offset + 2*width*height, and the result fills the first two thirds. Its
        /// reported result format is Gray8.
        /// </summary>
        internal sealed class Gray8AndA8ToGray8AConverter : BitmapPixelFormatConverter
        {
            public override int GetStride(int width) => 3 * width;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + pixelByteCount - 1;          // Gray8
                // The alpha plane is read from its end, so its first byte is expected
                // 2*width*height bytes past offset, not directly after the gray plane.
                int l = offset + pixelByteCount * 3 - 1;      // A8
                int m = offset + (pixelByteCount - 1) * 2;    // Gray8A
                // Backward, so pixel i's pair at 2i and 2i+1 never lands on a gray byte still to
                // be read, since those lie below i, nor on the alpha plane, which starts at
                // 2*width*height.
                while (i < pixelByteCount)
                {
                    p[m + 1] = p[l];
                    p[m] = p[k];
                    i++;
                    k--;
                    l--;
                    m -= 2;
                }
            }
        }

        /// <summary>
        /// Copies one 16-bit gray sample into all three 16-bit colour channels, walking backward
        /// because each output pixel is three times as large.
        /// </summary>
        private sealed class Gray16ToRgb48Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb48;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 2;
                int m = offset + (pixelByteCount - 1) * 6;
                while (i < pixelByteCount)
                {
                    // Both bytes are saved before writing, since for the first pixel m equals k
                    // and the writes at m and m+1 overwrite them.
                    byte l = p[k], n = p[k + 1];
                    p[m + 4] = l;
                    p[m + 5] = n;
                    p[m + 2] = l;
                    p[m + 3] = n;
                    p[m] = l;
                    p[m + 1] = n;
                    i++;
                    k -= 2;
                    m -= 6;
                }
            }
        }
        /// <summary>
        /// Like Gray16ToRgb48, with an added 16-bit alpha channel.
        /// </summary>
        private sealed class Gray16ToRgba64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 2;
                int m = offset + (pixelByteCount - 1) * 8;
                while (i < pixelByteCount)
                {
                    byte g = p[k], G = p[k + 1];
                    // Bytes 6 and 7 are alpha, both 255, making 65535, fully opaque.
                    p[m + 6] = 255;
                    p[m + 7] = 255;
                    p[m + 4] = g;
                    p[m + 5] = G;
                    p[m + 2] = g;
                    p[m + 3] = G;
                    p[m] = g;
                    p[m + 1] = G;
                    i++;
                    k -= 2;
                    m -= 8;
                }
            }
        }
        /// <summary>
        /// Reduces Rgba64 to 16-bit luma, walking forward because each 2-byte output trails its
        /// 8-byte source; alpha is dropped.
        /// </summary>
        private sealed class Rgba64ToGray16Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;
                while (i < pixelByteCount)
                {
                    // Same weights as Bgra32ToGray8, but in Rgba64 red is the first little-endian
                    // pair (bytes 0-1), green bytes 2-3 and blue bytes 4-5. Since the weights add
                    // up to 1, a pixel with three equal channels keeps that value; full white
                    // gives 65535.5, truncated to 65535.
                    ushort v = (ushort)(0.3 * ((p[k + 1] << 8) | p[k]) + 0.59 * ((p[k + 3] << 8) | p[k + 2]) + 0.11 * ((p[k + 5] << 8) | p[k + 4]) + 0.5);
                    p[m] = (byte)v;
                    p[m + 1] = (byte)(v >> 8);
                    i++;
                    k += 8;
                    m += 2;
                }
            }
        }

        /// <summary>
        /// The 16-bit form of Gray8AndA8ToGray8A: stride 6*width, gray pairs from offset, alpha
        /// pairs in the last third from offset + 4*width*height, and interleaved 4-byte gray and
        /// alpha pixels written over the first two thirds. Its reported result format is Gray16.
        /// </summary>
        internal sealed class Gray16AndA16ToGray16AConverter : BitmapPixelFormatConverter
        {
            public override int GetStride(int width) => 6 * width;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 2;        // Gray16
                // Points at the low byte of the last alpha pair, so the alpha plane begins
                // 4*width*height bytes past offset.
                int l = offset + pixelByteCount * 6 - 2;          // A16
                int m = offset + (pixelByteCount - 1) * 4;        // Gray16A
                while (i < pixelByteCount)
                {
                    // Writing backward keeps pixel i's output at 4i..4i+3 at or above its gray
                    // pair at 2i and below the alpha plane.
                    p[m + 3] = p[l + 1];
                    p[m + 2] = p[l];
                    p[m + 1] = p[k + 1];
                    p[m] = p[k];
                    i++;
                    k -= 2;
                    l -= 2;
                    m -= 4;
                }
            }
        }

        /// <summary>
        /// Unpacks 1-bit palette indices into one byte per pixel with the same backward walk as
        /// BlackWhiteToGray8.
        /// </summary>
        private sealed class Indexed1ToIndexed8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Indexed8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(1, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(1, width - 1, out bitOffset);
                int j = offset + width * height - 1;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel1(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        // The index is copied as 0 or 1, not scaled to 255 as BlackWhiteToGray8
                        // does, so it still selects the same palette entry.
                        p[j] = (byte)p1.Channel;
                        p1.MovePrevious();
                        j--;
                    }
                    byteOffset -= stride;
                }
            }
        }
        /// <summary>
        /// Expands 1-bit palette indices into Bgra32 colours. The shared instance from the
        /// parameterless constructor has no palette, and Convert reads palette.Length, so Convert
        /// needs an instance returned by InstallPalette.
        /// </summary>
        private sealed class Indexed1ToBgra32Converter : BitmapPixelFormatConverter
        {
            internal Indexed1ToBgra32Converter()
            {
            }
            private Indexed1ToBgra32Converter(Color[] palette)
            {
                this.palette = palette;
            }

            /// <summary>
            /// Colours indexed by pixel value; set once by the private constructor.
            /// </summary>
            private readonly Color[] palette;

            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(1, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(1, width - 1, out bitOffset);
                // Start of the last output pixel; output pixels are 4 bytes each in one unbroken
                // run of width*height.
                int j = offset + (width * height - 1) * 4;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel1(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        var ci = p1.Channel;
                        // An index past the palette's end gives four zero bytes, transparent
                        // black; with a one-entry palette, every pixel of index 1 takes this
                        // branch.
                        if (ci < palette.Length)
                        {
                            var c = palette[ci];
                            // The colour's components go to byte 3 (alpha), 2 (red), 1 (green) and
                            // 0 (blue), the Bgra32 order.
                            if (c.TryGetArgb(out var A, out var R, out var G, out var B))
                            {
                                p[j + 3] = A;
                                p[j + 2] = R;
                                p[j + 1] = G;
                                p[j] = B;
                            }
                        }
                        else
                        {
                            p[j + 3] = 0;
                            p[j + 2] = 0;
                            p[j + 1] = 0;
                            p[j] = 0;
                        }
                        p1.MovePrevious();
                        j -= 4;
                    }
                    byteOffset -= stride;
                }
            }

            /// <summary>
            /// Returns a new converter carrying the palette and leaves this one unchanged, so the
            /// shared instance in the map can serve any number of palettes.
            /// </summary>
            public override BitmapPixelFormatConverter InstallPalette(Color[] palette)
            {
                return new Indexed1ToBgra32Converter(palette);
            }
        }

        /// <summary>
        /// Widens packed 2-bit palette indices to packed 4-bit ones with two cursors walking
        /// backward, as Gray2ToGray4 does.
        /// </summary>
        private sealed class Indexed2ToIndexed4Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 4;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Indexed4;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(2, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(2, width - 1, out bitOffset);

                int stride2 = BitmapPixelFormatExtensions.GetStride(4, width);
                int byteOffset2, bitOffset2;
                byteOffset2 = offset + stride2 * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(4, width - 1, out bitOffset2);

                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel2(p, byteOffset, bitOffset);
                    var p2 = new Pixel4(p, byteOffset2, bitOffset2);
                    for (int k = 0; k < width; k++)
                    {
                        // The index is copied unchanged, unlike Gray2ToGray4, which multiplies by
                        // 5; an index of 3 stays 3.
                        p2.Channel = p1.Channel;
                        p1.MovePrevious();
                        p2.MovePrevious();
                    }
                    byteOffset -= stride;
                    byteOffset2 -= stride2;
                }
            }
        }
        /// <summary>
        /// Unpacks 2-bit palette indices into one byte per pixel, copying values 0..3 unchanged.
        /// </summary>
        private sealed class Indexed2ToIndexed8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Indexed8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(2, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(2, width - 1, out bitOffset);
                int j = offset + width * height - 1;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel2(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        p[j] = (byte)p1.Channel;
                        p1.MovePrevious();
                        j--;
                    }
                    byteOffset -= stride;
                }
            }
        }
        /// <summary>
        /// Expands 2-bit palette indices into Bgra32 colours. Indices run 0..3, so with a palette
        /// of fewer than four entries the higher indices come out transparent black; a palette must
        /// be supplied through InstallPalette before Convert.
        /// </summary>
        private sealed class Indexed2ToBgra32Converter : BitmapPixelFormatConverter
        {
            internal Indexed2ToBgra32Converter()
            {
            }
            private Indexed2ToBgra32Converter(Color[] palette)
            {
                this.palette = palette;
            }

            private readonly Color[] palette;

            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(2, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(2, width - 1, out bitOffset);
                int j = offset + (width * height - 1) * 4;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel2(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        var ci = p1.Channel;
                        // Out-of-range indices produce all-zero bytes instead of reading past the
                        // palette.
                        if (ci < palette.Length)
                        {
                            var c = palette[ci];
                            if (c.TryGetArgb(out var A, out var R, out var G, out var B))
                            {
                                p[j + 3] = A;
                                p[j + 2] = R;
                                p[j + 1] = G;
                                p[j] = B;
                            }
                        }
                        else
                        {
                            p[j + 3] = 0;
                            p[j + 2] = 0;
                            p[j + 1] = 0;
                            p[j] = 0;
                        }
                        p1.MovePrevious();
                        j -= 4;
                    }
                    byteOffset -= stride;
                }
            }

            /// <summary>
            /// Leaves the shared instance without a palette and returns a new one that has it.
            /// </summary>
            public override BitmapPixelFormatConverter InstallPalette(Color[] palette)
            {
                return new Indexed2ToBgra32Converter(palette);
            }
        }

        /// <summary>
        /// Unpacks 4-bit palette indices into one byte per pixel, copying values 0..15 unchanged.
        /// </summary>
        private sealed class Indexed4ToIndexed8Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 8;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Indexed8;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(4, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(4, width - 1, out bitOffset);
                int j = offset + width * height - 1;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel4(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        p[j] = (byte)p1.Channel;
                        p1.MovePrevious();
                        j--;
                    }
                    byteOffset -= stride;
                }
            }
        }
        /// <summary>
        /// Expands 4-bit palette indices, 0..15, into Bgra32 colours; the palette comes from
        /// InstallPalette, and indices past its end give transparent black.
        /// </summary>
        private sealed class Indexed4ToBgra32Converter : BitmapPixelFormatConverter
        {
            internal Indexed4ToBgra32Converter()
            {
            }
            private Indexed4ToBgra32Converter(Color[] palette)
            {
                this.palette = palette;
            }

            private readonly Color[] palette;

            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int stride = BitmapPixelFormatExtensions.GetStride(4, width);
                int byteOffset, bitOffset;
                byteOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(4, width - 1, out bitOffset);
                int j = offset + (width * height - 1) * 4;
                for (int i = 0; i < height; i++)
                {
                    var p1 = new Pixel4(p, byteOffset, bitOffset);
                    for (int k = 0; k < width; k++)
                    {
                        var ci = p1.Channel;
                        if (ci < palette.Length)
                        {
                            var c = palette[ci];
                            if (c.TryGetArgb(out var A, out var R, out var G, out var B))
                            {
                                p[j + 3] = A;
                                p[j + 2] = R;
                                p[j + 1] = G;
                                p[j] = B;
                            }
                        }
                        else
                        {
                            p[j + 3] = 0;
                            p[j + 2] = 0;
                            p[j + 1] = 0;
                            p[j] = 0;
                        }
                        p1.MovePrevious();
                        j -= 4;
                    }
                    byteOffset -= stride;
                }
            }

            public override BitmapPixelFormatConverter InstallPalette(Color[] palette)
                => new Indexed4ToBgra32Converter(palette);
        }

        /// <summary>
        /// Expands one index byte per pixel into a Bgra32 colour, walking backward because output
        /// pixels are four times larger.
        /// </summary>
        private sealed class Indexed8ToBgra32Converter : BitmapPixelFormatConverter
        {
            internal Indexed8ToBgra32Converter()
            {
            }
            private Indexed8ToBgra32Converter(Color[] palette)
            {
                this.palette = palette;
            }

            private readonly Color[] palette;

            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + pixelByteCount - 1;
                int n = offset + (pixelByteCount - 1) * 4;
                while (i < pixelByteCount)
                {
                    // The index is read before any write, since for the first pixel n equals k and
                    // p[n] is overwritten.
                    var ci = p[k];
                    // Indices run 0..255; any index at or past palette.Length gives transparent
                    // black.
                    if (ci < palette.Length)
                    {
                        var c = palette[ci];
                        if (c.TryGetArgb(out var A, out var R, out var G, out var B))
                        {
                            p[n + 3] = A;
                            p[n + 2] = R;
                            p[n + 1] = G;
                            p[n] = B;
                        }
                    }
                    else
                    {
                        p[n + 3] = 0;
                        p[n + 2] = 0;
                        p[n + 1] = 0;
                        p[n] = 0;
                    }
                    i++;
                    k--;
                    n -= 4;
                }
            }

            public override BitmapPixelFormatConverter InstallPalette(Color[] palette)
                => new Indexed8ToBgra32Converter(palette);
        }

        /// <summary>
        /// Appends an opaque alpha byte to three-byte pixels without reordering them and reports
        /// Bgra32. For Rgb24 input the table puts Rb24Swap first, so the bytes already stand in
        /// blue, green, red order.
        /// </summary>
        private sealed class Rgb24ToRgb32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 3;
                int l = offset + (pixelByteCount - 1) * 4;
                while (i < pixelByteCount)
                {
                    // Pixel i's output at 4i..4i+3 starts at or above its input at 3i..3i+2, and
                    // earlier pixels' input lies below 3i, so the backward walk reads every input
                    // byte before anything overwrites it.
                    p[l + 3] = 255;
                    p[l + 2] = p[k + 2];
                    p[l + 1] = p[k + 1];
                    p[l] = p[k];
                    i++;
                    k -= 3;
                    l -= 4;
                }
            }
        }
        /// <summary>
        /// Drops byte 3 of each pixel, walking forward because the 3-byte output at 3i always
        /// trails the 4-byte input at 4i.
        /// </summary>
        private sealed class Rgb32ToRgb24Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb24;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int l = offset;
                while (i < pixelByteCount)
                {
                    p[l] = p[k];
                    p[l + 1] = p[k + 1];
                    p[l + 2] = p[k + 2];
                    i++;
                    k += 4;
                    l += 3;
                }
            }
        }

        /// <summary>
        /// Splits alpha into its own plane. Colour bytes are packed to 3 per pixel from offset, and
        /// alpha bytes go to a plane starting at offset + 4*width*height, past the whole source.
        /// GetStride of 5*width gives room for both, and ResultBitmapPixelFormat stays Default.
        /// </summary>
        internal sealed class Rgba32ToRgb24AndA8Converter : BitmapPixelFormatConverter
        {
            public override int GetStride(int width) => 5 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;                        // Rgba32
                int l = offset;                        // Rgb24
                // Because the alpha plane starts after the full 4-byte source, alpha writes never
                // reach pixels not yet read.
                int m = offset + 4 * width * height;   // A8
                while (i < pixelByteCount)
                {
                    p[l] = p[k];
                    p[l + 1] = p[k + 1];
                    p[l + 2] = p[k + 2];
                    p[m] = p[k + 3];
                    i++;
                    k += 4;
                    l += 3;
                    m++;
                }
            }
        }
        /// <summary>
        /// Rebuilds 4-byte pixels from the layout Rgba32ToRgb24AndA8 writes: colour triples from
        /// offset and alpha from the plane at offset + 4*width*height, whose last byte is offset +
        /// 5*width*height - 1.
        /// </summary>
        internal sealed class Rgb24AndA8ToRgba32Converter : BitmapPixelFormatConverter
        {
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;
            public override int GetStride(int width) => 5 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 3;   // Rgb24
                int l = offset + pixelByteCount * 5 - 1;     // A8
                int m = offset + (pixelByteCount - 1) * 4;   // Rgba32
                // Backward because the 4-byte output grows past the 3-byte input; the alpha plane
                // lies beyond 4*width*height and is never overwritten.
                while (i < pixelByteCount)
                {
                    p[m] = p[k];
                    p[m + 1] = p[k + 1];
                    p[m + 2] = p[k + 2];
                    p[m + 3] = p[l];
                    i++;
                    k -= 3;
                    l--;
                    m -= 4;
                }
            }
        }

        /// <summary>
        /// Widens each 8-bit channel to a little-endian 16-bit channel, walking backward since the
        /// output is twice as large.
        /// </summary>
        private sealed class Rgb24ToRgb48Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb48;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 3;
                int l = offset + (pixelByteCount - 1) * 6;
                while (i < pixelByteCount)
                {
                    // Channels are widened from byte 2 down to byte 0. For the first pixel k
                    // equals l, so source bytes 2 and 1 are read before the writes to output bytes
                    // 2-3 and 0-1 cover them. The factor 257 turns 0x40 into 0x4040.
                    int v = p[k + 2] * 257;
                    p[l + 4] = (byte)v;
                    p[l + 5] = (byte)(v >> 8);
                    v = p[k + 1] * 257;
                    p[l + 2] = (byte)v;
                    p[l + 3] = (byte)(v >> 8);
                    v = p[k] * 257;
                    p[l] = (byte)v;
                    p[l + 1] = (byte)(v >> 8);
                    i++;
                    k -= 3;
                    l -= 6;
                }
            }
        }
        /// <summary>
        /// Narrows each little-endian 16-bit channel to 8 bits by dividing by 257 with rounding,
        /// walking forward as the output trails the input.
        /// </summary>
        private sealed class Rgb48ToRgb24Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb24;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;
                while (i < pixelByteCount)
                {
                    p[m] = (byte)(((p[k + 1] << 8) | p[k]) / 257d + 0.5);
                    p[m + 1] = (byte)(((p[k + 3] << 8) | p[k + 2]) / 257d + 0.5);
                    p[m + 2] = (byte)(((p[k + 5] << 8) | p[k + 4]) / 257d + 0.5);
                    i++;
                    k += 6;
                    m += 3;
                }
            }
        }

        /// <summary>
        /// Premultiplies blue, green and red by alpha in place; the alpha byte itself is kept.
        /// </summary>
        private sealed class Bgra32ToPbgra32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Pbgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    // Alpha as a fraction of 255. Example: blue 200 with alpha 128 gives 200 *
                    // 0.502 = 100.39, plus 0.5 truncates to 100.
                    double a = p[offset + 3] / 255d;
                    ref var b = ref p[offset];
                    b = (byte)(b * a + 0.5);
                    ref var g = ref p[offset + 1];
                    g = (byte)(g * a + 0.5);
                    ref var r = ref p[offset + 2];
                    r = (byte)(r * a + 0.5);
                    i++;
                    offset += 4;
                }
            }
        }
        /// <summary>
        /// Divides blue, green and red by alpha in place to undo premultiplication; the alpha byte
        /// is kept.
        /// </summary>
        private sealed class Pbgra32ToBgra32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    double a = p[offset + 3] / 255d;
                    // Zero alpha leaves no colour to recover and would divide by zero, so the
                    // colour bytes become 0. Example: 100 with alpha 128 gives 100/0.502 + 0.5 =
                    // 199.7, truncated to 199, one below the 200 that premultiplied to 100.
                    if (a != 0d)
                    {
                        ref var b = ref p[offset];
                        b = (byte)(b / a + 0.5);
                        ref var g = ref p[offset + 1];
                        g = (byte)(g / a + 0.5);
                        ref var r = ref p[offset + 2];
                        r = (byte)(r / a + 0.5);
                    }
                    else
                    {
                        p[offset] = 0;        // B8
                        p[offset + 1] = 0;    // G8
                        p[offset + 2] = 0;    // R8
                    }
                    i++;
                    offset += 4;
                }
            }
        }

        /// <summary>
        /// Widens all four 8-bit channels, alpha included, to 16 bits, walking backward because the
        /// output is twice as large.
        /// </summary>
        private sealed class Rgba32ToRgba64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 4;
                int l = offset + (pixelByteCount - 1) * 8;
                while (i < pixelByteCount)
                {
                    // Channels are widened from byte 3 down to byte 0, so for the first pixel,
                    // where k equals l, each source byte is read before a lower output pair
                    // overwrites it.
                    int v = p[k + 3] * 257;
                    p[l + 6] = (byte)v;
                    p[l + 7] = (byte)(v >> 8);
                    v = p[k + 2] * 257;
                    p[l + 4] = (byte)v;
                    p[l + 5] = (byte)(v >> 8);
                    v = p[k + 1] * 257;
                    p[l + 2] = (byte)v;
                    p[l + 3] = (byte)(v >> 8);
                    v = p[k] * 257;
                    p[l] = (byte)v;
                    p[l + 1] = (byte)(v >> 8);
                    i++;
                    k -= 4;
                    l -= 8;
                }
            }
        }
        /// <summary>
        /// Narrows all four 16-bit channels to 8 bits with rounding and reports Bgra32, while the
        /// bytes keep their order; the table follows it with Rb32Swap where blue must come first.
        /// </summary>
        private sealed class Rgba64ToRgba32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int l = offset;
                while (i < pixelByteCount)
                {
                    p[l] = (byte)(((p[k + 1] << 8) | p[k]) / 257d + 0.5);
                    p[l + 1] = (byte)(((p[k + 3] << 8) | p[k + 2]) / 257d + 0.5);
                    p[l + 2] = (byte)(((p[k + 5] << 8) | p[k + 4]) / 257d + 0.5);
                    p[l + 3] = (byte)(((p[k + 7] << 8) | p[k + 6]) / 257d + 0.5);
                    i++;
                    k += 8;
                    l += 4;
                }
            }
        }

        /// <summary>
        /// Reads bytes 0, 1 and 2 as red, green and blue; for Bgra32 input the table runs Rb32Swap
        /// first.
        /// </summary>
        private sealed class Rgb32ToCmyk32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Cmyk32;

            /// <summary>
            /// Inverts the first three bytes to ink amounts and moves their shared part into the
            /// fourth. K is the smallest of the three inverted values, and each is reduced by it.
            /// Example: 200, 150, 100 invert to 55, 105, 155 and become 0, 50, 100 with K = 55.
            /// The original fourth byte is overwritten.
            /// </summary>
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var c = ref p[offset];
                    ref var m = ref p[offset + 1];
                    ref var y = ref p[offset + 2];
                    ref var k = ref p[offset + 3];
                    byte cv = (byte)(255 - c), mv = (byte)(255 - m), yv = (byte)(255 - y);
                    byte K = Math.Min(Math.Min(cv, mv), yv);
                    // cv - K is never negative because K is the minimum, so the clamps leave the
                    // value unchanged.
                    c = (byte)Math.Min(255, Math.Max(0, cv - K));
                    m = (byte)Math.Min(255, Math.Max(0, mv - K));
                    y = (byte)Math.Min(255, Math.Max(0, yv - K));
                    k = K;
                    i++;
                    offset += 4;
                }
            }
        }
        /// <summary>
        /// Undoes Rgb32ToCmyk32: each ink plus K, capped at 255, is subtracted from 255. Example:
        /// 0, 50, 100 with K = 55 give 200, 150, 100. Byte 3 becomes 255, opaque alpha, and the
        /// colours come out in red, green, blue order, so the table follows with Rb32Swap.
        /// </summary>
        private sealed class Cmyk32ToRgb32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var k = ref p[offset + 3];
                    // K is copied first because byte 3 is overwritten with 255 at the end of the
                    // pixel.
                    byte K = k;
                    ref var c = ref p[offset];
                    c = (byte)(255 - Math.Min(255, c + K));
                    ref var m = ref p[offset + 1];
                    m = (byte)(255 - Math.Min(255, m + K));
                    ref var y = ref p[offset + 2];
                    y = (byte)(255 - Math.Min(255, y + K));
                    k = 255;
                    i++;
                    offset += 4;
                }
            }
        }

        /// <summary>
        /// Adds an opaque 16-bit alpha to 6-byte pixels, walking backward since output pixels are 8
        /// bytes.
        /// </summary>
        private sealed class Rgb48ToRgb64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 6;
                int l = offset + (pixelByteCount - 1) * 8;
                while (i < pixelByteCount)
                {
                    p[l + 6] = 255;     // A16
                    p[l + 7] = 255;
                    // Copying the highest bytes first keeps each write at 8i+j at or above the
                    // source byte 6i+j it reads.
                    p[l + 4] = p[k + 4];
                    p[l + 5] = p[k + 5];
                    p[l + 2] = p[k + 2];
                    p[l + 3] = p[k + 3];
                    p[l] = p[k];
                    p[l + 1] = p[k + 1];
                    i++;
                    k -= 6;
                    l -= 8;
                }
            }
        }
        /// <summary>
        /// Drops the 16-bit alpha of each pixel, walking forward because 6-byte output trails the
        /// 8-byte input.
        /// </summary>
        private sealed class Rgb64ToRgb48Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgb48;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int l = offset;
                while (i < pixelByteCount)
                {
                    p[l] = p[k];
                    p[l + 1] = p[k + 1];
                    p[l + 2] = p[k + 2];
                    p[l + 3] = p[k + 3];
                    p[l + 4] = p[k + 4];
                    p[l + 5] = p[k + 5];
                    i++;
                    k += 8;
                    l += 6;
                }
            }
        }

        /// <summary>
        /// Splits Rgba64 into a 6-byte colour run from offset and a plane of 16-bit alpha starting
        /// at offset + 8*width*height, past the whole source. GetStride of 10*width gives room for
        /// both, and ResultBitmapPixelFormat stays Default.
        /// </summary>
        internal sealed class Rgba64ToRgb48AndA16Converter : BitmapPixelFormatConverter
        {
            public override int GetStride(int width) => 10 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int n = 0;
                int pixelByteCount = width * height;
                int k = offset;                        // Rgba64
                int l = offset;                        // Rgb48
                int m = offset + 8 * width * height;   // A16
                while (n < pixelByteCount)
                {
                    p[l] = p[k];
                    p[l + 1] = p[k + 1];
                    p[l + 2] = p[k + 2];
                    p[l + 3] = p[k + 3];
                    p[l + 4] = p[k + 4];
                    p[l + 5] = p[k + 5];
                    p[m] = p[k + 6];
                    p[m + 1] = p[k + 7];
                    n++;
                    k += 8;
                    l += 6;
                    m += 2;
                }
            }
        }
        /// <summary>
        /// Rebuilds Rgba64 from the layout Rgba64ToRgb48AndA16 writes, walking backward. l starts
        /// at the low byte of the last alpha pair, offset + 10*width*height - 2, and the alpha
        /// plane beyond 8*width*height is never overwritten.
        /// </summary>
        internal sealed class Rgb48AndA16ToRgba64Converter : BitmapPixelFormatConverter
        {
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;
            public override int GetStride(int width) => 10 * width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 6;   // Rgb48
                int l = offset + pixelByteCount * 10 - 2;    // A16
                int m = offset + (pixelByteCount - 1) * 8;   // Rgba64
                while (i < pixelByteCount)
                {
                    p[m] = p[k];
                    p[m + 1] = p[k + 1];
                    p[m + 2] = p[k + 2];
                    p[m + 3] = p[k + 3];
                    p[m + 4] = p[k + 4];
                    p[m + 5] = p[k + 5];
                    p[m + 6] = p[l];
                    p[m + 7] = p[l + 1];
                    i++;
                    k -= 6;
                    l -= 2;
                    m -= 8;
                }
            }
        }

        /// <summary>
        /// Premultiplies the three 16-bit colour channels by the 16-bit alpha in place; alpha is
        /// kept.
        /// </summary>
        private sealed class Rgba64ToPrgba64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Prgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    // Alpha from bytes 6-7 as a fraction of 65535. Example: a channel of 40000
                    // with alpha 32768 gives 40000 * 0.500008 = 20000.3, plus 0.5 truncates to
                    // 20000.
                    double a = ((p[offset + 7] << 8) | p[offset + 6]) / 65535d;
                    ref var r = ref p[offset];
                    ref var rh = ref p[offset + 1];
                    ushort v = (ushort)(((rh << 8) | r) * a + 0.5);
                    r = (byte)v;
                    rh = (byte)(v >> 8);
                    ref var g = ref p[offset + 2];
                    ref var gh = ref p[offset + 3];
                    v = (ushort)(((gh << 8) | g) * a + 0.5);
                    g = (byte)v;
                    gh = (byte)(v >> 8);
                    ref var b = ref p[offset + 4];
                    ref var bh = ref p[offset + 5];
                    v = (ushort)(((bh << 8) | b) * a + 0.5);
                    b = (byte)v;
                    bh = (byte)(v >> 8);
                    i++;
                    offset += 8;
                }
            }
        }
        /// <summary>
        /// Divides the three 16-bit colour channels by the 16-bit alpha in place to undo
        /// premultiplication.
        /// </summary>
        private sealed class Prgba64ToRgba64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    double a = ((p[offset + 7] << 8) | p[offset + 6]) / 65535d;
                    // Zero alpha would divide by zero and leaves no colour to recover, so all six
                    // colour bytes are cleared instead.
                    if (a != 0d)
                    {
                        ref var r = ref p[offset];
                        ref var rh = ref p[offset + 1];
                        ushort v = (ushort)(((rh << 8) | r) / a + 0.5);
                        r = (byte)v;
                        rh = (byte)(v >> 8);
                        ref var g = ref p[offset + 2];
                        ref var gh = ref p[offset + 3];
                        v = (ushort)(((gh << 8) | g) / a + 0.5);
                        g = (byte)v;
                        gh = (byte)(v >> 8);
                        ref var b = ref p[offset + 4];
                        ref var bh = ref p[offset + 5];
                        v = (ushort)(((bh << 8) | b) / a + 0.5);
                        b = (byte)v;
                        bh = (byte)(v >> 8);
                    }
                    else
                    {
                        p[offset] = 0;        // R16
                        p[offset + 1] = 0;
                        p[offset + 2] = 0;    // G16
                        p[offset + 3] = 0;
                        p[offset + 4] = 0;    // B16
                        p[offset + 5] = 0;
                    }
                    i++;
                    offset += 8;
                }
            }
        }

        /// <summary>
        /// Exchanges bytes 0 and 2 of each 3-byte pixel, turning red-first order into blue-first
        /// and back. Running it twice restores the input, matching Counterparts, which maps it to
        /// itself.
        /// </summary>
        private sealed class Rb24SwapConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 24;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var b = ref p[offset];
                    ref var r = ref p[offset + 2];
                    byte bv = b;
                    b = r;
                    r = bv;
                    i++;
                    offset += 3;
                }
            }
        }
        /// <summary>
        /// Exchanges bytes 0 and 2 of each 4-byte pixel; byte 3, alpha, is untouched.
        /// </summary>
        private sealed class Rb32SwapConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var b = ref p[offset];
                    ref var r = ref p[offset + 2];
                    byte bv = b;
                    b = r;
                    r = bv;
                    i++;
                    offset += 4;
                }
            }
        }
        /// <summary>
        /// Exchanges 16-bit word 0 with word 2 of each 6-byte pixel, byte by byte (0 with 4, 1 with
        /// 5), so the first and third channels trade places.
        /// </summary>
        private sealed class Rb48SwapConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bl = ref p[offset];
                    ref var rl = ref p[offset + 4];
                    byte bv = bl;
                    bl = rl;
                    rl = bv;
                    ref var bh = ref p[offset + 1];
                    ref var rh = ref p[offset + 5];
                    bv = bh;
                    bh = rh;
                    rh = bv;
                    i++;
                    offset += 6;
                }
            }
        }
        /// <summary>
        /// Same word exchange as Rb48Swap over 8-byte pixels; the alpha word in bytes 6-7 is
        /// untouched.
        /// </summary>
        private sealed class Rb64SwapConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bl = ref p[offset];
                    ref var rl = ref p[offset + 4];
                    byte bv = bl;
                    bl = rl;
                    rl = bv;
                    ref var bh = ref p[offset + 1];
                    ref var rh = ref p[offset + 5];
                    bv = bh;
                    bh = rh;
                    rh = bv;
                    i++;
                    offset += 8;
                }
            }
        }

        /// <summary>
        /// Applies FromLinearGamma to every little-endian 16-bit gray sample in place.
        /// </summary>
        private sealed class Gray16FromLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var gh = ref p[offset + 1];
                    ref var gl = ref p[offset];
                    ushort v = (ushort)(FromLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    i++;
                    offset += 2;
                }
            }
        }
        /// <summary>
        /// Applies ToLinearGamma to every little-endian 16-bit gray sample in place, the reverse of
        /// Gray16FromLinearGamma.
        /// </summary>
        private sealed class Gray16ToLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var gh = ref p[offset + 1];
                    ref var gl = ref p[offset];
                    ushort v = (ushort)(ToLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    i++;
                    offset += 2;
                }
            }
        }
        /// <summary>
        /// Applies FromLinearGamma to all three 16-bit channels of each 6-byte pixel. Every channel
        /// gets the same curve, so the order of channels within the pixel does not matter.
        /// </summary>
        private sealed class Rgb48FromLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bh = ref p[offset + 1];
                    ref var bl = ref p[offset];
                    ushort v = (ushort)(FromLinearGamma((bh << 8) | bl));
                    bl = (byte)v;
                    bh = (byte)(v >> 8);
                    ref var gh = ref p[offset + 3];
                    ref var gl = ref p[offset + 2];
                    v = (ushort)(FromLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    ref var rh = ref p[offset + 5];
                    ref var rl = ref p[offset + 4];
                    v = (ushort)(FromLinearGamma((rh << 8) | rl));
                    rl = (byte)v;
                    rh = (byte)(v >> 8);
                    i++;
                    offset += 6;
                }
            }
        }
        /// <summary>
        /// Applies ToLinearGamma to all three 16-bit channels of each 6-byte pixel.
        /// </summary>
        private sealed class Rgb48ToLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bh = ref p[offset + 1];
                    ref var bl = ref p[offset];
                    ushort v = (ushort)(ToLinearGamma((bh << 8) | bl));
                    bl = (byte)v;
                    bh = (byte)(v >> 8);
                    ref var gh = ref p[offset + 3];
                    ref var gl = ref p[offset + 2];
                    v = (ushort)(ToLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    ref var rh = ref p[offset + 5];
                    ref var rl = ref p[offset + 4];
                    v = (ushort)(ToLinearGamma((rh << 8) | rl));
                    rl = (byte)v;
                    rh = (byte)(v >> 8);
                    i++;
                    offset += 6;
                }
            }
        }
        /// <summary>
        /// Applies FromLinearGamma to the first three 16-bit words of each 8-byte pixel; the alpha
        /// word in bytes 6-7 keeps its value.
        /// </summary>
        private sealed class Rgba64FromLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bh = ref p[offset + 1];
                    ref var bl = ref p[offset];
                    ushort v = (ushort)(FromLinearGamma((bh << 8) | bl));
                    bl = (byte)v;
                    bh = (byte)(v >> 8);
                    ref var gh = ref p[offset + 3];
                    ref var gl = ref p[offset + 2];
                    v = (ushort)(FromLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    ref var rh = ref p[offset + 5];
                    ref var rl = ref p[offset + 4];
                    v = (ushort)(FromLinearGamma((rh << 8) | rl));
                    rl = (byte)v;
                    rh = (byte)(v >> 8);
                    i++;
                    offset += 8;
                }
            }
        }
        /// <summary>
        /// Applies ToLinearGamma to the three colour words of each 8-byte pixel and leaves alpha as
        /// it is.
        /// </summary>
        private sealed class Rgba64ToLinearGammaConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var bh = ref p[offset + 1];
                    ref var bl = ref p[offset];
                    ushort v = (ushort)(ToLinearGamma((bh << 8) | bl));
                    bl = (byte)v;
                    bh = (byte)(v >> 8);
                    ref var gh = ref p[offset + 3];
                    ref var gl = ref p[offset + 2];
                    v = (ushort)(ToLinearGamma((gh << 8) | gl));
                    gl = (byte)v;
                    gh = (byte)(v >> 8);
                    ref var rh = ref p[offset + 5];
                    ref var rl = ref p[offset + 4];
                    v = (ushort)(ToLinearGamma((rh << 8) | rl));
                    rl = (byte)v;
                    rh = (byte)(v >> 8);
                    i++;
                    offset += 8;
                }
            }
        }

        /// <summary>
        /// Expands gray and alpha byte pairs into Bgra32, gray going to bytes 0 to 2 and alpha to
        /// byte 3, walking backward because pixels double in size.
        /// </summary>
        private sealed class Gray8AToBgra32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Bgra32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 2;    // Gray8A
                int l = offset + (pixelByteCount - 1) * 4;    // Bgra32
                while (i < pixelByteCount)
                {
                    // Alpha is moved first: for the first pixel k equals l, and p[k+1] is
                    // overwritten by the gray written to p[l+1] two lines later.
                    p[l + 3] = p[k + 1];
                    byte v = p[k];
                    p[l + 2] = v;
                    p[l + 1] = v;
                    p[l] = v;
                    i++;
                    k -= 2;
                    l -= 4;
                }
            }
        }
        /// <summary>
        /// Produces gray and alpha byte pairs from Bgra32 using the same luma weights as
        /// Bgra32ToGray8, walking forward since each 2-byte output trails its 4-byte source. It
        /// reports Gray8 as its result format.
        /// </summary>
        private sealed class Bgra32ToGray8AConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray8;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;
                while (i < pixelByteCount)
                {
                    p[m] = (byte)(0.3 * p[k + 2] + 0.59 * p[k + 1] + 0.11 * p[k] + 0.5);
                    p[m + 1] = p[k + 3];
                    i++;
                    k += 4;
                    m += 2;
                }
            }
        }
        /// <summary>
        /// Expands 16-bit gray and alpha pairs into Rgba64, the gray word copied into all three
        /// colour words, walking backward since pixels double in size.
        /// </summary>
        private sealed class Gray16AToRgba64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Rgba64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset + (pixelByteCount - 1) * 4;    // Gray16A
                int l = offset + (pixelByteCount - 1) * 8;    // Rgba64
                while (i < pixelByteCount)
                {
                    // The alpha word is copied first because for the first pixel k equals l, and
                    // bytes k+2 and k+3 are overwritten by the green word written afterwards.
                    p[l + 6] = p[k + 2];
                    p[l + 7] = p[k + 3];
                    byte gl = p[k], gh = p[k + 1];
                    p[l + 4] = gl;
                    p[l + 5] = gh;
                    p[l + 2] = gl;
                    p[l + 3] = gh;
                    p[l] = gl;
                    p[l + 1] = gh;
                    i++;
                    k -= 4;
                    l -= 8;
                }
            }
        }
        /// <summary>
        /// Produces 16-bit gray and alpha pairs from Rgba64 with the same weights as
        /// Rgba64ToGray16, walking forward since each 4-byte output trails its 8-byte source.
        /// </summary>
        private sealed class Rgba64ToGray16AConverter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                int k = offset;
                int m = offset;   // Gray16A
                while (i < pixelByteCount)
                {
                    ushort v = (ushort)(0.3 * ((p[k + 1] << 8) | p[k]) + 0.59 * ((p[k + 3] << 8) | p[k + 2]) + 0.11 * ((p[k + 5] << 8) | p[k + 4]) + 0.5);
                    p[m] = (byte)v;
                    p[m + 1] = (byte)(v >> 8);
                    p[m + 2] = p[k + 6];
                    p[m + 3] = p[k + 7];
                    i++;
                    k += 8;
                    m += 4;
                }
            }
        }

        /// <summary>
        /// Reverses the two bytes of every 16-bit sample, for example 12 34 becomes 34 12,
        /// switching between the little-endian order read elsewhere here and big-endian.
        /// </summary>
        private sealed class EndiannessSwap16Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var hi = ref p[offset + 1];
                    byte v = hi;
                    ref var lo = ref p[offset];
                    hi = lo;
                    lo = v;
                    i++;
                    offset += 2;
                }
            }
        }
        /// <summary>
        /// Treats each 4-byte pixel as two 16-bit samples and reverses the bytes inside each: 12 34
        /// 56 78 becomes 34 12 78 56, and the two samples keep their places.
        /// </summary>
        private sealed class EndiannessSwap32Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 32;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var hihi = ref p[offset + 1];
                    byte v = hihi;
                    ref var lolo = ref p[offset];
                    hihi = lolo;
                    lolo = v;
                    ref var lohi = ref p[offset + 3];
                    v = lohi;
                    ref var hilo = ref p[offset + 2];
                    lohi = hilo;
                    hilo = v;
                    i++;
                    offset += 4;
                }
            }
        }
        /// <summary>
        /// Reverses the bytes inside each of the three 16-bit samples of a 6-byte pixel; the
        /// samples keep their order.
        /// </summary>
        private sealed class EndiannessSwap48Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var hihi = ref p[offset + 1];
                    byte v = hihi;
                    ref var lolo = ref p[offset];
                    hihi = lolo;
                    lolo = v;
                    ref var lohi = ref p[offset + 3];
                    v = lohi;
                    ref var hilo = ref p[offset + 2];
                    lohi = hilo;
                    hilo = v;
                    ref var hilolo = ref p[offset + 5];
                    v = hilolo;
                    ref var lohilo = ref p[offset + 4];
                    hilolo = lohilo;
                    lohilo = v;
                    i++;
                    offset += 6;
                }
            }
        }
        /// <summary>
        /// Reverses the bytes inside each of the four 16-bit samples of an 8-byte pixel; the
        /// samples keep their order.
        /// </summary>
        private sealed class EndiannessSwap64Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                int i = 0;
                int pixelByteCount = width * height;
                while (i < pixelByteCount)
                {
                    ref var hihihi = ref p[offset + 1];
                    byte v = hihihi;
                    ref var lolololo = ref p[offset];
                    hihihi = lolololo;
                    lolololo = v;
                    ref var lohihi = ref p[offset + 3];
                    v = lohihi;
                    ref var hilolo = ref p[offset + 2];
                    lohihi = hilolo;
                    hilolo = v;
                    ref var hilohilo = ref p[offset + 5];
                    v = hilohilo;
                    ref var lohilolo = ref p[offset + 4];
                    hilohilo = lohilolo;
                    lohilolo = v;
                    ref var hihilolo = ref p[offset + 7];
                    v = hihilolo;
                    ref var lolohilo = ref p[offset + 6];
                    hihilolo = lolohilo;
                    lolohilo = v;
                    i++;
                    offset += 8;
                }
            }
        }

        /// <summary>
        /// Runs a fixed chain of converters over one buffer, one after another.
        /// </summary>
        private sealed class CompositeConverter : BitmapPixelFormatConverter
        {
            /// <summary>
            /// Holds at least two stages in every instance made here, since Compose creates a
            /// composite only for two or more non-null converters; GetStride and ToString index the
            /// array without a length check.
            /// </summary>
            private readonly BitmapPixelFormatConverter[] converters;

            public override BitmapPixelFormat ResultBitmapPixelFormat
            {
                get
                {
                    // Swap, gamma and alpha-splitting stages report Default, so the last stage
                    // that names a format decides: Compose(Rgb32ToRgb24, Rb24Swap) reports Rgb24.
                    // With no such stage the result is Default.
                    var converter = converters.LastOrDefault(x => x.ResultBitmapPixelFormat != BitmapPixelFormat.Default);
                    return converter?.ResultBitmapPixelFormat ?? BitmapPixelFormat.Default;
                }
            }

            internal CompositeConverter(BitmapPixelFormatConverter[] converters)
            {
                this.converters = converters;
            }

            /// <summary>
            /// Undoing a chain means undoing its last stage first, so stages are reversed and each
            /// is replaced by its own counterpart. A stage without one returns null, which Compose
            /// skips, so it drops out of the result; if no stage has one, the result is null.
            /// </summary>
            public override BitmapPixelFormatConverter GetCounterpart()
                => Compose(Enumerable.Reverse(converters).Select(x => x.GetCounterpart()).ToArray());

            /// <summary>
            /// Each stage sees the previous stage's output in the same region, with the same
            /// offset, width and height.
            /// </summary>
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int i = 0; i < converters.Length; i++)
                {
                    converters[i].Convert(p, offset, width, height);
                }
            }
            /// <summary>
            /// Every stage converts in place, so the buffer must fit the widest layout anywhere
            /// along the chain. Example: BlackWhiteToGray8 (8 bits) then Gray8ToBgra32 (32 bits)
            /// needs the 32-bit row size.
            /// </summary>
            public override int GetStride(int width)
            {
                int maxStride = converters[0].GetStride(width);
                for (int i = 1; i < converters.Length; i++)
                {
                    int stride = converters[i].GetStride(width);
                    if (stride > maxStride)
                    {
                        maxStride = stride;
                    }
                }
                return maxStride;
            }
            /// <summary>
            /// Only the first stage gets the palette, as it is the stage that reads the source
            /// pixels. When its InstallPalette returns the same object it uses no palette, and the
            /// composite returns itself.
            /// </summary>
            public override BitmapPixelFormatConverter InstallPalette(Color[] palette)
            {
                var c0 = converters[0];
                var installed = c0.InstallPalette(palette);
                if ((object)installed == c0)
                {
                    return this;
                }
                // The stage array is cloned so the composite held in the map keeps its
                // palette-free first stage and can be reused with other palettes.
                var cs = (BitmapPixelFormatConverter[])converters.Clone();
                cs[0] = installed;
                return new CompositeConverter(cs);
            }

            /// <summary>
            /// Joins the stage names with single spaces, for example "Rb24Swap Rgb24ToRgb32"; a
            /// nested composite shows its own stage names in its place.
            /// </summary>
            public override string ToString()
            {
                var sb = StringBuilderCache.Acquire(16);
                int i;
                for (i = 0; i < converters.Length; i++)
                {
                    sb.Append(converters[i].ToString()).Append(' ');
                }
                // Removes the trailing space left after the last name.
                sb.Length = sb.Length - 1;
                return StringBuilderCache.ReleaseAndToString(sb);
            }
        }

        /// <summary>
        /// Encodes a linear 16-bit value with the sRGB transfer curve: a straight segment of slope
        /// 12.92 up to 0.0031308, then 1.055*v^(1/2.4) - 0.055, scaled back to 0..65535. Example:
        /// 100 lies on the straight part and gives 100*12.92 + 0.5 = 1292.5, truncated to 1292;
        /// 32768, about 0.5, gives about 48191.
        /// </summary>
        private static int FromLinearGamma(int usval)
        {
            float val = usval / 65535f;

            // Inputs at or below 0 return 0 and inputs at or above 65535 return 65535 without
            // evaluating the curve.
            if (val <= 0.0)
                return 0;
            else
            if (val <= 0.0031308)
                return (ushort)(65535f * val * 12.92f + 0.5f);
            else
            if (val < 1.0)
                return (ushort)(65535f * (1.055f * (float)Math.Pow(val, 1.0 / 2.4) - 0.055f) + 0.5f);
            else
                return 65535;
        }
        private static byte FromLinearGammaByte(int usval)
        {
            float val = usval / 65535f;

            if (val <= 0.0)
                return 0;
            else
            if (val <= 0.0031308)
                return (byte)(255f * val * 12.92f + 0.5f);
            else
            if (val < 1.0)
                return (byte)(255f * (1.055f * (float)Math.Pow(val, 1.0 / 2.4) - 0.055f) + 0.5f);
            else
                return 255;
        }
        /// <summary>
        /// Reverses FromLinearGamma: below 0.04045 the value is divided by 12.92, above it ((v +
        /// 0.055)/1.055)^2.4 is taken. Example: 1292 gives 100 again, and 32768 gives about 14027.
        /// </summary>
        private static int ToLinearGamma(int usval)
        {
            float val = usval / 65535f;

            if (val <= 0.0)
                return 0;
            else
            if (val <= 0.04045)
                return (ushort)(65535f * (val / 12.92f) + 0.5f);
            else
            if (val < 1.0)
                return (ushort)(65535f * (float)Math.Pow((val + 0.055) / 1.055, 2.4) + 0.5f);
            else
                return 65535;
        }
        private static int ToLinearGammaByte(byte bval)
        {
            float val = bval / 255f;

            if (val <= 0.0)
                return 0;
            else
            if (val <= 0.04045)
                return (ushort)(65535f * (val / 12.92f) + 0.5f);
            else
            if (val < 1.0)
                return (ushort)(65535f * (float)Math.Pow((val + 0.055) / 1.055, 2.4) + 0.5f);
            else
                return 65535;
        }

        /// <summary>
        /// One shared instance per step. The tables below use these exact objects as values and as
        /// Counterparts keys, so they must be initialized first.
        /// </summary>
        public static readonly BitmapPixelFormatConverter BlackWhiteToGray8 = new BlackWhiteToGray8Converter();
        public static readonly BitmapPixelFormatConverter Gray2ToGray4 = new Gray2ToGray4Converter();
        public static readonly BitmapPixelFormatConverter Gray2ToGray8 = new Gray2ToGray8Converter();
        public static readonly BitmapPixelFormatConverter Gray4ToGray8 = new Gray4ToGray8Converter();
        public static readonly BitmapPixelFormatConverter Gray8ToBlackWhite = new Gray8ToBlackWhiteConverter();
        public static readonly BitmapPixelFormatConverter Gray8ToGray2 = new Gray8ToGray2Converter();
        public static readonly BitmapPixelFormatConverter Gray8ToGray4 = new Gray8ToGray4Converter();
        public static readonly BitmapPixelFormatConverter Gray8ToGray16 = new Gray8ToGray16Converter();
        public static readonly BitmapPixelFormatConverter Gray8ToRgb24 = new Gray8ToRgb24Converter();
        public static readonly BitmapPixelFormatConverter Gray8ToBgra32 = new Gray8ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Gray8AndA8ToGray8A = new Gray8AndA8ToGray8AConverter();
        public static readonly BitmapPixelFormatConverter Gray16ToGray8 = new Gray16ToGray8Converter();
        public static readonly BitmapPixelFormatConverter Gray16ToRgb48 = new Gray16ToRgb48Converter();
        public static readonly BitmapPixelFormatConverter Gray16ToRgba64 = new Gray16ToRgba64Converter();
        public static readonly BitmapPixelFormatConverter Gray16AndA16ToGray16A = new Gray16AndA16ToGray16AConverter();
        public static readonly BitmapPixelFormatConverter Indexed1ToIndexed8 = new Indexed1ToIndexed8Converter();
        public static readonly BitmapPixelFormatConverter Indexed1ToBgra32 = new Indexed1ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Indexed2ToIndexed4 = new Indexed2ToIndexed4Converter();
        public static readonly BitmapPixelFormatConverter Indexed2ToIndexed8 = new Indexed2ToIndexed8Converter();
        public static readonly BitmapPixelFormatConverter Indexed2ToBgra32 = new Indexed2ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Indexed4ToIndexed8 = new Indexed4ToIndexed8Converter();
        public static readonly BitmapPixelFormatConverter Indexed4ToBgra32 = new Indexed4ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Indexed8ToBgra32 = new Indexed8ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Rgb24ToRgb32 = new Rgb24ToRgb32Converter();
        public static readonly BitmapPixelFormatConverter Rgba32ToRgb24AndA8 = new Rgba32ToRgb24AndA8Converter();
        public static readonly BitmapPixelFormatConverter Rgb24ToRgb48 = new Rgb24ToRgb48Converter();
        public static readonly BitmapPixelFormatConverter Rgba32ToRgba64 = new Rgba32ToRgba64Converter();
        public static readonly BitmapPixelFormatConverter Rgb64ToRgb48 = new Rgb64ToRgb48Converter();
        public static readonly BitmapPixelFormatConverter Rgba64ToRgb48AndA16 = new Rgba64ToRgb48AndA16Converter();
        public static readonly BitmapPixelFormatConverter Rgb48AndA16ToRgba64 = new Rgb48AndA16ToRgba64Converter();
        public static readonly BitmapPixelFormatConverter Rgba64ToPrgba64 = new Rgba64ToPrgba64Converter();
        public static readonly BitmapPixelFormatConverter Prgba64ToRgba64 = new Prgba64ToRgba64Converter();
        public static readonly BitmapPixelFormatConverter Rgba64ToGray16 = new Rgba64ToGray16Converter();
        public static readonly BitmapPixelFormatConverter Rgb32ToRgb24 = new Rgb32ToRgb24Converter();
        public static readonly BitmapPixelFormatConverter Bgra32ToGray8 = new Bgra32ToGray8Converter();
        public static readonly BitmapPixelFormatConverter Bgra32ToPbgra32 = new Bgra32ToPbgra32Converter();
        public static readonly BitmapPixelFormatConverter Rgb32ToCmyk32 = new Rgb32ToCmyk32Converter();
        public static readonly BitmapPixelFormatConverter Rgb24AndA8ToRgba32 = new Rgb24AndA8ToRgba32Converter();
        public static readonly BitmapPixelFormatConverter Pbgra32ToBgra32 = new Pbgra32ToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Rgb48ToRgb24 = new Rgb48ToRgb24Converter();
        public static readonly BitmapPixelFormatConverter Rgb48ToRgb64 = new Rgb48ToRgb64Converter();
        public static readonly BitmapPixelFormatConverter Rgba64ToRgba32 = new Rgba64ToRgba32Converter();
        public static readonly BitmapPixelFormatConverter Cmyk32ToRgb32 = new Cmyk32ToRgb32Converter();
        public static readonly BitmapPixelFormatConverter Rb24Swap = new Rb24SwapConverter();
        public static readonly BitmapPixelFormatConverter Rb32Swap = new Rb32SwapConverter();
        public static readonly BitmapPixelFormatConverter Rb48Swap = new Rb48SwapConverter();
        public static readonly BitmapPixelFormatConverter Rb64Swap = new Rb64SwapConverter();
        public static readonly BitmapPixelFormatConverter Gray16FromLinearGamma = new Gray16FromLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Gray16ToLinearGamma = new Gray16ToLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Rgb48FromLinearGamma = new Rgb48FromLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Rgb48ToLinearGamma = new Rgb48ToLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Rgba64FromLinearGamma = new Rgba64FromLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Rgba64ToLinearGamma = new Rgba64ToLinearGammaConverter();
        public static readonly BitmapPixelFormatConverter Gray8AToBgra32 = new Gray8AToBgra32Converter();
        public static readonly BitmapPixelFormatConverter Bgra32ToGray8A = new Bgra32ToGray8AConverter();
        public static readonly BitmapPixelFormatConverter Gray16AToRgba64 = new Gray16AToRgba64Converter();
        public static readonly BitmapPixelFormatConverter Rgba64ToGray16A = new Rgba64ToGray16AConverter();
        public static readonly BitmapPixelFormatConverter EndiannessSwap16 = new EndiannessSwap16Converter();
        public static readonly BitmapPixelFormatConverter EndiannessSwap32 = new EndiannessSwap32Converter();
        public static readonly BitmapPixelFormatConverter EndiannessSwap48 = new EndiannessSwap48Converter();
        public static readonly BitmapPixelFormatConverter EndiannessSwap64 = new EndiannessSwap64Converter();

        /// <summary>
        /// Rewrites width*height pixels starting at offset in place. The array must already have
        /// room for the larger of the two layouts, as GetStride reports, since the converters here
        /// allocate nothing.
        /// </summary>
        public abstract void Convert(byte[] p, int offset, int width, int height);

        /// <summary>
        /// Row size taken from BitsPerPixel; converters that don't override BitsPerPixel must
        /// override this method, or the base BitsPerPixel throws.
        /// </summary>
        public virtual int GetStride(int width)
        {
            return BitmapPixelFormatExtensions.GetStride(BitsPerPixel, width);
        }

        /// <summary>
        /// Default means the step names no format of its own, as with the byte swaps, gamma curves
        /// and alpha-plane splits; CompositeConverter skips such stages when reporting its result.
        /// </summary>
        public virtual BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Default;

        /// <summary>
        /// Looks this exact instance up in Counterparts, keyed by object identity since no
        /// converter overrides Equals; returns null when nothing is registered.
        /// </summary>
        public virtual BitmapPixelFormatConverter GetCounterpart()
        {
            if (Counterparts.TryGetValue(this, out var counterpart))
            {
                return counterpart;
            }
            return null;
        }

        /// <summary>
        /// Direct steps and ready-made chains for each supported pair. Get's fallback reads
        /// map[source to hub] and map[hub to destination] for Gray8, Rgba64 or Bgra32, so a format
        /// with no entries to and from a hub cannot be reached that way.
        /// </summary>
        private static readonly Dictionary<Mapping, BitmapPixelFormatConverter> map = new Dictionary<Mapping, BitmapPixelFormatConverter>()
        {
            [new Mapping(BitmapPixelFormat.BlackWhite, BitmapPixelFormat.Gray8)] = BlackWhiteToGray8,
            [new Mapping(BitmapPixelFormat.BlackWhite, BitmapPixelFormat.Bgra32)] = Compose(BlackWhiteToGray8, Gray8ToBgra32),
            [new Mapping(BitmapPixelFormat.Gray2, BitmapPixelFormat.Gray4)] = Gray2ToGray4,
            [new Mapping(BitmapPixelFormat.Gray2, BitmapPixelFormat.Gray8)] = Gray2ToGray8,
            [new Mapping(BitmapPixelFormat.Gray2, BitmapPixelFormat.Bgra32)] = Compose(Gray2ToGray8, Gray8ToBgra32),
            [new Mapping(BitmapPixelFormat.Gray4, BitmapPixelFormat.Gray8)] = Gray4ToGray8,
            [new Mapping(BitmapPixelFormat.Gray4, BitmapPixelFormat.Bgra32)] = Compose(Gray4ToGray8, Gray8ToBgra32),
            [new Mapping(BitmapPixelFormat.Gray8, BitmapPixelFormat.BlackWhite)] = Gray8ToBlackWhite,
            [new Mapping(BitmapPixelFormat.Gray8, BitmapPixelFormat.Gray2)] = Gray8ToGray2,
            [new Mapping(BitmapPixelFormat.Gray8, BitmapPixelFormat.Gray4)] = Gray8ToGray4,
            [new Mapping(BitmapPixelFormat.Gray8, BitmapPixelFormat.Gray16)] = Gray8ToGray16,
            [new Mapping(BitmapPixelFormat.Gray8, BitmapPixelFormat.Bgra32)] = Gray8ToBgra32,
            [new Mapping(BitmapPixelFormat.Gray16, BitmapPixelFormat.Gray8)] = Gray16ToGray8,
            [new Mapping(BitmapPixelFormat.Gray16, BitmapPixelFormat.Bgra32)] = Compose(Gray16ToGray8, Gray8ToBgra32),
            [new Mapping(BitmapPixelFormat.Gray16, BitmapPixelFormat.Rgba64)] = Gray16ToRgba64,
            [new Mapping(BitmapPixelFormat.Indexed1, BitmapPixelFormat.Indexed8)] = Indexed1ToIndexed8,
            [new Mapping(BitmapPixelFormat.Indexed1, BitmapPixelFormat.Bgra32)] = Indexed1ToBgra32,
            [new Mapping(BitmapPixelFormat.Indexed2, BitmapPixelFormat.Indexed4)] = Indexed2ToIndexed4,
            [new Mapping(BitmapPixelFormat.Indexed2, BitmapPixelFormat.Indexed8)] = Indexed2ToIndexed8,
            [new Mapping(BitmapPixelFormat.Indexed2, BitmapPixelFormat.Bgra32)] = Indexed2ToBgra32,
            [new Mapping(BitmapPixelFormat.Indexed4, BitmapPixelFormat.Indexed8)] = Indexed4ToIndexed8,
            [new Mapping(BitmapPixelFormat.Indexed4, BitmapPixelFormat.Bgra32)] = Indexed4ToBgra32,
            [new Mapping(BitmapPixelFormat.Indexed8, BitmapPixelFormat.Bgra32)] = Indexed8ToBgra32,
            [new Mapping(BitmapPixelFormat.Rgb24, BitmapPixelFormat.Bgra32)] = Compose(Rb24Swap, Rgb24ToRgb32),
            [new Mapping(BitmapPixelFormat.Rgb24, BitmapPixelFormat.Rgb48)] = Rgb24ToRgb48,
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.BlackWhite)] = Compose(Bgra32ToGray8, Gray8ToBlackWhite),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Gray2)] = Compose(Bgra32ToGray8, Gray8ToGray2),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Gray4)] = Compose(Bgra32ToGray8, Gray8ToGray4),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Gray8)] = Bgra32ToGray8,
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Rgb24)] = Compose(Rgb32ToRgb24, Rb24Swap),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Pbgra32)] = Bgra32ToPbgra32,
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Rgb48)] = Compose(Rgb32ToRgb24, Rb24Swap, Rgb24ToRgb48),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Rgba64)] = Compose(Rb32Swap, Rgba32ToRgba64),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Prgba64)] = Compose(Rb32Swap, Rgba32ToRgba64, Rgba64ToPrgba64),
            [new Mapping(BitmapPixelFormat.Bgra32, BitmapPixelFormat.Cmyk32)] = Compose(Rb32Swap, Rgb32ToCmyk32),
            [new Mapping(BitmapPixelFormat.Pbgra32, BitmapPixelFormat.Rgb24)] = Compose(Pbgra32ToBgra32, Rgb32ToRgb24, Rb24Swap),
            [new Mapping(BitmapPixelFormat.Pbgra32, BitmapPixelFormat.Bgra32)] = Pbgra32ToBgra32,
            [new Mapping(BitmapPixelFormat.Pbgra32, BitmapPixelFormat.Rgba64)] = Compose(Pbgra32ToBgra32, Rb32Swap, Rgba32ToRgba64),
            [new Mapping(BitmapPixelFormat.Rgb48, BitmapPixelFormat.Rgb24)] = Rgb48ToRgb24,
            [new Mapping(BitmapPixelFormat.Rgb48, BitmapPixelFormat.Bgra32)] = Compose(Rgb48ToRgb24, Rb24Swap, Rgb24ToRgb32),
            [new Mapping(BitmapPixelFormat.Rgb48, BitmapPixelFormat.Rgba64)] = Rgb48ToRgb64,
            [new Mapping(BitmapPixelFormat.Rgba64, BitmapPixelFormat.Gray16)] = Rgba64ToGray16,
            [new Mapping(BitmapPixelFormat.Rgba64, BitmapPixelFormat.Rgb24)] = Compose(Rgb64ToRgb48, Rgb48ToRgb24),
            [new Mapping(BitmapPixelFormat.Rgba64, BitmapPixelFormat.Bgra32)] = Compose(Rgba64ToRgba32, Rb32Swap),
            [new Mapping(BitmapPixelFormat.Rgba64, BitmapPixelFormat.Rgb48)] = Rgb64ToRgb48,
            [new Mapping(BitmapPixelFormat.Rgba64, BitmapPixelFormat.Prgba64)] = Rgba64ToPrgba64,
            [new Mapping(BitmapPixelFormat.Prgba64, BitmapPixelFormat.Rgb24)] = Compose(Prgba64ToRgba64, Rgb64ToRgb48, Rgb48ToRgb24),
            [new Mapping(BitmapPixelFormat.Prgba64, BitmapPixelFormat.Bgra32)] = Compose(Prgba64ToRgba64, Rgba64ToRgba32, Rb32Swap),
            [new Mapping(BitmapPixelFormat.Prgba64, BitmapPixelFormat.Pbgra32)] = Compose(Rgba64ToRgba32, Rb32Swap),
            [new Mapping(BitmapPixelFormat.Prgba64, BitmapPixelFormat.Rgb48)] = Compose(Prgba64ToRgba64, Rgb64ToRgb48),
            [new Mapping(BitmapPixelFormat.Prgba64, BitmapPixelFormat.Rgba64)] = Prgba64ToRgba64,
            [new Mapping(BitmapPixelFormat.Cmyk32, BitmapPixelFormat.Bgra32)] = Compose(Cmyk32ToRgb32, Rb32Swap),
        };

        /// <summary>
        /// Inverse for each listed shared instance. Chains are used where no single step exists:
        /// Gray2ToGray4's inverse goes through Gray8, so 10 becomes 170 and then 170/85 + 0.5 =
        /// 2.5, truncated to 2, the level that became 10. Composites from the map are not keys;
        /// CompositeConverter builds its inverse from its stages.
        /// </summary>
        public static readonly Dictionary<BitmapPixelFormatConverter, BitmapPixelFormatConverter> Counterparts =
            new Dictionary<BitmapPixelFormatConverter, BitmapPixelFormatConverter>()
        {
            [BlackWhiteToGray8] = Gray8ToBlackWhite,
            [Gray2ToGray4] = Compose(Gray4ToGray8, Gray8ToGray2),
            [Gray2ToGray8] = Gray8ToGray2,
            [Gray4ToGray8] = Gray8ToGray4,
            [Gray8ToBlackWhite] = BlackWhiteToGray8,
            [Gray8ToGray2] = Gray2ToGray8,
            [Gray8ToGray4] = Gray4ToGray8,
            [Gray8ToGray16] = Gray16ToGray8,
            [Gray8ToRgb24] = Compose(Rb24Swap, Rgb24ToRgb32, Bgra32ToGray8),
            [Gray8ToBgra32] = Bgra32ToGray8,
            [Gray8AndA8ToGray8A] = Compose(Gray8AToBgra32, Bgra32ToGray8A),
            [Gray16ToGray8] = Gray8ToGray16,
            [Gray16ToRgb48] = Compose(Rgb48ToRgb64, Rgba64ToGray16),
            [Gray16ToRgba64] = Rgba64ToGray16,
            [Rgb24ToRgb32] = Rgb32ToRgb24,
            [Rb24Swap] = Rb24Swap,
            [Rb32Swap] = Rb32Swap,
        };

        /// <summary>
        /// Picks the converter for a source and destination pair: a direct table entry if there is
        /// one, otherwise two table entries chained through a hub format chosen by the checks
        /// below.
        /// </summary>
        public static BitmapPixelFormatConverter Get(BitmapPixelFormat sourcePixelFormat, BitmapPixelFormat destinationPixelFormat)
        {
            // Returns null rather than a do-nothing converter when there is nothing to change, so
            // the result must be null-checked before Convert.
            if (destinationPixelFormat == BitmapPixelFormat.Default || destinationPixelFormat == sourcePixelFormat)
            {
                return null;
            }
            // A fresh Mapping finds the table entry because Mapping compares by value.
            if (map.TryGetValue(new Mapping(sourcePixelFormat, destinationPixelFormat), out var converter))
            {
                return converter;
            }
            else if (sourcePixelFormat.GetColorSpaceType() == ColorSpaceType.Gray
                && destinationPixelFormat.GetColorSpaceType() == ColorSpaceType.Gray)
            {
                // When both formats report the Gray colour space, the route goes through Gray8. A
                // missing leg makes the Dictionary indexer throw KeyNotFoundException.
                return Compose(map[new Mapping(sourcePixelFormat, BitmapPixelFormat.Gray8)],
                    map[new Mapping(BitmapPixelFormat.Gray8, destinationPixelFormat)]);
            }
            else if (sourcePixelFormat.Has16BitChannels() && destinationPixelFormat.Has16BitChannels())
            {
                // When both formats have 16-bit channels, the route goes through Rgba64, so the
                // 16-bit precision is not cut down to 8 bits on the way.
                return Compose(map[new Mapping(sourcePixelFormat, BitmapPixelFormat.Rgba64)],
                    map[new Mapping(BitmapPixelFormat.Rgba64, destinationPixelFormat)]);
            }
            else
            {
                // Otherwise the route goes through Bgra32. If neither earlier test holds for
                // Indexed8 to Gray8, the result is Indexed8ToBgra32 followed by Bgra32ToGray8,
                // whose first stage still needs InstallPalette.
                return Compose(map[new Mapping(sourcePixelFormat, BitmapPixelFormat.Bgra32)],
                    map[new Mapping(BitmapPixelFormat.Bgra32, destinationPixelFormat)]);
            }
        }

        /// <summary>
        /// Null arguments are skipped; one non-null converter is returned itself and none gives
        /// null, so a composite always has at least two stages. A composite argument becomes a
        /// single stage and is not flattened.
        /// </summary>
        public static BitmapPixelFormatConverter Compose(BitmapPixelFormatConverter converter1,
            BitmapPixelFormatConverter converter2)
        {
            BitmapPixelFormatConverter single = null;
            List<BitmapPixelFormatConverter> list = null;
            GetSingleOrList(converter1, ref single, ref list);
            GetSingleOrList(converter2, ref single, ref list);
            if (list == null)
            {
                return single;
            }
            else
            {
                return new CompositeConverter(list.ToArray());
            }
        }
        /// <summary>
        /// The same rule for three converters, without allocating a params array.
        /// </summary>
        public static BitmapPixelFormatConverter Compose(BitmapPixelFormatConverter converter1,
            BitmapPixelFormatConverter converter2, BitmapPixelFormatConverter converter3)
        {
            BitmapPixelFormatConverter single = null;
            List<BitmapPixelFormatConverter> list = null;
            GetSingleOrList(converter1, ref single, ref list);
            GetSingleOrList(converter2, ref single, ref list);
            GetSingleOrList(converter3, ref single, ref list);
            if (list == null)
            {
                return single;
            }
            else
            {
                return new CompositeConverter(list.ToArray());
            }
        }
        /// <summary>
        /// The same rule for any number of converters; a null array counts as no converters and
        /// gives null.
        /// </summary>
        public static BitmapPixelFormatConverter Compose(params BitmapPixelFormatConverter[] converters)
        {
            BitmapPixelFormatConverter single = null;
            List<BitmapPixelFormatConverter> list = null;
            if (converters != null)
            {
                for (int i = 0; i < converters.Length; i++)
                {
                    GetSingleOrList(converters[i], ref single, ref list);
                }
            }
            if (list == null)
            {
                return single;
            }
            else
            {
                return new CompositeConverter(list.ToArray());
            }
        }
        /// <summary>
        /// Keeps the first non-null converter in single and creates the list only when a second one
        /// arrives, seeding it with both in order, so chains of one never allocate a list.
        /// </summary>
        private static void GetSingleOrList(BitmapPixelFormatConverter converter,
            ref BitmapPixelFormatConverter single, ref List<BitmapPixelFormatConverter> list)
        {
            if (converter != null)
            {
                if (single == null)
                {
                    single = converter;
                }
                else
                {
                    if (list == null)
                    {
                        list = new List<BitmapPixelFormatConverter>(2) { single, converter };
                    }
                    else
                    {
                        list.Add(converter);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the byte within a row that holds pixel x's lowest bit and, through bitOffset,
        /// that bit's position, counting pixels from the top bit of each byte down. Example: 4 bits
        /// per pixel and x = 2 give bit 11 of the row, which is byte 1 and bit 7-3 = 4, the high
        /// nibble.
        /// </summary>
        internal static int GetByteAndBitOffsetInStride(int bitsPerPixel, int x, out int bitOffset)
        {
            bitOffset = (x + 1) * bitsPerPixel - 1;
            var byteOffset = bitOffset / 8;
            bitOffset = 7 - bitOffset % 8;
            return byteOffset;
        }

        /// <summary>
        /// Throws unless overridden; only the base GetStride reads it, so converters that override
        /// GetStride need not define it.
        /// </summary>
        protected virtual int BitsPerPixel => throw new NotSupportedException();

        /// <summary>
        /// Returning this signals that the converter uses no palette; CompositeConverter relies on
        /// that identity to decide whether to build a new chain.
        /// </summary>
        public virtual BitmapPixelFormatConverter InstallPalette(Color[] palette)
            => this;

        /// <summary>
        /// Turns the runtime type name into a short step name. The default ToString of a nested
        /// class gives a name like "...BitmapPixelFormatConverter+Gray8ToBgra32Converter"; dropping
        /// everything up to the '+' and the "Converter" suffix leaves "Gray8ToBgra32".
        /// </summary>
        public override string ToString()
        {
            string s = base.ToString();
            int i = s.IndexOf('+');
            if (i >= 0)
            {
                s = s.Substring(i + 1);
            }
            if (s.EndsWith("Converter", StringComparison.Ordinal))
            {
                s = s.Substring(0, s.Length - "Converter".Length);
            }
            return s;
        }
    }
}
