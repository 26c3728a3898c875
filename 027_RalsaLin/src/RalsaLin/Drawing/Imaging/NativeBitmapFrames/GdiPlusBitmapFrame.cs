/*
 * Wraps a System.Drawing Bitmap as a native frame. The static map pairs each BitmapPixelFormat
 * with the GDI+ PixelFormat it is stored in, plus the converter chain that reshapes its bytes, and
 * the base class reads it through PixelFormatMap. GetNativePixelData copies the locked bitmap's
 * raw rows out into a pooled array. TryLoadNativeBitmap goes the other way: it builds a new Bitmap
 * in BitmapPixelFormatAdjusted.PixelFormat from a frame's pixel bytes, then applies resolution,
 * palette and ICC profile. Width and Height read from Bitmap, so Bitmap must be set before they or
 * GetNativePixelData are used.
 */
using System.Drawing;
using System.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;
    using System.Linq;
    using System.Reflection;
    using System.Security;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;
    using RalsaLin.Drawing.Imaging.Impl;
    using Bitmap = System.Drawing.Bitmap;

    /// <summary>
    /// The <see cref="NativeBitmapFrame"/> that uses <see cref="Bitmap"/>.
    /// </summary>
    sealed class GdiPlusBitmapFrame : NativeBitmapFrame<PixelFormat>, IDisposable
    {
        /// <summary>
        /// The map which for convert a <see cref="BitmapPixelFormat"/> to a <see cref="PixelFormat"/> and converters.
        /// </summary>
        private static readonly BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> pixelFormatMap = new()
        {
            { BitmapPixelFormat.BlackWhite, System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.BlackWhiteToGray8, BitmapPixelFormatConverter.Gray8ToBgra32) },
            { BitmapPixelFormat.Gray2,      System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray2ToGray8, BitmapPixelFormatConverter.Gray8ToBgra32) },
            { BitmapPixelFormat.Gray4,      System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray4ToGray8, BitmapPixelFormatConverter.Gray8ToBgra32) },
            { BitmapPixelFormat.Gray8,      System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Gray8ToBgra32 },
            { BitmapPixelFormat.Gray16,     System.Drawing.Imaging.PixelFormat.Format32bppArgb },
            { BitmapPixelFormat.Indexed1,   System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed1ToBgra32 },
            { BitmapPixelFormat.Indexed2,   System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed2ToBgra32 },
            { BitmapPixelFormat.Indexed4,   System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed4ToBgra32 },
            { BitmapPixelFormat.Indexed8,   System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed8ToBgra32 },
            { BitmapPixelFormat.Rgb24,      System.Drawing.Imaging.PixelFormat.Format24bppRgb,  BitmapPixelFormatConverter.Rb24Swap },
            { BitmapPixelFormat.Bgra32,     System.Drawing.Imaging.PixelFormat.Format32bppArgb },
            { BitmapPixelFormat.Pbgra32,    System.Drawing.Imaging.PixelFormat.Format32bppPArgb },
            { BitmapPixelFormat.Rgb48,      System.Drawing.Imaging.PixelFormat.Format48bppRgb,  BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgb48ToLinearGamma, GdiPlusBitmapProcessorImpl.Bgr16ToBgr13, BitmapPixelFormatConverter.Rb48Swap) },
            { BitmapPixelFormat.Rgba64,     System.Drawing.Imaging.PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgba64ToLinearGamma, GdiPlusBitmapProcessorImpl.Bgra16ToBgra13, BitmapPixelFormatConverter.Rb64Swap) },
            { BitmapPixelFormat.Prgba64,    System.Drawing.Imaging.PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.Rgba64ToLinearGamma, GdiPlusBitmapProcessorImpl.Bgra16ToBgra13, BitmapPixelFormatConverter.Rb64Swap) },
            { BitmapPixelFormat.Cmyk32,     System.Drawing.Imaging.PixelFormat.Format24bppRgb,  BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rgb32ToRgb24, BitmapPixelFormatConverter.Rb24Swap) },
        };

        /// <summary>
        /// Gets the <see cref="BitmapPixelFormatMap{TSource,TDestination}"/> .
        /// </summary>
        protected override BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> PixelFormatMap => pixelFormatMap;

        /// <summary>
        /// Gets the width of the image.
        /// </summary>
        public override int Width => Bitmap.Width;

        /// <summary>
        /// Gets the height of the image.
        /// </summary>
        public override int Height => this.Bitmap.Height;

        /// <summary>
        /// Gets or sets the <see cref="System.Drawing.Bitmap"/>.
        /// </summary>
        public Bitmap Bitmap { get; set; }

        /// <summary>
        /// Locks the whole bitmap read-only in its own GDI+ format and copies Stride × Height
        /// bytes, row padding included. For example, a 10×4 Format24bppRgb bitmap has a Stride of
        /// 32, because rows are padded to four bytes, so 128 bytes are copied.
        /// </summary>
        protected override IResizeableArray<byte> GetNativePixelData(ArrayPool<byte> arrayPool, int minimumSize)
        {
            var rect = new Rectangle(0, 0, Width, Height);
            var bitmap = this.Bitmap;
            var bitmapData = bitmap.LockBits(rect, ImageLockMode.ReadOnly, bitmap.PixelFormat);

            var dataStart = bitmapData.Scan0;
            var dataLength = bitmapData.Stride * bitmap.Height;
            // The array is sized to the larger of the copied byte count and minimumSize; bytes
            // past dataLength keep whatever the pool returned.
            var result = ResizeableArray<byte>.Create(Math.Max(dataLength, minimumSize), arrayPool);
            Marshal.Copy(dataStart, result.Value.Array!, 0, dataLength);

            bitmap.UnlockBits(bitmapData);
            return result;
        }

        /// <summary>
        /// Creates a Bitmap of the frame's size in the adjusted GDI+ format and fills it from the
        /// first bytes bytes of pixels. It always returns true, so any GDI+ failure surfaces as an
        /// exception.
        /// </summary>
        protected override bool TryLoadNativeBitmap(BitmapFrame bitmapFrame, ArraySegment<byte> pixels, int bytes)
        {
            var result = new Bitmap(bitmapFrame.Width, bitmapFrame.Height, this.BitmapPixelFormatAdjusted.PixelFormat);

            var rect = new Rectangle(0, 0, bitmapFrame.Width, bitmapFrame.Height);
            var bitmapData = result.LockBits(rect, ImageLockMode.WriteOnly, result.PixelFormat);
            try
            {
                // When the input rows already have GDI+'s padded stride, the whole buffer goes in
                // with a single copy.
                if (bytes == bitmapData.Stride * result.Height)
                {
                    Marshal.Copy(pixels.Array!, pixels.Offset, bitmapData.Scan0, bytes);
                }
                else
                {
                    // GDI+ has given us a Bitmap with stride potentially unequal to width.
                    int stride = BitmapPixelFormatExtensions.GetStride(System.Drawing.Image.GetPixelFormatSize(this.BitmapPixelFormatAdjusted.PixelFormat), bitmapFrame.Width);

                    // Row-by-row path. Source rows are taken as packed at the stride GetStride
                    // computes from bit depth and width, while destination rows advance by GDI+'s
                    // Stride. For example, width 10 at 24bpp with input of 30 bytes per row
                    // against a Stride of 32 lands here.
                    var dplanePointer = (long)bitmapData.Scan0;
                    var bytesBuffer = pixels.Array!;
                    var bitmapStride = bitmapData.Stride;
                    var offsetToNextPixelLine = pixels.Offset;

                    if (bitmapStride < 0)
                    {
                        // With a negative stride, the start pointer is moved back by one scanline.
                        dplanePointer += bitmapStride;
                    }

                    // Each iteration copies exactly stride bytes, so the padding bytes at the end
                    // of each destination row are not written.
                    for (int y = 0; y < rect.Height; y++)
                    {
                        Marshal.Copy(bytesBuffer, offsetToNextPixelLine, (IntPtr)dplanePointer, stride);
                        dplanePointer += bitmapStride;
                        offsetToNextPixelLine += stride;
                    }
                }
            }
            finally
            {
                // Unlocking in finally commits the written bits and releases the lock even if a
                // copy throws.
                result.UnlockBits(bitmapData);
            }

            // Resolution is set after unlocking; 144.0 is passed to GetOrDefaultDpi as the
            // fallback for each axis.
            result.SetResolution((float)bitmapFrame.DpiX.GetOrDefaultDpi(144.0), (float)bitmapFrame.DpiY.GetOrDefaultDpi(144.0));

            // Palette and profile come last. SetPalette acts only on indexed formats, and
            // SetColorProfile only when a profile is present.
            SetPalette(result, bitmapFrame.Palette);
            SetColorProfile(result, bitmapFrame.ColorProfile);

            // Width and Height now read from this new bitmap.
            this.Bitmap = result;

            return true;
        }

        /// <summary>
        /// Releases resources.
        /// </summary>
        public void Dispose() => this.Bitmap?.Dispose();

        /// <summary>
        /// Sets the color palette to write.
        /// </summary>
        /// <param name="bitmap">The bitmap to write palette.</param>
        /// <param name="palette">The palette.</param>
        /// <remarks>
        /// '<paramref name="palette"/> is <see langword="null"/>, and <paramref name="bitmap"/>.<see cref="Bitmap.PixelFormat"/> is indexed, fills grayscale palette.
        /// Otherwise, do nothing.
        /// </remarks>
        private static void SetPalette(Bitmap bitmap, Color[] palette)
        {
            // Indexed GDI+ formats carry the Indexed flag bit; every other format leaves the
            // bitmap untouched.
            if ((bitmap.PixelFormat & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
            {
                // Each palette entry is converted to a System.Drawing color through its cast
                // operator; a null palette yields null here and takes the grayscale branch.
                var colors = palette?.Select(c => (System.Drawing.Color)c).ToArray();
                var flags = 0;
                if (colors != null)
                {
                    // A single entry that is not fully opaque is enough to mark the palette
                    // HasAlpha.
                    if (colors.Any(c => c.A != 255))
                    {
                        flags |= (int)PaletteFlags.HasAlpha;
                    }
                }
                else
                {
                    // Without a palette, an evenly spaced gray ramp is built from the bit depth.
                    // 1bpp gives 2 entries with step 255 (0, 255); 4bpp gives 16 with step 17 (0,
                    // 17, …, 255); 8bpp gives 256 with step 1.
                    var colorCount = 1 << System.Drawing.Image.GetPixelFormatSize(bitmap.PixelFormat);
                    var step = 255 / (colorCount - 1);
                    colors = Enumerable.Range(0, colorCount).Select(i => (byte)(i * step)).Select(i => System.Drawing.Color.FromArgb(i, i, i)).ToArray();
                    flags |= (int)PaletteFlags.GrayScale;
                }

                // Palette returns a copy of the bitmap's palette, which is why the edited copy is
                // assigned back at the end.
                var colorPalette = bitmap.Palette;

                for (int i = 0; i < colors.Length; i++)
                {
                    colorPalette.Entries[i] = colors[i];
                }

                // Entries past the supplied colors are cleared to Color.Empty so no earlier colors
                // remain.
                for (int i = colors.Length; i < colorPalette.Entries.Length; i++)
                {
                    colorPalette.Entries[i] = System.Drawing.Color.Empty;
                }

                // ColorPalette.Flags has no public setter, so the private field is written by
                // reflection when it differs. If the field is missing, or access throws a security
                // or field-access exception, the flags stay as they were.
                if (colorPalette.Flags != flags)
                {
                    const string fieldName = "flags";
                    try
                    {
                        var field = typeof(ColorPalette).GetField(fieldName, BindingFlags.NonPublic | BindingFlags.Instance);
                        field?.SetValue(colorPalette, flags);
                    }
#pragma warning disable RCS1075
                    catch (Exception e) when (e is SecurityException || e is FieldAccessException)
                    {
                    }
#pragma warning restore RCS1075
                }

                // Assigning the copy back is what hands the edited entries and flags to GDI+.
                bitmap.Palette = colorPalette;
            }
        }

        /// <summary>
        /// Sets the ICC color profile.
        /// </summary>
        /// <param name="bitmap">The bitmap to write the color profile.</param>
        /// <param name="colorProfile">The color profile.</param>
        private static void SetColorProfile(Bitmap bitmap, byte[] colorProfile)
        {
            // A null profile leaves the bitmap with no ICC profile property.
            if (colorProfile != null)
            {
#pragma warning disable RCS1075
                try
                {
                    // PropertyItem has no public constructor, so an uninitialized instance is
                    // created and its fields are filled by hand.
                    var property = (PropertyItem)FormatterServices.GetUninitializedObject(typeof(System.Drawing.Imaging.PropertyItem));

                    // PropertyTagICCProfile = 0x8773
                    property.Id = 34675;
                    // Len must equal the byte count stored in Value.
                    property.Len = colorProfile.Length;

                    // PropertyTagTypeByte = 1
                    property.Type = (short)1;
                    property.Value = colorProfile;
                    // Any failure while building or setting the property is swallowed, leaving the
                    // bitmap without the profile.
                    bitmap.SetPropertyItem(property);
                }
                catch
                {
                }
#pragma warning restore RCS1075
            }
        }
    }
}
