using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;
namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;
    using System.Collections.Generic;

    /// <summary>
    /// Base type of <see cref="NativeBitmapFrame{TPixelFormat}"/> to virtualize.
    /// </summary>
    abstract class NativeBitmapFrame : BitmapFrame
    {
        /// <summary>
        /// A null pool means the shared pool; see ArrayPool.
        /// </summary>
        protected ArrayPool<byte> arrayPool;

        protected double dpiX;

        protected double dpiY;

        protected Color[] palette;

        protected byte[] colorProfile;

        protected ICollection<KeyValuePair<object, object>> metadata;

        protected BitmapPixelFormat pixelFormat;

        /// <summary>
        /// Gets the pixels.
        /// </summary>
        /// <param name="arrayPool">The pool of arrays to use.</param>
        /// <returns>The pixel data.</returns>
        protected abstract IResizeableArray<byte> GetPixelData(ArrayPool<byte> arrayPool);

        /// <summary>
        /// Gets the <see cref="System.Buffers.ArrayPool{Byte}"/> object.
        /// </summary>
        /// <remarks>
        /// When <see cref="arrayPool"/> is <see langword="null"/>, return query of <see cref="System.Buffers.ArrayPool{Byte}.Shared"/>.
        /// </remarks>
        internal ArrayPool<byte> ArrayPool => this.arrayPool ?? ArrayPool<byte>.Shared;

        /// <summary>
        /// Derives the bitmap decoder for the frame.
        /// </summary>
        public override BitmapDecoder Decoder => default;

        /// <summary>
        /// Gets the dots per inch (DPI) value for the image in the X dimension.
        /// </summary>
        public override double DpiX => this.dpiX;

        /// <summary>
        /// Gets the dots per inch (DPI) value for the image in the Y dimension.
        /// </summary>
        public override double DpiY => this.dpiY;

        /// <summary>
        /// Gets the format of the pixels in the image.
        /// </summary>
        public override BitmapPixelFormat PixelFormat => this.pixelFormat;

        /// <summary>
        /// Gets the color palette. (if present).
        /// </summary>
        /// <remarks>
        /// This property should not set array items of the returned array.
        /// </remarks>
        public override Color[] Palette => this.palette;

        /// <summary>
        /// Gets the ICC color profile of this frame.
        /// </summary>
        public override byte[] ColorProfile => this.colorProfile;

        /// <summary>
        /// Gets the collection of the metadata at the current frame.
        /// </summary>
        public override ICollection<KeyValuePair<object, object>> Metadata => metadata;

        /// <summary>
        /// Inits this object with the specific <see cref="BitmapFrame"/> object.
        /// </summary>
        /// <param name="bitmapFrame">The <see cref="BitmapFrame"/>.</param>
        /// <param name="arrayPool">The <see cref="ArrayPool{Byte}"/> to get array buffers.</param>
        public virtual bool Init(BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool = null)
        {
            // Only properties are copied here; pixels are loaded by the derived types. The
            // palette, profile and metadata are shared by reference with the source frame.
            this.dpiX = bitmapFrame.DpiX;
            this.dpiY = bitmapFrame.DpiY;
            this.pixelFormat = bitmapFrame.PixelFormat;
            this.palette = bitmapFrame.Palette;
            this.colorProfile = bitmapFrame.ColorProfile;
            this.metadata = bitmapFrame.Metadata;
            this.arrayPool = arrayPool;

            return true;
        }

        /// <summary>
        /// Reads pixels of this frame with the specific pixel format and converter.
        /// </summary>
        /// <param name="readAction">An action to read.</param>
        /// <param name="pixelFormat">The format to read.</param>
        /// <param name="pixelFormatConverter">The custom option to convert <see cref="PixelFormat"/> to <paramref name="pixelFormat"/>.</param>
        /// <param name="rect">The rectangle to read with the specified format.</param>
        /// <param name="arrayPool">An <see cref="ArrayPool{T}"/> instance to use.</param>
        public override void ReadPixels(Action<ArraySegment<byte>> readAction, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = default, Int32Rect rect = default, ArrayPool<byte> arrayPool = default)
        {
            // Read native data
            using var sourceData = this.GetPixelData(arrayPool ?? this.ArrayPool);
            // sourceData is disposed when the method ends, so readAction must not keep source or
            // result beyond its call.
            var source = sourceData.Value;

            // Set pixel format.
            if (pixelFormat == default)
            {
                pixelFormat = this.PixelFormat;
            }

            // The converter chains the native-to-requested conversion with any custom converter
            // given by the caller.
            var nativeConverter = BitmapPixelFormatConverter.Get(this.PixelFormat, pixelFormat);
            var converter = BitmapPixelFormatConverter.Compose(nativeConverter, pixelFormatConverter);

            // If there is no request for convert, reads native data.
            if (converter == default && rect.IsEmpty)
            {
                // Without conversion or crop the native buffer is handed over directly, with no
                // copy.
                readAction.Invoke(source);
            }
            else
            {
                // Install palette
                if (this.PixelFormat.IsPalettized() && converter != default)
                {
                    // Palettized sources need the palette to expand index values into colours.
                    converter = converter.InstallPalette(this.Palette);
                }

                if (arrayPool == default)
                {
                    arrayPool = ArrayPool<byte>.Shared;
                }

                bool cropped = false;

                // Sets the rectangle to read.
                if (rect.IsEmpty)
                {
                    rect = new(0, 0, this.Width, this.Height);
                }
                else
                {
                    cropped = true;
                }

                // The buffer must hold the larger of the source and converted data so the
                // conversion can run in place.
                var resultSize = cropped
                    ? Math.Max(this.PixelFormat.GetStride(rect.Width), converter?.GetStride(rect.Width) ?? 0) * this.Height
                    : Math.Max(source.Count, (converter?.GetStride(rect.Width) ?? 0) * rect.Height);
                // Rented arrays may be longer than asked for; only the segment passed to
                // readAction is valid.
                var result = arrayPool.Rent(resultSize);
                try
                {
                    // With no source array, the rented buffer is converted without being filled
                    // first.
                    if (source.Array != null)
                    {
                        if (cropped)
                        {
                            BitmapCropper.Crop(source.Array, source.Offset, result, 0, this.Width, rect, this.PixelFormat.GetBitsPerPixel());
                        }
                        else
                        {
                            Buffer.BlockCopy(source.Array, source.Offset, result, 0, source.Count);
                        }
                    }

                    // Convert the data in pixelData.
                    converter?.Convert(result, 0, rect.Width, rect.Height);

                    // pixelFormat was already set to the native format when it came in as default,
                    // so this check only repeats that rule.
                    if (pixelFormat == default)
                    {
                        pixelFormat = this.PixelFormat;
                    }

                    // Notice the result.
                    readAction.Invoke(new ArraySegment<byte>(result, 0, pixelFormat.GetStride(rect.Width) * rect.Height));
                }
                finally
                {
                    // The rented buffer goes back to the pool once readAction returns.
                    arrayPool.Return(result);
                }
            }
        }
    }
}
