/*
 * Turns a PDF image into a decoded bitmap frame that can be read as pixels or written out as PNG.
 * The constructor rents one pooled buffer. It reads the decoded stream samples into the front of
 * that buffer and an optional mask plane at maskOffset. Normalize then rewrites both planes in
 * place: it applies decode arrays, widens packed samples, converts indexed and CIE-based spaces,
 * resamples the planes to one size, removes the matte and finally interleaves color with alpha.
 * PixelFormat, ReadPixels and SaveToPng all read data through the width, height, colorSpace,
 * bitsPerComponent and maskBitsPerComponent fields, so those fields only ever change together with
 * the buffer contents.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Imaging.Pixels;
using RalsaLin.Office.Drawing.Imaging.Png;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Owns the pooled buffer held in data. No public member other than Dispose changes any field
    /// after the constructor finishes.
    /// </summary>
    internal sealed class PdfBitmapFrame : BitmapFrame, IDisposable
    {
        /// <summary>
        /// Pool that data was rented from, kept so that Dispose returns the buffer to that same
        /// pool. ReadPixels rents its temporary copies from the pool passed to it instead.
        /// </summary>
        private readonly ArrayPool<byte> arrayPool;
        /// <summary>
        /// One buffer holds the color plane at offset 0 and, when there is a mask, the mask plane
        /// at maskOffset. Rented arrays can be longer than requested, so every size used here is
        /// derived from the dimensions and never from data.Length.
        /// </summary>
        private byte[] data;
        /// <summary>
        /// Dimensions of the color plane. Normalize enlarges them to the mask size when the mask is
        /// larger.
        /// </summary>
        private int width;
        private int height;
        /// <summary>
        /// Bits per color sample: 1, 2, 4, 8 or 16 as read from the image, or 8 for JPX and stencil
        /// images. Normalize updates it whenever it widens or narrows the samples.
        /// </summary>
        private int bitsPerComponent;
        /// <summary>
        /// Geometry and depth of the mask plane. maskBitsPerComponent is 0 when the frame has no
        /// alpha; Normalize brings it to the same depth as the color samples.
        /// </summary>
        private int maskWidth;
        private int maskHeight;
        private int maskBitsPerComponent;
        /// <summary>
        /// Byte offset of the mask plane inside data. The constructor sets it to the number of
        /// color slots times the byte size of one full plane, so every in-place widening of the
        /// color plane stays in front of it. NormalizePixelFormat may move the plane.
        /// </summary>
        private int maskOffset;
        /// <summary>
        /// Color space of the current samples. Normalize replaces it as the samples are converted,
        /// for example an Indexed space by its base or CalRGB by DeviceRGB.
        /// </summary>
        private PdfColorSpace colorSpace;
        /// <summary>
        /// Decode arrays for the color and mask samples; null means the default mapping. Each one
        /// is cleared once it has been applied, so it is never applied twice.
        /// </summary>
        private DoubleInterval[] decode;
        private DoubleInterval[] maskDecode;
        /// <summary>
        /// Color-key ranges, compared against raw sample values. Normalize turns them into a real
        /// mask plane and then clears this field.
        /// </summary>
        private Int32Interval[] colorKeyMask;
        /// <summary>
        /// Set for 1-bit masks whose decode array decides which sample value is opaque.
        /// </summary>
        private bool isExplicitMask;
        /// <summary>
        /// Matte color of a soft mask, or all zeros for premultiplied JPX alpha. Normalize
        /// un-premultiplies the color plane with it and then clears it.
        /// </summary>
        private double[] matte;
        private double dpiX;
        private double dpiY;
        /// <summary>
        /// Rendering intent copied from the image; SaveToPng writes it only when no ICC profile is
        /// written.
        /// </summary>
        private PdfColorRenderingIntent? intent;

        public override BitmapDecoder Decoder => null;

        public override int Width => width;

        public override int Height => height;

        public override double DpiX => dpiX;

        public override double DpiY => dpiY;

        /// <summary>
        /// Reports the layout that ReadPixelsCore hands out, which is not always the layout stored
        /// in data. Gray or RGB with 8-bit alpha is stored as Gray8A or Rgba32 but reported as
        /// Bgra32. 16-bit layouts are reported after the byte swap that ReadPixelsCore performs.
        /// Any depth not listed maps to Default.
        /// </summary>
        public override BitmapPixelFormat PixelFormat
        {
            get
            {
                switch (GetPixelFamily(colorSpace))
                {
                    case PdfColorSpaceFamily.DeviceGray:
                        switch (bitsPerComponent)
                        {
                            case 1:
                                return BitmapPixelFormat.BlackWhite;
                            case 2:
                                return BitmapPixelFormat.Gray2;
                            case 4:
                                return BitmapPixelFormat.Gray4;
                            case 8:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Gray8 : BitmapPixelFormat.Bgra32;
                            case 16:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Gray16 : BitmapPixelFormat.Rgba64;
                            default:
                                return BitmapPixelFormat.Default;
                        }
                    case PdfColorSpaceFamily.DeviceRGB:
                        switch (bitsPerComponent)
                        {
                            case 8:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Rgb24 : BitmapPixelFormat.Bgra32;
                            case 16:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Rgb48 : BitmapPixelFormat.Rgba64;
                            default:
                                return BitmapPixelFormat.Default;
                        }
                    case PdfColorSpaceFamily.DeviceCMYK:
                        // CMYK is always 8 bits after Normalize. With an alpha plane it has been
                        // converted to RGB there, unless the space is ICC-based.
                        return BitmapPixelFormat.Cmyk32;
                    case PdfColorSpaceFamily.Indexed:
                        switch (bitsPerComponent)
                        {
                            case 1:
                                return BitmapPixelFormat.Indexed1;
                            case 2:
                                return BitmapPixelFormat.Indexed2;
                            case 4:
                                return BitmapPixelFormat.Indexed4;
                            case 8:
                                return BitmapPixelFormat.Indexed8;
                            default:
                                return BitmapPixelFormat.Default;
                        }
                    default:
                        return BitmapPixelFormat.Default;
                }
            }
        }

        /// <summary>
        /// Only Indexed frames have a palette. After Normalize an image is still Indexed only when
        /// it has no mask and its palette base was not expanded to four colorants.
        /// </summary>
        public override Color[] Palette => colorSpace.Family == PdfColorSpaceFamily.Indexed
            ? ((PdfIndexedColorSpace)colorSpace).GetColors()
            : null;

        /// <summary>
        /// Looks for an ICC-based space, either directly or as the base of an indexed space. Any
        /// other space has no profile, and null is returned.
        /// </summary>
        public override byte[] ColorProfile
        {
            get
            {
                PdfICCBasedColorSpace iccColorSpace;
                switch (colorSpace.Family)
                {
                    case PdfColorSpaceFamily.ICCBased:
                        iccColorSpace = (PdfICCBasedColorSpace)colorSpace;
                        break;
                    case PdfColorSpaceFamily.Indexed:
                        iccColorSpace = ((PdfIndexedColorSpace)colorSpace).Base as PdfICCBasedColorSpace;
                        break;
                    default:
                        iccColorSpace = null;
                        break;
                }

                return iccColorSpace?.GetData(false, out _);
            }
        }

        public override ICollection<KeyValuePair<object, object>> Metadata => null;

        /// <summary>
        /// Classifies ICC-based spaces by colorant count so they share the gray, RGB and CMYK code
        /// paths. An ICC space with any other count, and every non-ICC space, keeps its own family.
        /// </summary>
        private static PdfColorSpaceFamily GetPixelFamily(PdfColorSpace colorSpace)
        {
            if (colorSpace.Family == PdfColorSpaceFamily.ICCBased)
            {
                switch (colorSpace.ColorantCount)
                {
                    case 1:
                        return PdfColorSpaceFamily.DeviceGray;
                    case 3:
                        return PdfColorSpaceFamily.DeviceRGB;
                    case 4:
                        return PdfColorSpaceFamily.DeviceCMYK;
                }
            }

            return colorSpace.Family;
        }

        /// <summary>
        /// Produces pixels in the requested format by composing the converter from the stored
        /// format with the caller's own converter. When nothing needs converting, readAction can
        /// receive a segment of the frame's own buffer, so it should only read that segment during
        /// the call.
        /// </summary>
        public override void ReadPixels(Action<ArraySegment<byte>> readAction, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null,  Int32Rect rect = default, ArrayPool<byte> arrayPool = null)
        {
            var basePixelFormat = PixelFormat;
            if (pixelFormat == BitmapPixelFormat.Default)
                pixelFormat = basePixelFormat;

            if (arrayPool == null)
                arrayPool = ArrayPool<byte>.Shared;

            // The composed converter can be null, which is checked below. In that case the stored
            // pixels are passed on without change.
            pixelFormatConverter = BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Get(basePixelFormat, pixelFormat), pixelFormatConverter);
            pixelFormatConverter?.InstallPalette(Palette);

            var dataFromPool = false;
            byte[] convertedData = null;
            try
            {
                // A converter works in place, so the copy must be large enough for its output.
                // minSize is the converted stride times the height, or 0 when no converter runs.
                // Example: if the converted stride of a 10-pixel row is 40 bytes, a 10×10 frame
                // needs at least 400 bytes, even when the stored pixels take only 300.
                convertedData = ReadPixelsCore(arrayPool, pixelFormatConverter?.GetStride(width) * height ?? 0, out dataFromPool);

                if (pixelFormatConverter != null)
                    pixelFormatConverter.Convert(convertedData, 0, width, height);

                // The segment length comes from the requested format, so any bytes past it in a
                // rented array are ignored.
                var stride = pixelFormat.GetStride(width);

                readAction(new ArraySegment<byte>(convertedData, 0, stride * height));
            }
            finally
            {
                // Only arrays rented during this call are returned here. The frame's own buffer
                // stays owned by the frame until Dispose.
                if (dataFromPool && convertedData != null)
                    arrayPool.Return(convertedData);
            }
        }

        /// <summary>
        /// Returns the stored pixels in the layout PixelFormat reports. A layout that matches byte
        /// for byte is returned as the frame's own buffer when no minimum size is asked for. A
        /// layout that needs reordering is always converted in a rented copy, so data keeps its
        /// normalized form for later reads and for SaveToPng.
        /// </summary>
        private byte[] ReadPixelsCore(ArrayPool<byte> arrayPool, int minSize, out bool isBufferRented)
        {
            switch (GetPixelFamily(colorSpace))
            {
                case PdfColorSpaceFamily.DeviceGray:
                    switch (bitsPerComponent)
                    {
                        case 1:
                        case 2:
                        case 4:
                            if (minSize == 0)
                            {
                                isBufferRented = false;
                                return data;
                            }
                            // Packed gray rows are copied together with their per-row padding.
                            // That is why the size is the stride for this bit depth times the
                            // height; for example, 10 pixels at 1 bit make 2 bytes per row.
                            return GetDataCopy(BitmapPixelFormatExtensions.GetStride(bitsPerComponent, width) * height, arrayPool, minSize, out isBufferRented);
                        case 8:
                            if (maskBitsPerComponent == 0)
                            {
                                if (minSize == 0)
                                {
                                    isBufferRented = false;
                                    return data;
                                }

                                return GetDataCopy(width * height, arrayPool, minSize, out isBufferRented);
                            }
                            else
                            {
                                // Stored as interleaved gray and alpha, 2 bytes per pixel. The
                                // copy is widened in place to Bgra32, so it is rented at the
                                // larger of the caller's need and the converter's own output size.
                                var pixelFormatConverter = BitmapPixelFormatConverter.Gray8AToBgra32;
                                var result = GetDataCopy(2 * width * height, arrayPool, Math.Max(minSize, pixelFormatConverter.GetStride(width) * height), out isBufferRented);
                                pixelFormatConverter.Convert(result, 0, width, height);
                                return result;
                            }
                        case 16:
                            byte[] result2;
                            if (maskBitsPerComponent == 0)
                            {
                                result2 = GetDataCopy(2 * width * height, arrayPool, minSize, out isBufferRented);
                                // Stored 16-bit samples are big-endian, as every Pixel16BE use in
                                // this class reads them. The swap reverses the two bytes of each
                                // sample for the reported Gray16 layout.
                                BitmapPixelFormatConverter.EndiannessSwap16.Convert(result2, 0, width, height);
                                return result2;
                            }
                            else
                            {
                                // Gray16A takes 4 bytes per pixel. It is expanded to Rgba64 and
                                // then every 16-bit sample is byte-swapped, all inside one copy
                                // sized for the 8-byte output.
                                var pixelFormatConverter = BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray16AToRgba64, BitmapPixelFormatConverter.EndiannessSwap64);
                                var result = GetDataCopy(4 * width * height, arrayPool, Math.Max(minSize, pixelFormatConverter.GetStride(width) * height), out isBufferRented);
                                pixelFormatConverter.Convert(result, 0, width, height);
                                return result;
                            }
                    }
                    break;
                case PdfColorSpaceFamily.DeviceRGB:
                    switch (bitsPerComponent)
                    {
                        case 8:
                            if (maskBitsPerComponent == 0)
                            {
                                if (minSize == 0)
                                {
                                    isBufferRented = false;
                                    return data;
                                }

                                return GetDataCopy(3 * width * height, arrayPool, minSize, out isBufferRented);
                            }
                            else
                            {
                                // Stored as Rgba32; swapping red and blue gives the reported
                                // Bgra32.
                                var result = GetDataCopy(4 * width * height, arrayPool, minSize, out isBufferRented);
                                BitmapPixelFormatConverter.Rb32Swap.Convert(result, 0, width, height);
                                return result;
                            }
                        case 16:
                            byte[] result2;
                            if (maskBitsPerComponent == 0)
                            {
                                result2 = GetDataCopy(6 * width * height, arrayPool, minSize, out isBufferRented);
                                // The same byte swap, applied to 6-byte RGB pixels; the masked
                                // case below applies it to 8-byte RGBA pixels.
                                BitmapPixelFormatConverter.EndiannessSwap48.Convert(result2, 0, width, height);
                                return result2;
                            }
                            else
                            {
                                result2 = GetDataCopy(8 * width * height, arrayPool, minSize, out isBufferRented);
                                BitmapPixelFormatConverter.EndiannessSwap64.Convert(result2, 0, width, height);
                                return result2;
                            }
                    }
                    break;
                case PdfColorSpaceFamily.DeviceCMYK:
                    // CMYK pixels are handed out as four bytes each. Alpha is never interleaved
                    // into them.
                    if (minSize == 0)
                    {
                        isBufferRented = false;
                        return data;
                    }

                    return GetDataCopy(4 * width * height, arrayPool, minSize, out isBufferRented);
                case PdfColorSpaceFamily.Indexed:
                    switch (bitsPerComponent)
                    {
                        case 1:
                        case 2:
                        case 4:
                        case 8:
                            if (minSize == 0)
                            {
                                isBufferRented = false;
                                return data;
                            }

                            // Indexed pixels are handed out as packed indices, with the same row
                            // padding as packed gray.
                            return GetDataCopy(BitmapPixelFormatExtensions.GetStride(bitsPerComponent, width) * height, arrayPool,  minSize, out isBufferRented);
                    }

                    break;
            }

            // Combinations without a known layout end up here, such as an ICC-based space with two
            // colorants. They yield null without renting anything.
            isBufferRented = false;
            return null;
        }

        /// <summary>
        /// Rents at least max(dataSize, minSize) bytes and copies only the dataSize bytes of stored
        /// pixels. The rest of the array holds whatever the pool left in it. The caller returns the
        /// array to the same pool.
        /// </summary>
        private byte[] GetDataCopy(int dataSize, ArrayPool<byte> arrayPool, int minSize, out bool isBufferRented)
        {
            var result = arrayPool.Rent(Math.Max(dataSize, minSize));
            isBufferRented = true;
            Buffer.BlockCopy(data, 0, result, 0, dataSize);
            return result;
        }

        /// <summary>
        /// Builds the frame from an image dictionary. A stencil mask becomes a solid fill-color
        /// image masked by the stencil; any other image gets its samples and at most one mask read
        /// into the pooled buffer. Both paths end in Normalize. Buffer sizes are computed with
        /// checked arithmetic, so planes too large for an int throw OverflowException.
        /// </summary>
        public PdfBitmapFrame(PdfImage image, PdfColor? fillColor = null, ArrayPool<byte> arrayPool = null)
        {
            this.arrayPool = arrayPool ?? ArrayPool<byte>.Shared;
            if (image.ImageMask)
            {
                width = image.Width;
                height = image.Height;
                image.TryGetDpi(out dpiX, out dpiY);
                intent = image.Intent;
                // A missing fill color falls back to the default PdfColor value. The color is
                // turned into 8-bit bytes in a normalized space, and that space becomes
                // colorSpace.
                var colorValueBytes = GetStencilColor(fillColor.GetValueOrDefault(), out colorSpace);
                bitsPerComponent = 8;
                decode = null;
                // Stencil color is 8 bits per colorant and the mask ends up 1 byte per pixel, so
                // one plane is width × height bytes, with MaxColorantCount slots reserved for
                // color. Example: 100×50 in a space with MaxColorantCount 3 puts the mask at 20000
                // and rents 25000 bytes.
                var size = checked(width * height);
                maskOffset = checked((colorSpace.MaxColorantCount + 1) * size);
                data = this.arrayPool.Rent(checked(maskOffset + size));
                // Every pixel gets the fill color; the stencil read below decides where that color
                // shows.
                SetStencilColor(data, 0, width, height, colorValueBytes, colorSpace.ColorantCount);
                // The stencil's own samples become the 1-bit mask, using its width, height and
                // decode array.
                SetExplicitMask(image);
                Normalize();
            }
            else
            {
                // JPX data is treated as 8 bits per component and its Decode array is ignored.
                // SoftMaskInData says whether an extra channel holds alpha.
                var isJpxDecode = image.Dictionary.ParentStream.Filters.GetLast(out _)?.FilterType == PdfFilterType.JPXDecode;
                var softMaskInData = 0;
                colorSpace = image.ColorSpace;
                if (isJpxDecode)
                {
                    bitsPerComponent = 8;
                    decode = null;
                    softMaskInData = image.SoftMaskInData;
                }
                else
                {
                    bitsPerComponent = image.BitsPerComponent.Value;
                    decode = image.Decode;
                }

                var softMask = image.SoftMask;
                var explicitMask = image.ExplicitMask;
                var colorKeyMask = image.ColorKeyMask;

                width = image.Width;
                // Mask dimensions are taken to be at least the image's, so the buffer fits
                // whichever plane is larger; Normalize later resamples the smaller plane to that
                // size. These locals shadow the fields of the same names. Those fields are set
                // only by the Set*Mask methods and by the JPX branch below.
                var maskWidth = Math.Max(width, (softMask ?? explicitMask)?.Width ?? 0);
                height = image.Height;
                var maskHeight = Math.Max(height, (softMask ?? explicitMask)?.Height ?? 0);
                image.TryGetDpi(out dpiX, out dpiY);
                intent = image.Intent;
                // Explicit and color-key masks both end up as 8-bit planes. A soft mask keeps its
                // own depth, and no mask means no plane at all.
                var maskBitsPerComponent = (softMask == null ? (explicitMask == null && colorKeyMask == null ? 0 : 8) : softMask.BitsPerComponent.Value);
                // One slot per colorant, plus one for the mask. A null color space reserves four
                // color slots.
                var colorCount = (colorSpace?.MaxColorantCount ?? 4) + (maskBitsPerComponent > 0 || softMaskInData != 0 ? 1 : 0);
                // A sample takes 1 byte at up to 8 bits and 2 bytes at 16 bits. Sizing by the
                // larger of the two depths lets either plane be widened to 16 bits in place.
                // Example: 8-bit RGB with a 16-bit soft mask sizes every slot at 2 bytes per
                // sample.
                var bytesPerComponent = (Math.Max(bitsPerComponent, maskBitsPerComponent) + 7) / 8;
                var maskSize = checked(bytesPerComponent * maskWidth * maskHeight);
                // Example: 200×100 planes at 1 byte with four slots put the mask at 80000 and rent
                // 100000 bytes.
                maskOffset = checked(colorCount * maskSize);
                this.data = this.arrayPool.Rent(checked(maskOffset + maskSize));

                int count;
                using (var stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    count = stream.ReadByteArray(data);

                // workaround
                if (isJpxDecode)
                {
                    // With 8-bit samples this is the number of bytes per pixel, that is, the
                    // channel count the JPX data really has.
                    var actualColorCount = count / (width * height);
                    if (colorSpace == null)
                    {
                        // Without a declared color space, one channel is taken as gray and any
                        // other count as RGB.
                        switch (actualColorCount)
                        {
                            case 1:
                                colorSpace = PdfColorSpace.DeviceGray;
                                break;
                            case 3:
                            case 4:
                                colorSpace = PdfColorSpace.DeviceRGB;
                                break;
                            default:
                                colorSpace = PdfColorSpace.DeviceRGB;
                                break;
                        }
                    }

                    // Four channels are reduced to three RGB bytes. When SoftMaskInData is 1 or 2,
                    // the fourth channel is kept as an 8-bit alpha plane at maskOffset. For 2, an
                    // all-zero matte later un-premultiplies the colors.
                    if (actualColorCount == 4)
                    {
                        switch (softMaskInData)
                        {
                            case 0:
                                BitmapPixelFormatConverter.Rgb32ToRgb24.Convert(data, 0, width, height);
                                break;
                            case 1:
                            case 2:
                                ConvertRgba32ToRgb24AndA8(data, 0, width, height, maskOffset);
                                this.maskWidth = width;
                                this.maskHeight = height;
                                this.maskBitsPerComponent = 8;
                                maskDecode = null;
                                isExplicitMask = false;
                                this.colorKeyMask = null;
                                matte = softMaskInData == 2 ? new[] {0.0, 0.0, 0.0} : null;
                                // Clearing the locals makes the mask selection below skip any mask
                                // in the dictionary, so the embedded alpha is the one used.
                                softMask = null;
                                explicitMask = null;
                                colorKeyMask = null;
                                break;
                            default:
                                BitmapPixelFormatConverter.Rgb32ToRgb24.Convert(data, 0, width, height);
                                break;
                        }
                    }
                }

                // Only one mask is applied, in this order of precedence: soft mask, then explicit
                // mask, then color key.
                if (softMask != null)
                    SetSoftMask(softMask);
                else if (explicitMask != null)
                    SetExplicitMask(explicitMask);
                else if (colorKeyMask != null)
                    SetColorKeyMask(colorKeyMask);

                Normalize();
            }
        }

        /// <summary>
        /// Reads a 1-bit mask into the mask slot as packed rows, each row rounded up to whole
        /// bytes. It records the decode array, which Normalize uses to choose the opaque value.
        /// Example: a 10×4 mask reads 2 × 4 = 8 bytes.
        /// </summary>
        private void SetExplicitMask(PdfImage image)
        {
            maskWidth = image.Width;
            maskHeight = image.Height;
            maskBitsPerComponent = 1;
            maskDecode = image.Decode;
            isExplicitMask = true;
            colorKeyMask = null;
            matte = null;
            using (var stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                var maskLength = BitmapPixelFormatExtensions.GetStride(1, maskWidth) * maskHeight;
                stream.ReadByteArray(data, maskOffset, maskLength);
            }
        }

        /// <summary>
        /// Reads a soft mask into the mask slot at its own depth, packed the same way as the color
        /// rows. A JPX-encoded mask is treated as 8 bits with no decode array. Its Matte entry is
        /// kept for un-premultiplying.
        /// </summary>
        private void SetSoftMask(PdfImage image)
        {
            maskWidth = image.Width;
            maskHeight = image.Height;
            if (image.Dictionary.ParentStream.Filters.GetLast(out _)?.FilterType == PdfFilterType.JPXDecode)
            {
                maskBitsPerComponent = 8;
                maskDecode = null;
            }
            else
            {
                maskBitsPerComponent = image.BitsPerComponent.Value;
                maskDecode = image.Decode;
            }

            isExplicitMask = false;
            colorKeyMask = null;
            matte = image.Matte;
            using (var stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                var maskLength = BitmapPixelFormatExtensions.GetStride(maskBitsPerComponent, maskWidth) * maskHeight;
                stream.ReadByteArray(data, maskOffset,  maskLength);
            }
        }

        /// <summary>
        /// No plane is read here. The ranges are stored, and Normalize builds an 8- or 16-bit mask
        /// from them while the color samples still hold raw values. maskBitsPerComponent stays 0,
        /// so Normalize takes its color-key branch.
        /// </summary>
        private void SetColorKeyMask(Int32Interval[] value)
        {
            maskWidth = width;
            maskHeight = height;
            maskBitsPerComponent = 0;
            maskDecode = null;
            isExplicitMask = false;
            colorKeyMask = value;
            matte = null;
        }

        /// <summary>
        /// Runs a fixed sequence that brings data into one of the layouts PixelFormat knows. With a
        /// mask plane it normalizes the mask to 8 or 16 bits, removes decode and indexing from the
        /// color plane, resamples the smaller plane, matches the depths and un-premultiplies. With
        /// color keys it builds the mask before the samples are scaled. After either branch it
        /// applies any remaining decode, converts the color space and interleaves the alpha.
        /// </summary>
        private void Normalize()
        {
            if (maskBitsPerComponent > 0)
            {
                // Captured before NormalizeMask turns an explicit or 1-bit mask into an 8-bit one.
                // Such masks are resampled by nearest neighbour, so no in-between values are
                // blended into them.
                var hasBitMask = isExplicitMask || maskBitsPerComponent == 1;
                NormalizeMask(data, maskOffset, maskWidth, maskHeight, ref maskBitsPerComponent, ref maskDecode, ref isExplicitMask);
                NormalizeImageWithMask(data, 0, width, height, ref colorSpace, ref bitsPerComponent, ref decode);
                var resampledWidth = Math.Max(width, maskWidth);
                var resampledHeight = Math.Max(height, maskHeight);
                // Only the smaller plane is resampled. Example: a 50×50 image with a 100×100 soft
                // mask resamples the color plane to 100×100 and leaves the mask alone. Both slots
                // already have room for that size.
                if (resampledWidth > width || resampledHeight > height)
                    Resample(data, 0, ref width, ref height, resampledWidth, resampledHeight, colorSpace.ColorantCount, ref bitsPerComponent, arrayPool);

                if (resampledWidth > maskWidth || resampledHeight > maskHeight)
                    Resample(data, maskOffset, ref maskWidth, ref maskHeight, resampledWidth, resampledHeight, 1, ref maskBitsPerComponent, arrayPool, hasBitMask);

                NormalizeImageWithMaskBitsPerComponent(data, 0, width, height, colorSpace, ref bitsPerComponent, maskWidth, maskHeight, ref maskBitsPerComponent, maskOffset);
                // Un-premultiplying needs color and alpha at the same depth, which the previous
                // step ensured. matte is cleared afterwards so it is applied only once.
                if (matte != null)
                {
                    Matte(data, 0, width, height, colorSpace, bitsPerComponent, maskBitsPerComponent, matte, maskOffset);
                    matte = null;
                }
            }
            else if (colorKeyMask != null)
            {
                // Unpacked values stay raw (0 to 2^bits−1) so they can be compared with the key
                // ranges, which are given in sample units.
                if (bitsPerComponent < 8)
                    ExtendBitsPerComponentTo8(data, 0, width, height, colorSpace.ColorantCount, bitsPerComponent);

                // A 16-bit image gets a 16-bit mask, and any other depth gets an 8-bit mask. Keyed
                // pixels get 0 and all other pixels get the maximum value.
                if (bitsPerComponent == 16)
                {
                    SetColorKeyMask16(data, 0, width * height, colorKeyMask, maskOffset);
                    maskBitsPerComponent = 16;
                }
                else
                {
                    SetColorKeyMask8(data, 0, width * height, colorKeyMask, maskOffset);
                    maskBitsPerComponent = 8;
                }

                colorKeyMask = null;
                // Only now are the raw values scaled to 0..255. Indexed samples are table indices,
                // so they keep their raw value.
                if (bitsPerComponent < 8)
                {
                    if (colorSpace.Family != PdfColorSpaceFamily.Indexed)
                        ConvertExtendedBitsPerComponentTo8(data, 0, width * height, colorSpace.ColorantCount, bitsPerComponent);
                    bitsPerComponent = 8;
                }

                // The same color-plane cleanup as the mask branch, followed by matching the depths
                // of the two planes.
                NormalizeImageWithMask(data, 0, width, height, ref colorSpace, ref bitsPerComponent, ref decode);
                NormalizeImageWithMaskBitsPerComponent(data, 0, width, height, colorSpace, ref bitsPerComponent, maskWidth, maskHeight, ref maskBitsPerComponent, maskOffset);
            }

            // Applies the decode array of an image without any mask. For masked images it is
            // already null, and this call changes nothing.
            Decode(data, 0, width, height, colorSpace, ref bitsPerComponent, ref decode);
            NormalizeImageColorSpace(data, 0, width, height, ref colorSpace, ref bitsPerComponent);
            // Converting the color space can narrow 16-bit CMYK to 8 bits, leaving a 16-bit mask
            // behind. The mask is then narrowed to match.
            if (bitsPerComponent == 8 && maskBitsPerComponent == 16)
            {
                ConvertBitsPerComponent16To8(data, maskOffset, maskWidth * maskHeight, 1);
                maskBitsPerComponent = 8;
            }

            // Interleaves the alpha into the color plane wherever the final layout needs it.
            NormalizePixelFormat(width, height, ref colorSpace, bitsPerComponent, maskBitsPerComponent, ref maskOffset, data);
        }

        /// <summary>
        /// Returns the buffer to the pool only once, and later calls do nothing. ReadPixels and
        /// SaveToPng both read data, so they belong before this call.
        /// </summary>
        public void Dispose()
        {
            if (data != null)
            {
                arrayPool.Return(data);
                data = null;
            }
        }

        /// <summary>
        /// Produces an 8- or 16-bit mask plane where 0 is transparent and the maximum is opaque,
        /// with the decode array already applied. An explicit mask is first turned into 0/255 bytes
        /// using its decode array, so NormalizeSoftMask receives no decode array for it.
        /// </summary>
        private static void NormalizeMask(byte[] p, int offset, int maskWidth, int maskHeight, ref int maskBitsPerComponent, ref DoubleInterval[] maskDecode, ref bool isExplicitMask)
        {
            if (isExplicitMask)
            {
                ConvertExplicitMaskToSoftMask(p, offset, maskWidth, maskHeight, maskDecode);
                maskBitsPerComponent = 8;
                maskDecode = null;
                isExplicitMask = false;
            }

            NormalizeSoftMask(p, offset, maskWidth, maskHeight, ref maskBitsPerComponent, maskDecode);
            maskDecode = null;
        }

        /// <summary>
        /// Unpacks one bit per pixel into one byte, then maps it to opacity. With the default unit
        /// decode, a 0 bit becomes 255 (opaque) and a 1 bit becomes 0. Any other decode array is
        /// handled as the reverse mapping.
        /// </summary>
        private static void ConvertExplicitMaskToSoftMask(byte[] p, int offset, int width, int height, DoubleInterval[] decode)
        {
            ExtendBitsPerComponent1To8(p, offset, width, height, 1);
            if (decode == null || decode[0] == DoubleInterval.Unit)
            {
                for (int i = 0, length = width * height; i < length; i++, offset++)
                {
                    ref byte value = ref p[offset];
                    value = value == 0 ? (byte)0xff : (byte)0;
                }
            }
            else
            {
                for (int i = 0, length = width * height; i < length; i++, offset++)
                {
                    ref byte value = ref p[offset];
                    value = value == 0 ? (byte)0 : (byte)0xff;
                }
            }
        }

        /// <summary>
        /// Packed masks are unpacked and scaled to 8 bits; for example, a 2-bit value of 2 becomes
        /// 170. A decode array other than the unit interval is then applied in place, mapping the
        /// full byte range through it. Example: a decode of [0, 0.5] turns 255 into 128.
        /// </summary>
        private static void NormalizeSoftMask(byte[] p, int offset, int width, int height, ref int bitsPerComponent, DoubleInterval[] decode)
        {
            if (bitsPerComponent < 8)
            {
                ExtendBitsPerComponentTo8(p, offset, width, height, 1, bitsPerComponent);
                ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 1, bitsPerComponent);
                bitsPerComponent = 8;
            }

            if (decode != null && decode[0] != DoubleInterval.Unit)
            {
                switch (bitsPerComponent)
                {
                    case 8:
                        Decode8(p, offset, width * height, bitsPerComponent, decode, new[] {DoubleInterval.Unit}, 0xff);
                        break;
                    case 16:
                        Decode16(p, offset, width * height, decode, new[] {DoubleInterval.Unit}, 0xffff);
                        break;
                }
            }
        }

        /// <summary>
        /// Prepares the color plane for resampling and blending: it applies decode, widens packed
        /// samples to bytes and expands indexed pixels into base color values. Indexed samples are
        /// unpacked but not scaled, because they index the lookup table.
        /// </summary>
        private static void NormalizeImageWithMask(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent, ref DoubleInterval[] decode)
        {
            Decode(p, offset, width, height, colorSpace, ref bitsPerComponent, ref decode);
            if (bitsPerComponent < 8)
            {
                ExtendBitsPerComponentTo8(p, offset, width, height, colorSpace.ColorantCount, bitsPerComponent);
                if (colorSpace.Family != PdfColorSpaceFamily.Indexed)
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, colorSpace.ColorantCount, bitsPerComponent);

                bitsPerComponent = 8;
            }

            if (colorSpace.Family == PdfColorSpaceFamily.Indexed)
                ConvertFromIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
        }

        /// <summary>
        /// Scales one plane up to the larger size in place. The 8-bit resamplers need 8-bit input,
        /// so 16-bit samples are narrowed first and bitsPerComponent reports the change. The
        /// original samples are copied to a temporary rented array, because the output overwrites
        /// the same region.
        /// </summary>
        private static void Resample(byte[] p, int offset, ref int width, ref int height, int largerWidth, int largerHeight, int colorantCount, ref int bitsPerComponent, ArrayPool<byte> arrayPool, bool useNearestNeighbor = false)
        {
            int pixelCount = width * height;
            if (bitsPerComponent == 16)
            {
                ConvertBitsPerComponent16To8(p, offset, pixelCount, colorantCount);
                bitsPerComponent = 8;
            }

            int originalDataSize = pixelCount * colorantCount;
            var originalData = arrayPool.Rent(originalDataSize);
            try
            {
                Buffer.BlockCopy(p, offset, originalData, 0, originalDataSize);
                if (useNearestNeighbor)
                    PrimitiveBitmapResampler.ResampleNearestNeighbor8(colorantCount, originalData, 0, width, height, p, offset, largerWidth, largerHeight);
                else
                    PrimitiveBitmapResampler.ResampleBilinear8(colorantCount, originalData, 0, width, height, p, offset, largerWidth, largerHeight);
            }
            finally
            {
                arrayPool.Return(originalData);
            }

            width = largerWidth;
            height = largerHeight;
        }

        /// <summary>
        /// Widens whichever plane has fewer bits to 16, so color and mask share one depth. Both
        /// planes are 8 or 16 bits when this runs.
        /// </summary>
        private static void NormalizeImageWithMaskBitsPerComponent(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, ref int bitsPerComponent, int maskWidth, int maskHeight, ref int maskBitsPerComponent, int maskOffset)
        {
            if (bitsPerComponent < maskBitsPerComponent)
            {
                ConvertBitsPerComponent8To16(p, offset, width * height, colorSpace.ColorantCount);
                bitsPerComponent = maskBitsPerComponent;
            }
            else if (maskBitsPerComponent < bitsPerComponent)
            {
                ConvertBitsPerComponent8To16(p, maskOffset, maskWidth * maskHeight, 1);
                maskBitsPerComponent = bitsPerComponent;
            }
        }

        /// <summary>
        /// Converts the samples toward a gray, RGB, CMYK or indexed layout in steps. Each switch
        /// sees the color space left by the step before it; for example, CalRGB becomes DeviceRGB
        /// and is then depth-normalized as RGB.
        /// </summary>
        private static void NormalizeImageColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            if (colorSpace.Family == PdfColorSpaceFamily.Indexed)
                NormalizeImageIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);

            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.Separation:
                case PdfColorSpaceFamily.DeviceN:
                    ConvertFromSpecialColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
                    break;
            }

            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.CalGray:
                case PdfColorSpaceFamily.CalRGB:
                case PdfColorSpaceFamily.Lab:
                    ConvertFromCIEBasedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
                    break;
            }

            NormalizeImageBaseColorSpace(p, offset, width, height, colorSpace, ref bitsPerComponent);
        }

        /// <summary>
        /// Normalizes the palette rather than the pixels: the lookup table is treated as a one-row
        /// image with one pixel per entry and converted the same way as an image. If its base ends
        /// up with four colorants, the pixels themselves are expanded out of the indexed space.
        /// Otherwise, when the base changed, a new indexed space is built over the converted table.
        /// </summary>
        private static void NormalizeImageIndexedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            var indexed = (PdfIndexedColorSpace)colorSpace;
            var lookup = indexed.GetLookup(out var indexedWidth, out var indexedColorSpace);
            var indexedLookupSize = indexedColorSpace.MaxColorantCount * (indexedWidth);
            // A table that is too short is padded with zero bytes to the full size, so the
            // conversion never reads past its end. The missing entries become zeros.
            if (lookup.Length < indexedLookupSize)
                Array.Resize(ref lookup, indexedLookupSize);
            int indexedBitsPerComponent = 8;
            NormalizeImageColorSpace(lookup, 0, indexedWidth, 1, ref indexedColorSpace, ref indexedBitsPerComponent);
            if (indexedColorSpace.ColorantCount == 4)
                ConvertFromIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
            else if (indexedColorSpace != indexed.Base)
                colorSpace = PdfIndexedColorSpace.Create(indexedColorSpace, indexedWidth - 1, lookup, indexedColorSpace.ColorantCount * (indexedWidth));
        }

        /// <summary>
        /// Final depth fix-ups per family. 16-bit indexed values are clamped into bytes. Packed RGB
        /// and CMYK are widened and scaled to 8 bits, and 16-bit CMYK is narrowed to 8 bits to
        /// match Cmyk32. Gray keeps 1, 2 and 4 bits, which PixelFormat reports as they are.
        /// </summary>
        private static void NormalizeImageBaseColorSpace(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            switch (GetPixelFamily(colorSpace))
            {
                case PdfColorSpaceFamily.Indexed:
                    if (bitsPerComponent == 16)
                    {
                        ExtendBitsPerComponent16To8(p, 0, width * height, 1, (byte)((PdfIndexedColorSpace)colorSpace).HiVal);
                        bitsPerComponent = 8;
                    }

                    break;
                case PdfColorSpaceFamily.DeviceRGB:
                    if (bitsPerComponent < 8)
                    {
                        ExtendBitsPerComponentTo8(p, offset, width, height, 3, bitsPerComponent);
                        ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 3, bitsPerComponent);
                        bitsPerComponent = 8;
                    }

                    break;
                case PdfColorSpaceFamily.DeviceCMYK:
                    if (bitsPerComponent < 8)
                    {
                        ExtendBitsPerComponentTo8(p, offset, width, height, 4, bitsPerComponent);
                        ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 4, bitsPerComponent);
                        bitsPerComponent = 8;
                    }
                    else if (bitsPerComponent == 16)
                    {
                        ConvertBitsPerComponent16To8(p, offset, width * height, 4);
                        bitsPerComponent = 8;
                    }

                    break;
            }
        }

        /// <summary>
        /// Merges the separate alpha plane into the color plane for 8- and 16-bit gray and RGB.
        /// CMYK with alpha becomes RGBA, unless the space is ICC-based. Packed gray and indexed
        /// pixels are left as stored.
        /// </summary>
        private static void NormalizePixelFormat(int width, int height, ref PdfColorSpace colorSpace, int bitsPerComponent, int maskBitsPerComponent, ref int maskOffset, byte[] p)
        {
            switch (GetPixelFamily(colorSpace))
            {
                case PdfColorSpaceFamily.DeviceGray:
                    switch (bitsPerComponent)
                    {
                        case 1:
                        case 2:
                        case 4:
                            break;
                        case 8:
                            if (maskBitsPerComponent == 0)
                                break;

                            var length8 = width * height;
                            var maskOffset8 = 2 * length8;
                            // The converters receive only the buffer start and the frame size, so
                            // the mask must start right where the interleaved result ends, here at
                            // 2 bytes per pixel. It is moved only when it sits elsewhere, for
                            // example after a 16-bit plane was narrowed to 8 bits.
                            if (maskOffset8 != maskOffset)
                            {
                                Buffer.BlockCopy(p, maskOffset, p, maskOffset8, length8);
                                maskOffset = maskOffset8;
                            }

                            BitmapPixelFormatConverter.Gray8AndA8ToGray8A.Convert(p, 0, width, height);
                            break;
                        case 16:
                            if (maskBitsPerComponent == 0)
                                break;

                            var length16 = 2 * width * height;
                            // Gray16A is 4 bytes per pixel. length16 is the mask's byte size, so
                            // twice that value is where the interleaved pixels end.
                            var maskOffset16 = 2 * length16;
                            if (maskOffset16 != maskOffset)
                            {
                                Buffer.BlockCopy(p, maskOffset, p, maskOffset16, length16);
                                maskOffset = maskOffset16;
                            }

                            BitmapPixelFormatConverter.Gray16AndA16ToGray16A.Convert(p, 0, width, height);
                            break;
                    }

                    break;
                case PdfColorSpaceFamily.DeviceRGB:
                    switch (bitsPerComponent)
                    {
                        case 8:
                            if (maskBitsPerComponent == 0)
                                break;

                            var length8 = width * height;
                            // RGB with alpha interleaves to 4 bytes per pixel, so the mask must
                            // start at 4 × the pixel count.
                            var maskOffset8 = 4 * length8;
                            if (maskOffset8 != maskOffset)
                            {
                                Buffer.BlockCopy(p, maskOffset, p, maskOffset8, length8);
                                maskOffset = maskOffset8;
                            }

                            BitmapPixelFormatConverter.Rgb24AndA8ToRgba32.Convert(p, 0, width, height);
                            break;
                        case 16:
                            if (maskBitsPerComponent == 0)
                                break;

                            var length16 = 2 * width * height;
                            // Rgba64 is 8 bytes per pixel. length16 is the mask's byte size, so
                            // four times that value puts the mask right after the 8-byte pixels.
                            var maskOffset16 = 4 * length16;
                            if (maskOffset16 != maskOffset)
                            {
                                Buffer.BlockCopy(p, maskOffset, p, maskOffset16, length16);
                                maskOffset = maskOffset16;
                            }

                            BitmapPixelFormatConverter.Rgb48AndA16ToRgba64.Convert(p, 0, width, height);
                            break;
                    }

                    break;
                case PdfColorSpaceFamily.DeviceCMYK:
                    // ICC-based CMYK keeps its four channels and a separate alpha plane. Any other
                    // CMYK with alpha is converted in place through RGB32 and RGB24 to RGBA32, and
                    // the frame becomes DeviceRGB.
                    if (maskBitsPerComponent == 0 || colorSpace.Family == PdfColorSpaceFamily.ICCBased)
                        break;

                    var length = width * height;
                    var maskOffset32 = 4 * length;
                    if (maskOffset32 != maskOffset)
                    {
                        Buffer.BlockCopy(p, maskOffset, p, maskOffset32, length);
                        maskOffset = maskOffset32;
                    }

                    BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rgb32ToRgb24, BitmapPixelFormatConverter.Rgb24AndA8ToRgba32).Convert(p, 0, width, height);
                    colorSpace = PdfColorSpace.DeviceRGB;
                    break;
                case PdfColorSpaceFamily.Indexed:
                    switch (bitsPerComponent)
                    {
                        case 1:
                        case 2:
                        case 4:
                        case 8:
                            break;
                    }

                    break;
            }
        }

        /// <summary>
        /// Writes the normalized buffer as stored, which already suits PNG: 16-bit samples are
        /// big-endian and alpha follows color within each pixel. Four-colorant spaces have no PNG
        /// color type, so false is returned and nothing is written. A rendering intent is written
        /// only when there is no ICC profile.
        /// </summary>
        public bool SaveToPng(Stream stream)
        {
            if (colorSpace.ColorantCount == 4)
                return false;

            var format = new PngPixelFormat(PdfImageSaver.GetPngColorType(colorSpace, maskBitsPerComponent != 0), bitsPerComponent);
            var colorProfile = PdfImageSaver.GetColorProfile(colorSpace, true, out var isSRGB);
            using (var encoded = new PngBitmapEncoder(stream))
            {
                encoded.Write(width, height, format, dpiX, dpiY, colorProfile, isSRGB, colorProfile != null ? (ColorRenderingIntent?)null : PdfImageSaver.GetRenderingIntent(intent), colorSpace.Family == PdfColorSpaceFamily.Indexed ? ((PdfIndexedColorSpace)colorSpace).GetColors() : null, null, new ArraySegment<byte>(data, 0, format.BitsPerPixel.GetStride(width) * height), null, null);
            }

            return true;
        }

        /// <summary>
        /// Maps each component of the fill color from its range to 0..255 with rounding, then
        /// normalizes the color space of that single pixel. Example: 0.5 in a [0,1] range gives 0.5
        /// × 255 + 0.5 = 128. The array is MaxColorantCount long, so a conversion that widens the
        /// pixel has room.
        /// </summary>
        private static byte[] GetStencilColor(PdfColor fillColor, out PdfColorSpace colorSpace)
        {
            colorSpace = fillColor.Space;
            var colorValue = fillColor.Value;
            var colorValueBytes = new byte[colorSpace.MaxColorantCount];
            var colorantRange = colorSpace.Range;
            for (int i = 0; i < colorValue.ColorantCount; i++)
            {
                var range = colorantRange[i];
                colorValueBytes[i] = (byte)((colorValue[i] - range.Min) / range.Delta * 255 + .5);
            }

            int bitsPerComponent = 8;
            NormalizeImageColorSpace(colorValueBytes, 0, 1, 1, ref colorSpace, ref bitsPerComponent);
            return colorValueBytes;
        }

        /// <summary>
        /// Writes the same colorantCount bytes into every pixel of the color plane.
        /// </summary>
        private static void SetStencilColor(byte[] p, int offset, int width,  int height, byte[] colorValueBytes, int colorantCount)
        {
            for (int i = 0, length = width * height; i < length; i++, offset += colorantCount)
                for (int j = 0; j < colorantCount; j++)
                    p[offset + j] = colorValueBytes[j];
        }

        /// <summary>
        /// Unpacks 1-, 2- or 4-bit samples to one byte each without scaling, so the bytes hold raw
        /// values such as 0..15 for 4 bits. 8- and 16-bit samples are left alone.
        /// </summary>
        private static void ExtendBitsPerComponentTo8(byte[] p, int offset, int width, int height, int colorantCount, int bitsPerComponent)
        {
            switch (bitsPerComponent)
            {
                case 1:
                    ExtendBitsPerComponent1To8(p, offset, width, height, colorantCount);
                    break;
                case 2:
                    ExtendBitsPerComponent2To8(p, offset, width, height, colorantCount);
                    break;
                case 4:
                    ExtendBitsPerComponent4To8(p, offset, width, height, colorantCount);
                    break;
            }
        }

        /// <summary>
        /// Works from the last sample of the last row backwards. Each packed byte expands to eight
        /// bytes in the same array, so going forward would overwrite packed bits not yet read.
        /// Packed rows are a whole stride long, including padding bits, which are skipped; the
        /// output rows have no padding.
        /// </summary>
        private static void ExtendBitsPerComponent1To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            var length = colorantCount.GetStride(width);
            // rowOffset is the byte that holds the last sample of the last row, and xoffset is its
            // position inside that byte. Example: width 10 with one colorant gives 2-byte rows, so
            // the last sample sits in byte 1 of its row.
            var rowOffset = offset + length * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(colorantCount, width - 1, out var xoffset);
            var width2 = colorantCount * width;
            var offset2 = offset + width2 * height - 1;
            for (int i = 0; i < height; i++)
            {
                var pixel = new Pixel1(p, rowOffset, xoffset);
                for (int j = 0; j < width2; j++)
                {
                    p[offset2] = (byte)pixel.Channel;
                    pixel.MovePrevious();
                    offset2--;
                }

                rowOffset -= length;
            }
        }

        /// <summary>
        /// The same backward unpacking with 2 bits per sample. The stride and offset use 2 × the
        /// colorant count as the bits per pixel.
        /// </summary>
        private static void ExtendBitsPerComponent2To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            int scaledColorantCount = 2 * colorantCount;
            var length = scaledColorantCount.GetStride(width);
            var rowOffset = offset + length * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(scaledColorantCount, width - 1, out var xoffset);
            var width2 = colorantCount * width;
            var offset2 = offset + width2 * height - 1;
            for (int i = 0; i < height; i++)
            {
                var pixel = new Pixel2(p, rowOffset, xoffset);
                for (int j = 0; j < width2; j++)
                {
                    p[offset2] = (byte)pixel.Channel;
                    pixel.MovePrevious();
                    offset2--;
                }

                rowOffset -= length;
            }
        }

        /// <summary>
        /// The same backward unpacking with 4 bits per sample, using 4 × the colorant count as the
        /// bits per pixel.
        /// </summary>
        private static void ExtendBitsPerComponent4To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            int scaledColorantCount = 4 * colorantCount;
            var length = scaledColorantCount.GetStride(width);
            var rowOffset = offset + length * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(scaledColorantCount, width - 1, out var xoffset);
            var width2 = colorantCount * width;
            var offset2 = offset + width2 * height - 1;
            for (int i = 0; i < height; i++)
            {
                var pixel = new Pixel4(p, rowOffset, xoffset);
                for (int j = 0; j < width2; j++)
                {
                    p[offset2] = (byte)pixel.Channel;
                    pixel.MovePrevious();
                    offset2--;
                }

                rowOffset -= length;
            }
        }

        /// <summary>
        /// Narrows 16-bit big-endian indices to one byte by clamping at hiVal rather than scaling,
        /// because they select table entries. Example: 0x0005 stays 5, and 0x0120 with hiVal 255
        /// becomes 255. Each write lands at or before the next read, so the loop runs forward.
        /// </summary>
        private static void ExtendBitsPerComponent16To8(byte[] p, int offset, int pixelCount, int colorantCount, byte hiVal)
        {
            for (int i = 0, length = pixelCount * colorantCount, offset2 = offset, offset3 = offset; i < length; i++, offset2 += 2, offset3++)
                p[offset3] = (byte)Math.Min(p[offset2] << 8 | p[offset2 + 1], hiVal);
        }

        /// <summary>
        /// Scales raw unpacked values to the full 0..255 range, using 255 / (2^bits − 1) as the
        /// multiplier. Example: a 4-bit 10 becomes 170. Other depths are left unchanged.
        /// </summary>
        private static void ConvertExtendedBitsPerComponentTo8(byte[] p, int offset, int pixelCount, int colorantCount, int bitsPerComponent)
        {
            int mul;
            switch (bitsPerComponent)
            {
                case 1:
                    mul = 255;
                    break;
                case 2:
                    mul = 85;
                    break;
                case 4:
                    mul = 17;
                    break;
                default:
                    return;
            }

            for (int end = offset + pixelCount * colorantCount; offset < end; offset++)
            {
                ref byte value = ref p[offset];
                value = (byte)(value * mul);
            }
        }

        /// <summary>
        /// Widens bytes to 16-bit big-endian values by repeating the byte, so 0xAB becomes 0xABAB
        /// and 255 becomes 65535. It runs backwards because the output doubles in size in place.
        /// </summary>
        private static void ConvertBitsPerComponent8To16(byte[] p, int offset, int pixelCount,int colorantCount)
        {
            for (int i = 0, length = pixelCount * colorantCount, offset2 = offset + length - 1, offset3 = offset + 2 * (length - 1); i < length; i++, offset2--, offset3 -= 2)
            {
                var value = p[offset2] * 0x0101;
                p[offset3] = (byte)(value >> 8);
                p[offset3 + 1] = (byte)value;
            }
        }

        /// <summary>
        /// Narrows 16-bit big-endian values to bytes by dividing by 257 and rounding, the inverse
        /// of the widening above. Example: 0xFFFF gives 255 and 0x8080 gives 128.
        /// </summary>
        private static void ConvertBitsPerComponent16To8(byte[] p, int offset, int pixelCount, int colorantCount)
        {
            for (int i = 0, length = pixelCount * colorantCount, offset2 = offset, offset3 = offset; i < length; i++, offset2 += 2, offset3++)
                p[offset3] = (byte)((p[offset2] << 8 | p[offset2 + 1]) / (double)0x0101 + .5);
        }

        /// <summary>
        /// Writes one mask byte per pixel: 0 when every component lies inside its key range, 255
        /// otherwise. The number of key ranges is taken as the number of components per pixel.
        /// </summary>
        private static void SetColorKeyMask8(byte[] p, int offset, int pixelCount, Int32Interval[] colorKeyMask, int maskOffset)
        {
            int colorantCount = colorKeyMask.Length;
            for (int i = 0; i < pixelCount; i++)
            {
                p[maskOffset] = IsColorKeyMasked8(p, offset, colorKeyMask) ? (byte)0 : (byte)0xff;
                offset += colorantCount;
                maskOffset++;
            }
        }

        private static bool IsColorKeyMasked8(byte[] p, int offset, Int32Interval[] colorKeyMask)
        {
            for (int i = 0; i < colorKeyMask.Length; i++)
                if (!colorKeyMask[i].Contains(p[offset + i]))
                    return false;

            return true;
        }

        /// <summary>
        /// 16-bit version: components are 2 bytes each, big-endian, and mask values are 0x0000 or
        /// 0xFFFF.
        /// </summary>
        private static void SetColorKeyMask16(byte[] p, int offset, int pixelCount, Int32Interval[] colorKeyMask, int maskOffset)
        {
            int colorantCount = colorKeyMask.Length * 2;
            for (int i = 0; i < pixelCount; i++)
            {
                if (IsColorKeyMasked16(p, offset, colorKeyMask))
                {
                    p[maskOffset] = 0;
                    p[maskOffset + 1] = 0;
                }
                else
                {
                    p[maskOffset] = 0xff;
                    p[maskOffset + 1] = 0xff;
                }

                offset += colorantCount;
                maskOffset += 2;
            }
        }

        private static bool IsColorKeyMasked16(byte[] p, int offset, Int32Interval[] colorKeyMask)
        {
            var pixel = new Pixel16BE(p, offset);
            for (int i = 0; i < colorKeyMask.Length; i++)
            {
                if (!colorKeyMask[i].Contains(pixel.Channel))
                    return false;

                pixel.MoveNext();
            }

            return true;
        }

        /// <summary>
        /// Applies a decode array that is not the default, in place. Packed samples are unpacked
        /// first and decoded straight from their bit range to 8 bits, while 8- and 16-bit samples
        /// keep their depth. The output spans 0..255 or 0..65535, except for indexed images, where
        /// it spans 0..HiVal because the values remain indices. decode is cleared in every case, so
        /// later passes skip it.
        /// </summary>
        private static void Decode(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, ref int bitsPerComponent, ref DoubleInterval[] decode)
        {
            if (!IsDecodeDefault(decode, colorSpace, bitsPerComponent, out var range))
            {
                switch (bitsPerComponent)
                {
                    case 1:
                    case 2:
                    case 4:
                        ExtendBitsPerComponentTo8(p, offset, width, height, colorSpace.ColorantCount, bitsPerComponent);
                        Decode8(p, offset, width * height, bitsPerComponent, decode, range, colorSpace.Family != PdfColorSpaceFamily.Indexed ? 255 : ((PdfIndexedColorSpace)colorSpace).HiVal);
                        bitsPerComponent = 8;
                        break;
                    case 8:
                        Decode8(p, offset, width * height, bitsPerComponent, decode, range, colorSpace.Family != PdfColorSpaceFamily.Indexed ? 255 : ((PdfIndexedColorSpace)colorSpace).HiVal);
                        break;
                    case 16:
                        Decode16(p, offset, width * height, decode, range, colorSpace.Family != PdfColorSpaceFamily.Indexed ? 65535 : ((PdfIndexedColorSpace)colorSpace).HiVal);
                        break;
                }
            }

            decode = null;
        }

        /// <summary>
        /// A null decode array counts as the default. For indexed spaces the default is [0,
        /// 2^bits−1] in index units; for other spaces each interval must equal the color space
        /// range. The returned range is the target that decoded values are clamped to.
        /// </summary>
        private static bool IsDecodeDefault(DoubleInterval[] decode, PdfColorSpace colorSpace, int bitsPerComponent, out DoubleInterval[] range)
        {
            if (decode == null)
            {
                range = null;
                return true;
            }

            if (colorSpace.Family == PdfColorSpaceFamily.Indexed)
            {
                range = new[] { new DoubleInterval(0, (1 << bitsPerComponent) - 1, true) };
                return decode[0] == range[0];
            }

            range = colorSpace.Range;
            // Only as many intervals as decode holds are compared.
            for (int i = 0; i < decode.Length; i++)
            {
                if (decode[i] != range[i])
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Maps each byte through the DecodeInfo of its component, in place. The number of
        /// components per pixel is the length of the decode array. Example: DeviceGray with a
        /// decode of [0, 0.5] turns 255 into 0.5, which re-encodes to 0.5 × 255 + 0.5 = 128.
        /// </summary>
        private static void Decode8(byte[] p, int offset, int pixelCount, int inBitsPerComponent, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            var info = CreateDecodeInfo(inBitsPerComponent, decode, range, outHiVal);
            for (int i = 0, colorantCount = info.Length; i < pixelCount; i++)
            {
                for (int j = 0; j < colorantCount; j++)
                    info[j].Decode(ref p[offset + j]);
                offset += colorantCount;
            }
        }

        /// <summary>
        /// 16-bit version, reading and writing big-endian values through Pixel16BE.
        /// </summary>
        private static void Decode16(byte[] p, int offset, int pixelCount, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            var info = CreateDecodeInfo(16, decode, range, outHiVal);
            var pixel = new Pixel16BE(p, offset);
            for (int i = 0; i < pixelCount; i++)
            {
                for (int j = 0; j < info.Length; j++)
                {
                    pixel.Channel = info[j].Decode(pixel.Channel);
                    pixel.MoveNext();
                }
            }
        }

        /// <summary>
        /// The input range is the raw bit range, such as 0..15 for 4 bits, even when the bytes were
        /// already unpacked. The output range is 0..outHiVal.
        /// </summary>
        private static DecodeInfo[] CreateDecodeInfo(int inBitsPerComponent, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            var inRange = new Int32Interval(0, (1 << inBitsPerComponent) - 1, true);
            var outRange = new Int32Interval(0, outHiVal, true);
            var info = new DecodeInfo[decode.Length];
            for (int i = 0; i < info.Length; i++)
                info[i] = new DecodeInfo(inRange, decode[i], range[i], outRange);
            return info;
        }

        /// <summary>
        /// Un-premultiplies the color plane of a soft mask that has a Matte color, at the shared
        /// depth of color and mask. Other depths are left as they are.
        /// </summary>
        private static void Matte(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, int bitsPerComponent, int maskBitsPerComponent, double[] matte, int maskOffset)
        {
            switch (bitsPerComponent)
            {
                case 8:
                    Matte8(p, 0, width * height, matte, colorSpace.Range, maskOffset);
                    break;
                case 16:
                    Matte16(p, 0, width * height, matte, colorSpace.Range, maskOffset);
                    break;
            }
        }

        /// <summary>
        /// Pixels with full alpha are left alone; every other pixel gets c = (c − m) / α + m in the
        /// color space's units. Example in a [0,1] range with matte 0: color byte 64 and alpha byte
        /// 128 give 0.251 / 0.502 = 0.5, stored as 128.
        /// </summary>
        private static void Matte8(byte[] p, int offset, int pixelCount, double[] matte, DoubleInterval[] range, int maskOffset)
        {
            CreateMatteInfo(0xff, matte, range, out var info, out var interpolation);
            for (int i = 0, colorantCount = info.Length; i < pixelCount; i++)
            {
                var alpha = interpolation.Interpolate(p[maskOffset]);
                if (alpha != 1)
                {
                    for (int j = 0; j < colorantCount; j++)
                        info[j].Unpremul(ref p[offset + j], alpha);
                }

                offset += colorantCount;
                maskOffset++;
            }
        }

        /// <summary>
        /// 16-bit version, reading both color and alpha as big-endian values.
        /// </summary>
        private static void Matte16(byte[] p, int offset, int pixelCount, double[] matte, DoubleInterval[] range, int maskOffset)
        {
            CreateMatteInfo(0xffff, matte, range, out var info, out var interpolation);
            var colorantCount = info.Length;
            var pixel = new Pixel16BE(p, offset);
            var maskPixel = new Pixel16BE(p, maskOffset);
            for (int i = 0; i < pixelCount; i++)
            {
                var alpha = interpolation.Interpolate(maskPixel.Channel);
                for (int j = 0; j < colorantCount; j++)
                {
                    if (alpha != 1)
                        pixel.Channel = info[j].Unpremul(pixel.Channel, alpha);
                    pixel.MoveNext();
                }

                maskPixel.MoveNext();
            }
        }

        /// <summary>
        /// Builds one entry per matte component and maps alpha from 0..encodedRangeMax onto 0..1.
        /// </summary>
        private static void CreateMatteInfo(int encodedRangeMax, double[] matte, DoubleInterval[] range, out MatteInfo[] matteInfo, out InterpolationInfo alphaInterpolation)
        {
            var encodedRange = new Int32Interval(0, encodedRangeMax, true);
            matteInfo = new MatteInfo[matte.Length];
            for (int i = 0; i < matteInfo.Length; i++)
                matteInfo[i] = new MatteInfo(encodedRange, matte[i], range[i]);

            alphaInterpolation = new InterpolationInfo(0, 1.0 / encodedRangeMax);
        }

        /// <summary>
        /// Replaces each index with its base color bytes from the lookup table and switches
        /// colorSpace to the base. Indices are first turned into bytes: packed ones are unpacked
        /// without scaling, 16-bit ones are clamped at HiVal. The expansion runs from the last
        /// pixel backwards because each 1-byte index grows to colorantCount bytes in place.
        /// Example: index 2 with an RGB base copies table bytes 6..8.
        /// </summary>
        private static void ConvertFromIndexedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            var indexed = (PdfIndexedColorSpace)colorSpace;
            if (bitsPerComponent < 8)
            {
                ExtendBitsPerComponentTo8(p, offset, width, height, 1, bitsPerComponent);
                bitsPerComponent = 8;
            }
            else if (bitsPerComponent == 16)
            {
                ExtendBitsPerComponent16To8(p, offset, width * height, 1, (byte)indexed.HiVal);
                bitsPerComponent = 8;
            }

            byte[] lookup = indexed.GetLookup(out var indexedWidth, out colorSpace);
            for (int i = 0, length = width * height, offset2 = offset + length - 1, colorantCount = colorSpace.ColorantCount, offset3 = offset + (length - 1) * colorantCount; i < length; i++, offset2--, offset3 -= colorantCount)
            {
                var index = p[offset2] * colorantCount;
                // An index past the end of the table produces an all-zero color.
                if (index + colorantCount <= lookup.Length)
                {
                    for (int j = 0; j < colorantCount; j++)
                        p[offset3 + j] = lookup[index + j];
                }
                else
                {
                    for (int j = 0; j < colorantCount; j++)
                        p[offset3 + j] = 0;
                }
            }
        }

        private static void ConvertFromSpecialColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfColorSpace alternate = null;
            Action<double[], double[]> convert = null;
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.Separation:
                    alternate = ((PdfSeparationColorSpace)colorSpace).Alternate;
                    break;
                case PdfColorSpaceFamily.DeviceN:
                    alternate = ((PdfDeviceNColorSpace)colorSpace).Alternate;
                    break;
            }

            if (alternate != null)
            {
                if (bitsPerComponent < 8)
                {
                    ExtendBitsPerComponentTo8(p, offset, width, height, 3, bitsPerComponent);
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 3, bitsPerComponent);
                    bitsPerComponent = 8;
                }

                if (convert == null)
                    throw new NotSupportedException("Separation and DeviceN color spaces are currently not supported.");

                if (bitsPerComponent == 16)
                    Convert16(p, offset, width * height, colorSpace.Range, alternate.Range, convert);
                else
                    Convert8(p, offset, width * height, colorSpace.Range, alternate.Range, convert);

                colorSpace = alternate;
            }
        }

        /// <summary>
        /// Converts CalGray to DeviceGray, and CalRGB or Lab to DeviceRGB, through the color
        /// space's converter, pixel by pixel at the current depth. Packed samples are first widened
        /// and scaled to 8 bits, counting 1 component for gray and 3 otherwise.
        /// </summary>
        private static void ConvertFromCIEBasedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfColorSpace alternate = null;
            Action<double[], double[]> convert = null;
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.CalGray:
                    alternate = PdfColorSpace.DeviceGray;
                    convert = ((PdfCalGrayColorSpace)colorSpace).Converter.Convert;
                    break;
                case PdfColorSpaceFamily.CalRGB:
                    alternate = PdfColorSpace.DeviceRGB;
                    convert = ((PdfCalRGBColorSpace)colorSpace).Converter.Convert;
                    break;
                case PdfColorSpaceFamily.Lab:
                    alternate = PdfColorSpace.DeviceRGB;
                    convert = ((PdfLabColorSpace)colorSpace).Converter.Convert;
                    break;
            }

            if (alternate != null)
            {
                if (bitsPerComponent < 8)
                {
                    int colorantCount = alternate.Family == PdfColorSpaceFamily.DeviceGray ? 1 : 3;
                    ExtendBitsPerComponentTo8(p, offset, width, height, colorantCount, bitsPerComponent);
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, colorantCount, bitsPerComponent);
                    bitsPerComponent = 8;
                }

                if (bitsPerComponent == 16)
                    Convert16(p, offset, width * height, colorSpace.Range, alternate.Range, convert);
                else
                    Convert8(p, offset, width * height, colorSpace.Range, alternate.Range, convert);

                colorSpace = alternate;
            }
        }

        /// <summary>
        /// Splits interleaved RGBA into packed RGB at offset and alpha at maskOffset. Each color
        /// write lands at or before the bytes still to be read, so the loop runs forward.
        /// </summary>
        private static void ConvertRgba32ToRgb24AndA8(byte[] p, int offset, int width, int height, int maskOffset)
        {
            for (int i = 0, length = width * height, offset2 = offset, offset3 = offset, maskOffset2 = maskOffset; i < length; i++, offset2 += 4, offset3 += 3, maskOffset2++)
            {
                p[offset3] = p[offset2];
                p[offset3 + 1] = p[offset2 + 1];
                p[offset3 + 2] = p[offset2 + 2];
                p[maskOffset2] = p[offset2 + 3];
            }
        }

        /// <summary>
        /// Runs each pixel through converter. Samples are mapped from 0..255 onto the input ranges,
        /// converted, clamped to the output ranges and re-encoded to bytes. When a pixel has more
        /// output components than input components, the loop runs from the last pixel backwards so
        /// the wider output does not overwrite unread input; otherwise it runs forward.
        /// </summary>
        private static void Convert8(byte[] p, int offset, int pixelCount, DoubleInterval[] inRange, DoubleInterval[] outRange, Action<double[], double[]> converter)
        {
            CreateConvertInfo(0xff, inRange, outRange, out var inInfo, out var outInfo);
            var inColorValues = new double[inRange.Length];
            var outColorValues = new double[outRange.Length];
            int inColorantCount = inRange.Length;
            int outColorantCount = outRange.Length;
            int inOffset;
            int outOffset;
            bool isIndexed = inColorantCount < outColorantCount;
            if (isIndexed)
            {
                inOffset = offset + (pixelCount - 1) * inColorantCount;
                outOffset = offset + (pixelCount - 1) * outColorantCount;
            }
            else
            {
                inOffset = offset;
                outOffset = offset;
            }

            for (int i = 0; i < pixelCount; i++)
            {
                for (int j = 0; j < inInfo.Length; j++)
                    inColorValues[j] = inInfo[j].Decode(p[inOffset + j]);

                converter(inColorValues, outColorValues);
                for (int j = 0; j < outInfo.Length; j++)
                    p[outOffset + j] = (byte)outInfo[j].Encode(outColorValues[j]);

                if (isIndexed)
                {
                    inOffset -= inColorantCount;
                    outOffset -= outColorantCount;
                }
                else
                {
                    inOffset += inColorantCount;
                    outOffset += outColorantCount;
                }
            }
        }

        /// <summary>
        /// 16-bit version with 2 bytes per component, read and written big-endian.
        /// </summary>
        private static void Convert16(byte[] p, int offset, int pixelCount, DoubleInterval[] inRange, DoubleInterval[] outRange, Action<double[], double[]> converter)
        {
            CreateConvertInfo(0xffff, inRange, outRange, out var inInfo, out var outInfo);
            var inColorValues = new double[inRange.Length];
            var outColorValues = new double[outRange.Length];
            int inColorantCount = inRange.Length * 2;
            int outColorantCount = outRange.Length * 2;
            int inOffset;
            int outOffset;
            bool isIndexed = inColorantCount < outColorantCount;
            if (isIndexed)
            {
                inOffset = offset + (pixelCount - 1) * inColorantCount;
                outOffset = offset + (pixelCount - 1) * outColorantCount;
            }
            else
            {
                inOffset = offset;
                outOffset = offset;
            }

            for (int i = 0; i < pixelCount; i++)
            {
                var inPixel = new Pixel16BE(p, inOffset);
                for (int j = 0; j < inInfo.Length; j++)
                {
                    inColorValues[j] = inInfo[j].Decode(inPixel.Channel);
                    inPixel.MoveNext();
                }

                converter(inColorValues, outColorValues);
                var outPixel = new Pixel16BE(p, outOffset);
                for (int j = 0; j < outInfo.Length; j++)
                {
                    outPixel.Channel = outInfo[j].Encode(outColorValues[j]);
                    outPixel.MoveNext();
                }

                if (isIndexed)
                {
                    inOffset -= inColorantCount;
                    outOffset -= outColorantCount;
                }
                else
                {
                    inOffset += inColorantCount;
                    outOffset += outColorantCount;
                }
            }
        }

        /// <summary>
        /// Builds one decoder per input component and one encoder per output component, both over
        /// 0..encodedRangeMax.
        /// </summary>
        private static void CreateConvertInfo(int encodedRangeMax, DoubleInterval[] inRange, DoubleInterval[] outRange, out ConvertInInfo[] inConvertInfo, out ConvertOutInfo[] outConvertInfo)
        {
            var encodedRange = new Int32Interval(0, encodedRangeMax, true);
            inConvertInfo = new ConvertInInfo[inRange.Length];
            for (int i = 0; i < inConvertInfo.Length; i++)
                inConvertInfo[i] = new ConvertInInfo(encodedRange, inRange[i]);

            outConvertInfo = new ConvertOutInfo[outRange.Length];
            for (int i = 0; i < outConvertInfo.Length; i++)
                outConvertInfo[i] = new ConvertOutInfo(outRange[i], encodedRange);
        }

        /// <summary>
        /// Maps one raw sample value to its decoded value. The input bit range is mapped linearly
        /// onto the decode interval and clamped to the color space range. The result is mapped
        /// linearly onto 0..outHiVal, rounded and clamped.
        /// </summary>
        private readonly struct DecodeInfo
        {
            private readonly Int32Interval inRange;
            private readonly Int32Interval outRange;
            private readonly DoubleInterval range;
            private readonly InterpolationInfo decodeInterpolation;
            private readonly InterpolationInfo encodeInterpolation;

            public DecodeInfo(Int32Interval inRange, DoubleInterval decode, DoubleInterval range, Int32Interval outRange)
            {
                this.inRange = inRange;
                this.range = range;
                this.outRange = outRange;
                decodeInterpolation = new InterpolationInfo(decode.Min, decode.Delta / inRange.Delta);
                encodeInterpolation = new InterpolationInfo(outRange.Min, outRange.Delta / range.Delta);
            }

            public int Decode(int value)
            {
                return outRange.Coerce((int)(encodeInterpolation.Interpolate(range.Coerce(decodeInterpolation.Interpolate(inRange.Verify(value)))) + .5));
            }

            public void Decode(ref byte value)
            {
                value = (byte)Decode(value);
            }
        }

        /// <summary>
        /// Linear map min + x × factor. The structs below each build one per direction between
        /// integer codes and real ranges.
        /// </summary>
        private readonly struct InterpolationInfo
        {
            private readonly double min;
            private readonly double factor;

            public InterpolationInfo(double min, double factor)
            {
                this.min = min;
                this.factor = factor;
            }

            public double Interpolate(double x)
            {
                return min + x * factor;
            }
        }

        /// <summary>
        /// Turns an encoded component into its range value, un-premultiplies it against the matte
        /// and re-encodes it. With alpha 0 the component is set to the range minimum.
        /// </summary>
        private readonly struct MatteInfo
        {
            private readonly Int32Interval encodedRange;
            private readonly DoubleInterval range;
            private readonly double matte;
            private readonly InterpolationInfo decodeInterpolation;
            private readonly InterpolationInfo encodeInterpolation;

            public MatteInfo(Int32Interval encodedRange, double matte, DoubleInterval range)
            {
                this.encodedRange = encodedRange;
                this.matte = matte;
                this.range = range;
                double factor = range.Delta / encodedRange.Delta;
                decodeInterpolation = new InterpolationInfo(range.Min, factor);
                encodeInterpolation = new InterpolationInfo(encodedRange.Min, 1.0 / factor);
            }

            public int Unpremul(int value, double alpha)
            {
                double x;
                if (alpha == 0)
                    x = range.Min;
                else
                    x = range.Coerce((range.Verify(decodeInterpolation.Interpolate(encodedRange.Verify(value))) - matte) / alpha + matte);

                return encodedRange.Coerce((int)(encodeInterpolation.Interpolate(x) + .5));
            }

            public void Unpremul(ref byte value, double alpha)
            {
                value = (byte)Unpremul(value, alpha);
            }
        }

        /// <summary>
        /// Maps an encoded value 0..max linearly onto a component range, without clamping.
        /// </summary>
        private readonly struct ConvertInInfo
        {
            private readonly InterpolationInfo interpolation;

            public ConvertInInfo(Int32Interval encodedRange, DoubleInterval range)
            {
                interpolation = new InterpolationInfo(range.Min, range.Delta / encodedRange.Delta);
            }

            public double Decode(int value)
            {
                return interpolation.Interpolate(value);
            }
        }

        /// <summary>
        /// Clamps a converted value to its range, then maps it onto 0..max with rounding and clamps
        /// the result.
        /// </summary>
        private readonly struct ConvertOutInfo
        {
            private readonly DoubleInterval range;
            private readonly InterpolationInfo interpolation;
            private readonly Int32Interval encodedRange;

            public ConvertOutInfo(DoubleInterval range, Int32Interval encodedRange)
            {
                this.range = range;
                interpolation = new InterpolationInfo(encodedRange.Min, encodedRange.Delta / range.Delta);
                this.encodedRange = encodedRange;
            }

            public int Encode(double value)
            {
                return encodedRange.Coerce((int)(interpolation.Interpolate(range.Coerce(value)) + .5));
            }
        }
    }
}
