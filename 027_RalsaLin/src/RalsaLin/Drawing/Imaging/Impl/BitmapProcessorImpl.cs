using System;
using System.Buffers;
using RalsaLin.Drawing.Imaging.Impl;
using RalsaLin.Drawing.Imaging.NativeBitmapFrames;
using RalsaLin.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging.Impl
{
    using System.IO;
    using System.Runtime.InteropServices;
    using RalsaLin.Drawing.Imaging.Options;

    /// <summary>
    /// Base class for bitmap processors.
    /// </summary>
    abstract class BitmapProcessorImpl
    {
        /// <summary>
        /// The name of the processor.
        /// </summary>
        public abstract string Name { get; }

        /// <summary>
        /// The web site for the processor.
        /// </summary>
        public abstract string Link { get; }

        /// <summary>
        /// Returns <see langword="true"/> if the processor is available.
        /// </summary>
        public virtual bool IsAvailable => true;

        /// <summary>
        /// Creates the file decoder.
        /// </summary>
        /// <param name="stream">The <see cref="Stream"/> to read.</param>
        /// <returns>The file decoder.</returns>
        public abstract BitmapDecoder CreateDecoder(Stream stream);

        /// <summary>
        /// Returns <see langword="true"/> if encoding to the specified format is supported.
        /// </summary>
        /// <param name="encodingFormat">The format.</param>
        /// <returns>Returns <see langword="true"/> if encoding to the specified format is supported.</returns>
        public abstract bool CanEncodeTo(BitmapEncodingFormat encodingFormat);

        /// <summary>
        /// Creates the file encoder.
        /// </summary>
        /// <param name="stream">The <see cref="Stream"/> to write.</param>
        /// <param name="encodingFormat">The encoding format.</param>
        /// <returns>The file encoder.</returns>
        public abstract BitmapEncoder CreateEncoder(Stream stream, BitmapEncodingFormat encodingFormat);

        /// <summary>
        /// Shrinks the image to the specified size.
        /// </summary>
        /// <param name="stream">A <see cref="Stream"/> representing an image.</param>
        /// <param name="width">The target width, in points.</param>
        /// <param name="height">The target height, in points.</param>
        /// <param name="dpi">The dpi to use for rendering.</param>
        /// <returns>The shrunk image, or <see langword="null"/> if the image is the same as or smaller than the target size.</returns>
        public abstract Stream Shrink(Stream stream, double width, double height, double dpi);

        /// <summary>
        /// Rasterizes the specified image data.
        /// </summary>
        /// <param name="stream">The image.</param>
        /// <param name="scaleFactor">The scaling factor.</param>
        /// <param name="outStream">Receives the rendered image.</param>
        public virtual bool TryRasterizeMetafile(Stream stream, double scaleFactor, out Stream outStream)
        {
            // The base refuses rasterizing; a processor that can render metafiles overrides this
            // and returns the rendered stream.
            outStream = null;
            return false;
        }

        /// <summary>
        /// Tries to decode the specified image file.
        /// </summary>
        /// <param name="options">The decoding options.</param>
        /// <param name="result">Receives the result.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryDecode(DecodeImageOptions options, out BitmapDecoder result)
        {
            // Returning false with a null result tells the caller this processor did not handle
            // the input, so another one can be tried.
            result = null;
            return false;
        }

        /// <summary>
        /// Tries to encode the specified stream to image with the specified bitmap frames.
        /// </summary>
        /// <param name="options">The encoding options.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryEncode(EncodeImageOptions options)
        {
            // False means this processor did not handle the request; the options are left
            // untouched.
            return false;
        }

        /// <summary>
        /// Tries to crop the specified image.
        /// </summary>
        /// <param name="options">The options.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryCrop(CropImageOptions options)
        {
            // False means this processor does not crop; overriding processors return true only
            // once the container has been updated.
            return false;
        }

        /// <summary>
        /// Tries to merge the specified image.
        /// </summary>
        /// <param name="options">The options.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryMerge(MergeImageOptions options)
        {
            // False means this processor does not merge.
            return false;
        }

        /// <summary>
        /// Tries to resize the specified image.
        /// </summary>
        /// <param name="options">The options.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryResize(ResizeImageOptions options)
        {
            // False means this processor does not resize.
            return false;
        }

        /// <summary>
        /// Tries to rotate-flip the specified image.
        /// </summary>
        /// <param name="options">The options.</param>
        /// <returns>Returns <see langword="true"/> if the file was processed.</returns>
        public virtual bool TryRotateFlip(RotateFlipImageOptions options)
        {
            // False means this processor does not rotate or flip.
            return false;
        }

        /// <summary>
        /// Determines that the image should be shrunk.
        /// </summary>
        /// <param name="inPixelWidth">The pixel width of the input image.</param>
        /// <param name="inPixelHeight">The pixel height of the input image.</param>
        /// <param name="width">The target width, in points.</param>
        /// <param name="height">The target height, in points.</param>
        /// <param name="dpi">The dpi to use for rendering.</param>
        /// <param name="outPixelWidth">Receives pixel width of the output image.</param>
        /// <param name="outPixelHeight">Receives pixel height of the output image.</param>
        /// <param name="scale">Receives the scale to use for shrinking.</param>
        /// <returns>True if the image should be shrunk.</returns>
        private protected static bool ShouldShrink(int inPixelWidth, int inPixelHeight, double width, double height, double dpi, out int outPixelWidth, out int outPixelHeight, out double scale)
        {
            // Both sides will be at least equal to the target.
            scale = Math.Max(width / (72.0) * dpi / inPixelWidth, height / (72.0) * dpi / inPixelHeight);
            // Points are converted to pixels as points / 72 * dpi, and the larger of the two
            // ratios is kept so neither side ends up below the target. Example: a 2000x1000 image
            // aimed at 144x144 pt at 96 dpi gives 192 px per side, ratios 0.096 and 0.192, so
            // scale is 0.192 and the output is 384x192.
            if (scale < 1.0)
            {
                // Adding 0.5 before the cast rounds to the nearest pixel for positive values.
                outPixelWidth = (int)(scale * inPixelWidth + 0.5);
                outPixelHeight = (int)(scale * inPixelHeight + 0.5);
                // A very small scale can round a side down to 0; then no shrink is reported,
                // although the out sizes still hold the rounded values.
                return outPixelWidth > 0 && outPixelHeight > 0;
            }
            else
            {
                // When the scale is 1 or more the image is kept at its own size and is never
                // enlarged.
                outPixelWidth = inPixelWidth;
                outPixelHeight = inPixelHeight;
                return false;
            }
        }

        /// <summary>
        /// Pins the pin.
        /// </summary>
        /// <param name="buffer">The buffer to pin.</param>
        /// <param name="offset">The offset to the buffer.</param>
        /// <param name="ptr">Receives the pinned pointer.</param>
        private protected static BufferPinner PinBuffer(byte[] buffer, int offset, out nint ptr)
        {
            // The buffer stays pinned until the returned BufferPinner is disposed, so the pointer
            // must not be used after that; callers should wrap the pinner in a using block.
            var h = GCHandle.Alloc(buffer, GCHandleType.Pinned);
            ptr = h.AddrOfPinnedObject();

            if (offset != 0)
            {
                // The offset is added to the pinned base address as a 64-bit value, so ptr points
                // offset bytes into the array.
                ptr = new IntPtr(((IntPtr)ptr).ToInt64() + offset);
            }

            return new BufferPinner(h);
        }

        /// <summary>
        /// Helper for <see cref="PinBuffer(byte[], int, out nint)"/>.
        /// </summary>
        private protected readonly struct BufferPinner : IDisposable
        {
            /// <summary>
            /// Gets the handle.
            /// </summary>
            private readonly GCHandle gcHandle;

            internal BufferPinner(GCHandle gcHandle) => this.gcHandle = gcHandle;

            /// <summary>
            /// Releases the pin.
            /// </summary>
            public void Dispose()
            {
                // A default-constructed pinner holds no handle, so Dispose checks the handle first
                // and does nothing in that case.
                if (this.gcHandle.IsAllocated)
                {
                    this.gcHandle.Free();
                }
            }
        }
    }

    /// <summary>
    /// The bitmap-processor implement which not avalable to use.
    /// </summary>
    sealed class NotAvailableBitmapProcessorImpl : BitmapProcessorImpl
    {
        public override string Name { get; }
        public override string Link { get; }
        /// <summary>
        /// Every operation below throws NotSupportedException, so callers must check IsAvailable
        /// before using this processor.
        /// </summary>
        public override bool IsAvailable => false;

        /// <summary>
        /// Only the name and link are kept, so an unavailable processor can still be listed or
        /// reported.
        /// </summary>
        public NotAvailableBitmapProcessorImpl(string name, string link)
        {
            Name = name;
            Link = link;
        }

        public override BitmapDecoder CreateDecoder(Stream stream)
        {
            throw new NotSupportedException();
        }

        public override bool CanEncodeTo(BitmapEncodingFormat encodingFormat)
        {
            throw new NotSupportedException();
        }

        public override BitmapEncoder CreateEncoder(Stream stream, BitmapEncodingFormat encodingFormat)
        {
            throw new NotSupportedException();
        }

        public override Stream Shrink(Stream stream, double width, double height, double dpi)
        {
            throw new NotSupportedException();
        }
    }
}
