/*
 * Keeps a frame's pixels in managed memory as a BitmapData record holding size, a pooled byte
 * segment and a pixel format, with no platform bitmap involved. The map widens sub-byte gray
 * formats to Gray8 and indexed formats to Bgra32; formats such as Pbgra32, Prgba64 and Cmyk32 keep
 * their own format but carry a converter. TryLoadNativeBitmap clones the incoming pixels into
 * pooled storage, GetNativePixelData hands out a further clone, and Dispose returns the held array
 * to the pool.
 */
namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;

    sealed class RalsaLinBitmapFrame : NativeBitmapFrame<BitmapPixelFormat>, IDisposable
    {
        /// <summary>
        /// Guards Dispose so the pixel array is returned to the pool at most once.
        /// </summary>
        bool disposed;

        /// <summary>
        /// The map which for convert a <see cref="BitmapPixelFormat"/> to a <see cref="BitmapPixelFormat"/> and converters.
        /// </summary>
        private static readonly BitmapPixelFormatMap<BitmapPixelFormat, BitmapPixelFormat> pixelFormatMap = new()
        {
            { BitmapPixelFormat.BlackWhite, BitmapPixelFormat.Gray8,  BitmapPixelFormatConverter.BlackWhiteToGray8 },
            { BitmapPixelFormat.Gray2     , BitmapPixelFormat.Gray8,  BitmapPixelFormatConverter.Gray2ToGray8 },
            { BitmapPixelFormat.Gray4     , BitmapPixelFormat.Gray8,  BitmapPixelFormatConverter.Gray4ToGray8 },
            { BitmapPixelFormat.Gray8     , BitmapPixelFormat.Gray8 },
            { BitmapPixelFormat.Gray16    , BitmapPixelFormat.Gray16 },
            { BitmapPixelFormat.Indexed1  , BitmapPixelFormat.Bgra32, BitmapPixelFormatConverter.Indexed1ToBgra32 },
            { BitmapPixelFormat.Indexed2  , BitmapPixelFormat.Bgra32, BitmapPixelFormatConverter.Indexed2ToBgra32 },
            { BitmapPixelFormat.Indexed4  , BitmapPixelFormat.Bgra32, BitmapPixelFormatConverter.Indexed4ToBgra32 },
            { BitmapPixelFormat.Indexed8  , BitmapPixelFormat.Bgra32, BitmapPixelFormatConverter.Indexed8ToBgra32 },
            { BitmapPixelFormat.Rgb24     , BitmapPixelFormat.Rgb24 },
            { BitmapPixelFormat.Bgra32    , BitmapPixelFormat.Bgra32 },
            { BitmapPixelFormat.Pbgra32   , BitmapPixelFormat.Pbgra32, BitmapPixelFormatConverter.Pbgra32ToBgra32 },
            { BitmapPixelFormat.Rgb48     , BitmapPixelFormat.Rgb48 },
            { BitmapPixelFormat.Rgba64    , BitmapPixelFormat.Rgba64 },
            { BitmapPixelFormat.Prgba64   , BitmapPixelFormat.Prgba64, BitmapPixelFormatConverter.Prgba64ToRgba64 },
            { BitmapPixelFormat.Cmyk32    , BitmapPixelFormat.Cmyk32, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rb32Swap) },
        };

        protected override BitmapPixelFormatMap<BitmapPixelFormat, BitmapPixelFormat> PixelFormatMap => pixelFormatMap;

        /// <summary>
        /// Width and Height require Data to be set; the ! only silences null warnings and does not
        /// prevent a NullReferenceException.
        /// </summary>
        public override int Width => this.Data!.Width;

        public override int Height => this.Data!.Height;

        public BitmapData Data { get; set; }

        /// <summary>
        /// Requests a clone of Data.Pixels whose size is the larger of the current byte count and
        /// minimumSize. For example, 1200 bytes with minimumSize 1600 asks for 1600.
        /// </summary>
        protected override IResizeableArray<byte> GetNativePixelData(ArrayPool<byte> arrayPool, int minimumSize)
            => ((IArrayContainer<byte>)ResizeableArray<byte>.Create(this.Data!.Pixels, arrayPool))
            .Clone(Math.Max(this.Data.Pixels.Count, minimumSize))!;

        protected override bool TryLoadNativeBitmap(BitmapFrame bitmapFrame, ArraySegment<byte> pixels, int bytes)
        {
            // When the adjusting converter names a non-default result format, that format is
            // recorded; otherwise the frame's own PixelFormat is recorded, which Init copied from
            // the source frame.
            this.Data = new BitmapData
            {
                Height = bitmapFrame.Height,
                Width = bitmapFrame.Width,
                Pixels = ((IArrayContainer<byte>)ResizeableArray<byte>.Create(pixels, this.ArrayPool)).Clone()!.Value,
                PixelFormat = this.BitmapPixelFormatAdjusted.AdjustingConverter != null && this.BitmapPixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat != default
                    ? this.BitmapPixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat : this.PixelFormat,
            };

            return true;
        }

        public void Dispose()
        {
            // Returns early when the frame is already disposed or was never loaded.
            if (this.disposed || this.Data == null)
            {
                return;
            }

            // The flag is set before returning the array, so a repeated Dispose call skips the
            // return.
            this.disposed = true;
            // Data still refers to the returned array afterwards, so the frame must not be read
            // after Dispose.
            this.ArrayPool.Return(this.Data.Pixels.Array!);
        }

        /// <summary>
        /// A plain holder for the dimensions, pixel segment and format that the frame's other
        /// members read.
        /// </summary>
        internal class BitmapData
        {
            /// <summary>
            /// Gets or sets the width of the image.
            /// </summary>
            public int Width { get; set; }

            /// <summary>
            /// Gets or sets the height of the image.
            /// </summary>
            public int Height { get; set; }

            /// <summary>
            /// Gets or sets the pixel data.
            /// </summary>
            public ArraySegment<byte> Pixels { get; set; }

            /// <summary>
            /// Gets or sets the pixel format.
            /// </summary>
            public BitmapPixelFormat PixelFormat { get; set; }
        }
    }
}
