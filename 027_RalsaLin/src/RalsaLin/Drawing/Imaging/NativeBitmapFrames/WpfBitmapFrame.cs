/*
 * Turns a decoded BitmapFrame into a WPF BitmapSource and reads its pixels back. Init asks the
 * frame for its pixels in the default format and hands them to the private loader. The loader
 * looks the format up in the subclass's map, runs the optional adjusting converter on a pooled
 * copy, and then calls the subclass to build the native bitmap. GetPixelData runs the reverse
 * path: the subclass copies native pixels into a pooled buffer and the optional reverting
 * converter turns them back. The format properties and BitmapPixelFormatAdjusted are set while
 * loading and read by the pixel copy, so Init must succeed first.
 */
namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;
    using System.Collections.Concurrent;
    using System.Linq;
    using System.Windows;
    using System.Windows.Media;
    using RalsaLin.Collections;

    internal abstract class NativeBitmapFrame<TNativePixelFormat> : NativeBitmapFrame
    {
        protected abstract BitmapPixelFormatMap<BitmapPixelFormat, TNativePixelFormat> PixelFormatMap { get; }

        /// <summary>
        /// Builds the native bitmap from pixels already in the native layout; bytes is the pixel
        /// data size the caller computed.
        /// </summary>
        protected abstract bool TryLoadNativeBitmap(BitmapFrame bitmapFrame, ArraySegment<byte> pixels, int bytes);

        /// <summary>
        /// Must return a buffer of at least minimumSize bytes, so a reverting converter has room to
        /// convert in place.
        /// </summary>
        protected abstract IResizeableArray<byte> GetNativePixelData(ArrayPool<byte> arrayPool, int minimumSize);

        private bool TryLoadNativeBitmap(BitmapFrame bitmapFrame, ArraySegment<byte> buffer)
        {
            BitmapPixelFormatAdjusted<TNativePixelFormat> pixelFormatAdjusted;
            // A format missing from the map makes loading fail instead of throwing; the matched
            // entry is kept for the read-back path.
            if (!this.PixelFormatMap.TryGetValue(bitmapFrame.PixelFormat, out pixelFormatAdjusted)) { return false; }
            this.BitmapPixelFormatAdjusted = pixelFormatAdjusted;

            var bitmapPixelFormatConverter = pixelFormatAdjusted.AdjustingConverter;
            // With no adjusting converter the frame's bytes are already native. The size is stride
            // times height, e.g. a 10 by 4 Rgb24 frame gives 30 * 4 = 120 bytes.
            if (bitmapPixelFormatConverter == null)
            {
                this.pixelFormat = this.InternalPixelFormat = bitmapFrame.PixelFormat;
                var bytes = bitmapFrame.PixelFormat.GetStride(bitmapFrame.Width) * bitmapFrame.Height;
                return this.TryLoadNativeBitmap(bitmapFrame, buffer, bytes);
            }

            // The public format prefers what the reverting converter produces on read-back, then
            // what the adjusting converter produces; a default result leaves the earlier value.
            if (pixelFormatAdjusted.RevertingConverter != null && pixelFormatAdjusted.RevertingConverter.ResultBitmapPixelFormat != default(BitmapPixelFormat)) { this.pixelFormat = pixelFormatAdjusted.RevertingConverter.ResultBitmapPixelFormat; }
            else if (pixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat != default(BitmapPixelFormat)) { this.pixelFormat = pixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat; }
            this.InternalPixelFormat = pixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat != default(BitmapPixelFormat) ? pixelFormatAdjusted.AdjustingConverter.ResultBitmapPixelFormat : this.PixelFormat;

            // Despite its name this is the whole converted buffer size, the converter's row stride
            // times the height.
            var stride = bitmapPixelFormatConverter.GetStride(bitmapFrame.Width) * bitmapFrame.Height;

            // Indexed frames need their palette inside the converter, and InstallPalette returns
            // the converter to use from here on.
            if (bitmapFrame.Palette != null)
            { bitmapPixelFormatConverter = bitmapPixelFormatConverter.InstallPalette(bitmapFrame.Palette); }

            // Converts in place in a pooled clone sized for the converted data. The clone is
            // disposed when the block ends, so the native loader must be done with the pixels
            // before returning.
            using (var adjustedPixels = ResizeableArray<byte>.Create(buffer, this.ArrayPool, false).Clone(stride))
            {
                bitmapPixelFormatConverter.Convert(adjustedPixels.Value.Array, adjustedPixels.Value.Offset, bitmapFrame.Width, bitmapFrame.Height);

                return this.TryLoadNativeBitmap(bitmapFrame, adjustedPixels.Value, stride);
            }
        }

        /// <summary>
        /// With a reverting converter the native buffer is sized for that converter's layout and
        /// converted in place. It is then resized to the final format's size with its contents
        /// kept; without a converter the native bytes are returned as they are.
        /// </summary>
        protected override IResizeableArray<byte> GetPixelData(ArrayPool<byte> arrayPool)
        {
            var conv = this.BitmapPixelFormatAdjusted.RevertingConverter;
            var minSize = ((conv != null) ? conv.GetStride(this.Width) : this.PixelFormat.GetStride(this.Width)) * this.Height;
            var nativePixels = this.GetNativePixelData(arrayPool: arrayPool, minimumSize: minSize);
            if (conv != null)
            {
                conv.Convert(nativePixels.Value.Array, nativePixels.Value.Offset, this.Width, this.Height);
                if (conv.ResultBitmapPixelFormat != default(BitmapPixelFormat)) { this.pixelFormat = conv.ResultBitmapPixelFormat; }
                nativePixels.Resize(this.PixelFormat.GetStride(this.Width) * this.Height, keepContents: true);
            }
            return nativePixels;
        }

        public BitmapPixelFormat InternalPixelFormat { get; set; }

        public BitmapPixelFormatAdjusted<TNativePixelFormat> BitmapPixelFormatAdjusted { get; set; }

        public override bool Init(BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool = null)
        {
            // success stays false unless the callback runs and the native load succeeds.
            base.Init(bitmapFrame, arrayPool);
            var success = false;
            bitmapFrame.ReadPixels(buffer => success = this.TryLoadNativeBitmap(bitmapFrame, buffer), BitmapPixelFormat.Default);
            return success;
        }
    }

    internal sealed class WpfBitmapFrame : NativeBitmapFrame<PixelFormat>
    {
        /// <summary>
        /// Maps each supported library format to the WPF format of the same name; frames in any
        /// other format fail to load.
        /// </summary>
        private static readonly BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> pixelFormatMap =
            new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>
            {
                { BitmapPixelFormat.BlackWhite, PixelFormats.BlackWhite },
                { BitmapPixelFormat.Gray2,      PixelFormats.Gray2 },
                { BitmapPixelFormat.Gray4,      PixelFormats.Gray4 },
                { BitmapPixelFormat.Gray8,      PixelFormats.Gray8 },
                { BitmapPixelFormat.Gray16,     PixelFormats.Gray16 },
                { BitmapPixelFormat.Indexed1,   PixelFormats.Indexed1 },
                { BitmapPixelFormat.Indexed2,   PixelFormats.Indexed2 },
                { BitmapPixelFormat.Indexed4,   PixelFormats.Indexed4 },
                { BitmapPixelFormat.Indexed8,   PixelFormats.Indexed8 },
                { BitmapPixelFormat.Rgb24,      PixelFormats.Rgb24 },
                { BitmapPixelFormat.Bgra32,     PixelFormats.Bgra32 },
                { BitmapPixelFormat.Pbgra32,    PixelFormats.Pbgra32 },
                { BitmapPixelFormat.Rgb48,      PixelFormats.Rgb48 },
                { BitmapPixelFormat.Rgba64,     PixelFormats.Rgba64 },
                { BitmapPixelFormat.Prgba64,    PixelFormats.Prgba64 },
                { BitmapPixelFormat.Cmyk32,     PixelFormats.Cmyk32 },
            };

        protected override BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> PixelFormatMap => pixelFormatMap;

        /// <summary>
        /// Read from BitmapSource, so Width and Height are only usable after a successful load.
        /// </summary>
        public override int Width => (int)this.BitmapSource.PixelWidth;

        public override int Height => (int)this.BitmapSource.PixelHeight;

        public System.Windows.Media.Imaging.BitmapSource BitmapSource { get; set; }

        protected override IResizeableArray<byte> GetNativePixelData(ArrayPool<byte> arrayPool, int minimumSize)
        {
            var srect = new Int32Rect(x: 0, y: 0, width: this.Width, height: this.Height);
            var stride = this.PixelFormat.GetStride(this.Width);
            // Takes the larger of the native size and the caller's minimum, so the caller can
            // convert to a wider layout in place.
            var pixels = ResizeableArray<byte>.Create(Math.Max(stride * this.Height, minimumSize), arrayPool);
            this.BitmapSource.CopyPixels(srect, pixels.Value.Array, stride, 0);
            return pixels;
        }

        protected override bool TryLoadNativeBitmap(BitmapFrame bitmapFrame, ArraySegment<byte> pixels, int bytes)
        {
            WpfDispatcherHandler.Handle();
            // The array is pinned from the segment's offset while Create reads it through a raw
            // pointer and byte count.
            using (var pin = pixels.Array.PinBuffer(pixels.Offset, out var pinnedBuffer))
            {
                // Each palette entry is cast to a WPF Color; a frame without a palette passes
                // null.
                var bitmapPalette = bitmapFrame.Palette == null ? null : new System.Windows.Media.Imaging.BitmapPalette(bitmapFrame.Palette.Select(x => (Color)x).ToArray());
                // The WPF format comes from the matched map entry, not from the frame.
                var bitmapSource = System.Windows.Media.Imaging.BitmapSource.Create(bitmapFrame.Width, bitmapFrame.Height, bitmapFrame.DpiX, bitmapFrame.DpiY, this.BitmapPixelFormatAdjusted.PixelFormat, bitmapPalette, pinnedBuffer, pixels.Count, bitmapFrame.PixelFormat.GetStride(bitmapFrame.Width));
                this.BitmapSource = bitmapSource;
                return true;
            }
        }
    }
}
