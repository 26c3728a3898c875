/*
 * Handles only PNG; every other format is declined or rejected. TryDecode and CreateDecoder build
 * a PngBitmapDecoder and accept it only when it can read pixels, and TryEncode and CreateEncoder
 * write PNG frames. TryResize resamples the pixels of a RalsaLinBitmapFrame in place and swaps in
 * a new pooled array. Shrink decodes the first frame and asks the base ShouldShrink for a target
 * size. When a shrink is needed it resamples the frame as Bgra32 and re-encodes it into a new
 * MemoryStream; otherwise it rewinds the input and returns it.
 */
using System;
using System.Buffers;
using System.IO;
using System.Windows;
using RalsaLin.Drawing.Imaging.NativeBitmapFrames;
using RalsaLin.Drawing.Imaging.Options;
using RalsaLin.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging.Impl
{
    internal sealed class DefaultBitmapProcessorImpl : BitmapProcessorImpl
    {
        /// <summary>
        /// Gives false with a null result when the requested format is not PNG or the decoder
        /// cannot read pixels. The format comes from the options, not from the stream bytes as it
        /// does in CreateDecoder.
        /// </summary>
        public override bool TryDecode(DecodeImageOptions options, out BitmapDecoder result)
        {
            result = null;
            if (options.BitmapEncodingFormat != BitmapEncodingFormat.Png)
            {
                return false;
            }
            PngBitmapDecoder pngBitmapDecoder = new PngBitmapDecoder(options.InputStream);
            if (!pngBitmapDecoder.CanReadPixels)
            {
                return false;
            }
            result = (BitmapDecoder)pngBitmapDecoder;
            return true;
        }

        public override bool TryEncode(EncodeImageOptions options)
        {
            if (options.BitmapEncodingFormat != BitmapEncodingFormat.Png)
            {
                return false;
            }
            using (PngBitmapEncoder pngBitmapEncoder = new PngBitmapEncoder(options.OutputStream))
            {
                // All frames go into one encoder in the order the containers enumerate. An empty
                // sequence still returns true.
                foreach (IBitmapFrameContainer bitmapFrameContainer in options.BitmapFrameContainers)
                {
                    pngBitmapEncoder.WriteFrame(bitmapFrameContainer.BitmapFrame, null, BitmapPixelFormat.Default, null, null);
                }
                return true;
            }
        }

        public override bool TryResize(ResizeImageOptions options)
        {
            BitmapFrame bitmapFrame = options.BitmapFrameContainer.BitmapFrame;
            int pixelWidth = bitmapFrame.Width;
            int pixelHeight = bitmapFrame.Height;
            // Only shrinking or keeping the size is supported: a target wider or taller than the
            // frame returns false before any buffer is created.
            if (options.TargetWidth > pixelWidth || options.TargetHeight > pixelHeight)
            {
                return false;
            }
            // Only frames backed by RalsaLinBitmapFrame data can be resized in place.
            if (!options.BitmapFrameContainer.TryGetAs<RalsaLinBitmapFrame>(out var container))
            {
                return false;
            }
            // The destination is created with the frame's own pool and sized as one target-width
            // row stride times the target height.
            IResizeableArray<byte> resizeableArray = ResizeableArray<byte>.Create(container.Data.PixelFormat.GetStride(options.TargetWidth) * options.TargetHeight, container.ArrayPool);
            ArraySegment<byte> pixels = container.Data.Pixels;
            // Bytes per pixel is bits per pixel divided by 8, so a 32-bit format is resampled as 4
            // byte channels.
            PrimitiveBitmapResampler.ResampleBilinear8(container.Data.PixelFormat.GetBitsPerPixel() / 8, pixels.Array, pixels.Offset, pixelWidth, pixelHeight, resizeableArray.Value.Array, 0, options.TargetWidth, options.TargetHeight);
            // The old array goes back to the pool only after the resampler has read it. The data
            // is then pointed at the new array.
            container.ArrayPool.Return(container.Data.Pixels.Array, false);
            container.Data.Width = options.TargetWidth;
            container.Data.Height = options.TargetHeight;
            container.Data.Pixels = resizeableArray.Value;
            return true;
        }

        public override string Name
        {
            get
            {
                return "RalsaLin";
            }
        }

        public override string Link
        {
            get
            {
                return "https://www.bitmap-vendor.example/";
            }
        }

        public override BitmapDecoder CreateDecoder(Stream stream)
        {
            // The format is detected from the stream itself. A non-PNG stream, or a PNG whose
            // pixels cannot be read, ends in NotSupportedException.
            if (BitmapDecoder.GetEncodingFormat(stream, out string _) == BitmapEncodingFormat.Png)
            {
                PngBitmapDecoder pngBitmapDecoder = new PngBitmapDecoder(stream);
                if (pngBitmapDecoder.CanReadPixels)
                {
                    return (BitmapDecoder)pngBitmapDecoder;
                }
            }
            throw new NotSupportedException();
        }

        public override bool CanEncodeTo(BitmapEncodingFormat encodingFormat)
        {
            if (encodingFormat == BitmapEncodingFormat.Png)
            {
                return true;
            }
            return false;
        }

        public override BitmapEncoder CreateEncoder(Stream stream, BitmapEncodingFormat encodingFormat)
        {
            if (encodingFormat == BitmapEncodingFormat.Png)
            {
                return new PngBitmapEncoder(stream);
            }
            throw new NotSupportedException();
        }

        public override Stream Shrink(Stream stream, double width, double height, double dpi)
        {
            double localDpi = dpi;
            using (BitmapDecoder bitmapDecoder = CreateDecoder(stream))
            {
                BitmapFrame bitmapFrame = bitmapDecoder.Frames[0];
                int localPixelWeight;
                int localPixelHeight;
                double localScale;
                int localFrameWidth = bitmapFrame.Width;
                int localFrameHeight = bitmapFrame.Height;
                // ShouldShrink decides whether a shrink is needed and yields the target pixel
                // width and height that the callback below uses.
                if (BitmapProcessorImpl.ShouldShrink(localFrameWidth, localFrameHeight, width, height, localDpi, out localPixelWeight, out localPixelHeight, out localScale))
                {
                    MemoryStream outStream = null;
                    ArrayPool<byte> pool = ArrayPool<byte>.Shared;
                    // ReadPixels hands the Bgra32 pixels to OnBufferReady, which creates
                    // outStream. That is why outStream starts null and is only rewound after this
                    // call.
                    bitmapFrame.ReadPixels((Action<ArraySegment<byte>>)OnBufferReady, BitmapPixelFormat.Bgra32, null, default(Int32Rect), pool);
                    // Both streams are rewound, so the caller reads the new PNG from its start and
                    // the input can be read again.
                    stream.Position = 0L;
                    outStream.Position = 0L;
                    return outStream;

                    void OnBufferReady(ArraySegment<byte> buffer)
                    {
                        using (IResizeableArray<byte> resizeableArray = ResizeableArray<byte>.Create(BitmapPixelFormat.Bgra32.GetStride(localPixelWeight) * localPixelHeight, pool))
                        {
                            // Bgra32 has 4 bytes per pixel, hence the 4 passed to the resampler.
                            PrimitiveBitmapResampler.ResampleBilinear8(4, buffer.Array, buffer.Offset, localFrameWidth, localFrameHeight, resizeableArray.Value.Array, 0, localPixelWeight, localPixelHeight);
                            using (PngBitmapEncoder bitmapEncoder = new PngBitmapEncoder(outStream = new MemoryStream()))
                            {
                                // The source colour profile is carried over only when the source
                                // colour space is RGB. The single dpi value is used for both axes.
                                bitmapEncoder.WriteFrame(BitmapFrame.Create(localPixelWeight, localPixelHeight, BitmapPixelFormat.Bgra32, resizeableArray.Value, null, bitmapFrame.PixelFormat.GetUnderlyingColorSpaceType() == ColorSpaceType.Rgb ? bitmapFrame.ColorProfile : null, localDpi, localDpi, null), null, BitmapPixelFormat.Default, null, null);
                            }
                        }
                    }
                }
                // When no shrink is needed, the same input stream is rewound and returned, not a
                // copy.
                stream.Position = 0L;
                return stream;
            }
        }
    }
}
