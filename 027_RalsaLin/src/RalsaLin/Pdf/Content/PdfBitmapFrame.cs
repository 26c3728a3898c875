/*
 * Turns a PDF image into a bitmap frame whose pixels are decoded into memory, so they can be read
 * out in a requested pixel format or written as PNG. The constructor reads the decoded image
 * stream into one pooled byte buffer, with color samples starting at offset 0 and mask samples at
 * maskOffset. A mask can be a soft mask, an explicit mask, a color-key mask, alpha embedded in JPX
 * data, or a stencil's own bits. Normalize then reshapes that buffer in place in a fixed order:
 * mask expansion, decode arrays, bit-depth widening, resampling to a common size, matte removal,
 * color-space reduction and interleaving of color with alpha. PixelFormat, ReadPixels and
 * SaveToPng all read the resulting fields, and Dispose returns the buffer to the pool.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.IO;
using RalsaLin;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Imaging.Pixels;
using RalsaLin.Drawing.Imaging.Png;
using RalsaLin.IO;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Frame built from one PdfImage. It owns the rented data buffer from the constructor until
    /// Dispose, and every pixel-reading member depends on that buffer still being present.
    /// </summary>
    internal sealed class PdfBitmapFrame : BitmapFrame, IDisposable
    {
        /// <summary>
        /// Always null: the constructor builds the frame from a PdfImage, so no BitmapDecoder is
        /// involved.
        /// </summary>
        public override BitmapDecoder Decoder
        {
            get { return null; }
        }

        /// <summary>
        /// Size after Normalize. When the mask is larger than the image, Resample has enlarged the
        /// image to the mask's size, so this can exceed the PdfImage's own width.
        /// </summary>
        public override int Width
        {
            get { return width; }
        }

        /// <summary>
        /// Height after Normalize; like Width, it can grow to the mask's height when the mask is
        /// larger.
        /// </summary>
        public override int Height
        {
            get { return height; }
        }

        /// <summary>
        /// Whatever PdfImage.TryGetDpi wrote in the constructor; its success result is not checked.
        /// </summary>
        public override double DpiX
        {
            get { return dpiX; }
        }

        public override double DpiY
        {
            get { return dpiY; }
        }

        /// <summary>
        /// Derives the layout from the state Normalize leaves behind. Any mask
        /// (maskBitsPerComponent not 0) selects a format with alpha. ReadPixelsCore must produce
        /// exactly the layout named here, so these two switches have to be changed together.
        /// </summary>
        public override BitmapPixelFormat PixelFormat
        {
            get
            {
                switch (colorSpace.Family)
                {
                    // The `when` guard treats a single-colorant ICC profile like DeviceGray; the
                    // same pattern picks the RGB and CMYK cases by colorant count below.
                    case PdfColorSpaceFamily.DeviceGray: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 1:
                        switch (bitsPerComponent)
                        {
                            case 1:
                                return BitmapPixelFormat.BlackWhite;

                            case 2:
                                return BitmapPixelFormat.Gray2;

                            case 4:
                                return BitmapPixelFormat.Gray4;

                            case 8:
                                // Gray with alpha is stored as interleaved gray/alpha pairs, but
                                // it is reported as Bgra32 because ReadPixelsCore expands each
                                // pair to four bytes.
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Gray8 : BitmapPixelFormat.Bgra32;

                            case 16:
                                // Gray16 with alpha is reported as Rgba64; ReadPixelsCore widens
                                // and byte-swaps the stored four-byte gray/alpha pairs to match.
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Gray16 : BitmapPixelFormat.Rgba64;
                        }
                        break;

                    case PdfColorSpaceFamily.DeviceRGB: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 3:
                        switch (bitsPerComponent)
                        {
                            case 8:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Rgb24 : BitmapPixelFormat.Bgra32;

                            case 16:
                                return maskBitsPerComponent == 0 ? BitmapPixelFormat.Rgb48 : BitmapPixelFormat.Rgba64;
                        }
                        break;

                    case PdfColorSpaceFamily.DeviceCMYK: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 4:
                        // Reported as Cmyk32 at any depth and with or without a mask, because
                        // NormalizeImageBaseColorSpace has already brought CMYK down to 8 bits.
                        // DeviceCMYK with a mask was already turned into RGBA and DeviceRGB by
                        // NormalizePixelFormat, so it reaches the RGB case instead.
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
                        }
                        break;
                }
                // Any family and depth pair not matched above reports Default, and ReadPixelsCore
                // returns null for the same pairs.
                return BitmapPixelFormat.Default;
            }
        }

        public override Color[] Palette
        {
            // The colors of the indexed space as it stands after Normalize. If
            // NormalizeImageIndexedColorSpace rebuilt it with a converted lookup, the converted
            // colors are returned.
            get { return colorSpace.Family == PdfColorSpaceFamily.Indexed ? ((PdfIndexedColorSpace)colorSpace).GetColors() : null; }
        }

        /// <summary>
        /// Returns the embedded ICC data when the color space is ICCBased, or when it is Indexed
        /// over an ICCBased base; every other family gives null.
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
                        // The `as` cast yields null for a non-ICC base, so the null-conditional
                        // call below returns null.
                        iccColorSpace = ((PdfIndexedColorSpace)colorSpace).Base as PdfICCBasedColorSpace;
                        break;

                    default:
                        iccColorSpace = null;
                        break;
                }
                // The out value of GetData is discarded.
                return iccColorSpace?.GetData(false, out bool _);
            }
        }

        public override ICollection<KeyValuePair<object, object>> Metadata
        {
            get { return null; }
        }

        /// <summary>
        /// Builds a conversion chain from the frame's own format to the requested one, composed
        /// with the caller's converter. It obtains the pixels, converts them in place and hands the
        /// segment to readAction. The segment can point into a rented array that goes back to the
        /// pool as soon as readAction returns, so readAction must not keep it.
        /// </summary>
        public override void ReadPixels(Action<ArraySegment<byte>> readAction,
            BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, 
            BitmapPixelFormatConverter pixelFormatConverter = null,
            Int32Rect rect = default, ArrayPool<byte> arrayPool = null)
        {
            // metaPixelFormat is the layout ReadPixelsCore actually produces. Requesting Default
            // makes the requested format equal to it, so no format conversion is needed.
            BitmapPixelFormat metaPixelFormat = PixelFormat;

            if (pixelFormat == BitmapPixelFormat.Default)
            {
                pixelFormat = metaPixelFormat;
            }

            if (arrayPool == null)
            {
                arrayPool = ArrayPool<byte>.Shared;
            }

            // When neither a format conversion nor a caller converter applies, the result is null.
            // The null-conditional calls below then skip installing a palette and skip conversion.
            pixelFormatConverter = BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Get(metaPixelFormat, pixelFormat), pixelFormatConverter);
            // Palette is null unless the color space is Indexed.
            pixelFormatConverter?.InstallPalette(Palette);

            bool isBufferRented = false;
            byte[] buffer = null;

            try
            {
                // minSize is the byte size the converter's output needs, its stride times height;
                // the checked multiply throws OverflowException on huge images. Example: a
                // converter stride of 400 bytes for a 50-row image gives 20000. With no converter
                // minSize is 0, which lets ReadPixelsCore return the frame's own data array
                // instead of a copy, because nothing will then write into it.
                buffer = ReadPixelsCore(arrayPool, checked(pixelFormatConverter?.GetStride(width) * height ?? 0), out isBufferRented);
                pixelFormatConverter?.Convert(buffer, 0, width, height);
                // The length comes from the requested format's stride, not from the buffer length,
                // because rented arrays can be longer than requested.
                readAction(new ArraySegment<byte>(buffer, 0, pixelFormat.GetStride(width) * height));
            }
            finally
            {
                // Only rented copies go back to the pool here. The frame's own data array, which
                // may be handed out when nothing is converted, is returned only by Dispose.
                if (isBufferRented && buffer != null)
                {
                    arrayPool.Return(buffer);
                }
            }
        }

        /// <summary>
        /// Produces a buffer in PixelFormat's layout. When the stored bytes already have that
        /// layout and no conversion follows (minSize 0), it returns data itself. Otherwise it
        /// copies into a rented buffer large enough for both the stored bytes and minSize, then
        /// applies the layout fixes in that copy: alpha expansion, red/blue swap or byte-order
        /// swap. isBufferRented tells ReadPixels whether to return the buffer.
        /// </summary>
        private byte[] ReadPixelsCore(ArrayPool<byte> arrayPool, int minSize, out bool isBufferRented)
        {
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.DeviceGray: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 1:
                    switch (bitsPerComponent)
                    {
                        // Sub-byte gray is stored packed row by row, so the copy size is the
                        // packed row stride times height rather than the pixel count.
                        case 1 or 2 or 4:
                            if (minSize == 0)
                            {
                                isBufferRented = false;
                                return data;
                            }
                            return GetDataCopy(bitsPerComponent.GetStride(width) * height, arrayPool, minSize, out isBufferRented);

                        case 8:
                            // Without a mask, 8-bit gray is stored as one byte per pixel, exactly
                            // Gray8.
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
                                // The stored layout is two bytes per pixel (gray, alpha) and the
                                // converter grows it in place to four. The rent size is therefore
                                // the larger of minSize and the converter's own output size; for a
                                // 10×10 image that is at least 400 bytes, although only 200 are
                                // copied.
                                BitmapPixelFormatConverter converter = BitmapPixelFormatConverter.Gray8AToBgra32;
                                byte[] buffer = GetDataCopy(2 * width * height, arrayPool, Math.Max(minSize, converter.GetStride(width) * height), out isBufferRented);
                                converter.Convert(buffer, 0, width, height);
                                return buffer;
                            }

                        case 16:
                            byte[] buffer2;
                            if (maskBitsPerComponent == 0)
                            {
                                buffer2 = GetDataCopy(2 * width * height, arrayPool, minSize, out isBufferRented);
                                // Samples are held big-endian, high byte first, as
                                // ConvertBitsPerComponent8To16 and Pixel16BE write them.
                                // EndiannessSwap16 reverses each byte pair to produce the Gray16
                                // layout.
                                BitmapPixelFormatConverter.EndiannessSwap16.Convert(buffer2, 0, width, height);
                                return buffer2;
                            }
                            else
                            {
                                // Stored gray/alpha at 16 bits is four bytes per pixel. It is
                                // widened to Rgba64 and then byte-swapped, so the rent covers the
                                // converter's larger output.
                                BitmapPixelFormatConverter converter = BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray16AToRgba64, BitmapPixelFormatConverter.EndiannessSwap64);
                                buffer2 = GetDataCopy(4 * width * height, arrayPool, Math.Max(minSize, converter.GetStride(width) * height), out isBufferRented);
                                converter.Convert(buffer2, 0, width, height);
                                return buffer2;
                            }
                    }
                    break;

                case PdfColorSpaceFamily.DeviceRGB: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 3:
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
                                // Unmasked 8-bit RGB is stored as three bytes per pixel, the Rgb24
                                // layout.
                                return GetDataCopy(3 * width * height, arrayPool, minSize, out isBufferRented);
                            }
                            else
                            {
                                byte[] buffer = GetDataCopy(4 * width * height, arrayPool, minSize, out isBufferRented);
                                // NormalizePixelFormat stored the pixels as R, G, B, A; Rb32Swap
                                // swaps the red and blue bytes to give the Bgra32 that PixelFormat
                                // reports.
                                BitmapPixelFormatConverter.Rb32Swap.Convert(buffer, 0, width, height);
                                return buffer;
                            }

                        case 16:
                            byte[] buffer2;
                            if (maskBitsPerComponent == 0)
                            {
                                // Six bytes per pixel of big-endian RGB; EndiannessSwap48 changes
                                // the byte order for Rgb48.
                                buffer2 = GetDataCopy(6 * width * height, arrayPool, minSize, out isBufferRented);
                                BitmapPixelFormatConverter.EndiannessSwap48.Convert(buffer2, 0, width, height);
                                return buffer2;
                            }
                            else
                            {
                                // Eight bytes per pixel of interleaved big-endian RGBA,
                                // byte-swapped for Rgba64.
                                buffer2 = GetDataCopy(8 * width * height, arrayPool, minSize, out isBufferRented);
                                BitmapPixelFormatConverter.EndiannessSwap64.Convert(buffer2, 0, width, height);
                                return buffer2;
                            }
                    }
                    break;

                case PdfColorSpaceFamily.DeviceCMYK: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 4:
                    if (minSize == 0)
                    {
                        isBufferRented = false;
                        return data;
                    }
                    // CMYK reaching this point is always 8-bit, so it is four bytes per pixel.
                    return GetDataCopy(4 * width * height, arrayPool, minSize, out isBufferRented);

                case PdfColorSpaceFamily.Indexed:
                    switch (bitsPerComponent)
                    {
                        case 1 or 2 or 4 or 8:
                            if (minSize == 0)
                            {
                                isBufferRented = false;
                                return data;
                            }
                            // Palette indices stay packed at their own depth; the palette itself
                            // travels separately through Palette.
                            return GetDataCopy(bitsPerComponent.GetStride(width) * height, arrayPool, minSize, out isBufferRented);
                    }
                    break;
            }

            // Unmatched combinations return null and rent nothing.
            isBufferRented = false;
            return null;
        }

        /// <summary>
        /// Rents max(dataSize, minSize) bytes so that both the copied samples and any in-place
        /// converter output fit. Only dataSize bytes are copied from data, and ArrayPool may hand
        /// back an array longer than requested whose tail holds old content. isBufferRented is set
        /// before the copy, so the caller's finally block can still return the array if BlockCopy
        /// throws.
        /// </summary>
        private byte[] GetDataCopy(int dataSize, ArrayPool<byte> arrayPool, int minSize, out bool isBufferRented)
        {
            byte[] buffer = arrayPool.Rent(Math.Max(dataSize, minSize));
            isBufferRented = true;
            System.Buffer.BlockCopy(data, 0, buffer, 0, dataSize);
            return buffer;
        }

        /// <summary>
        /// The pool that rented data; Dispose must return data to this same pool.
        /// </summary>
        private readonly ArrayPool<byte> arrayPool;
        /// <summary>
        /// The single working buffer. Color samples start at 0 and mask samples at maskOffset, and
        /// most of the static helpers below rewrite it in place.
        /// </summary>
        private byte[] data;
        /// <summary>
        /// width, height and bitsPerComponent describe the color part of data and change as
        /// Normalize resamples, widens or narrows it.
        /// </summary>
        private int width;
        private int height;
        private int bitsPerComponent;

        /// <summary>
        /// Mask geometry and depth. A maskBitsPerComponent of 0 means no mask plane is in use.
        /// </summary>
        private int maskWidth;
        private int maskHeight;
        private int maskBitsPerComponent;
        /// <summary>
        /// Byte index in data where the mask plane begins. NormalizePixelFormat may move the plane
        /// and update it.
        /// </summary>
        private int maskOffset;

        private PdfColorSpace colorSpace;
        /// <summary>
        /// Decode arrays are consumed by the decode steps and set to null once applied, so they are
        /// never applied twice.
        /// </summary>
        private DoubleInterval[] decode;
        private DoubleInterval[] maskDecode;
        /// <summary>
        /// Set only while a color-key mask is still waiting to be turned into a mask plane.
        /// </summary>
        private Int32Interval[] colorKeyMask;
        /// <summary>
        /// True while the mask plane still holds packed 1-bit explicit-mask samples.
        /// </summary>
        private bool isExplicitMask;
        /// <summary>
        /// Matte color for un-premultiplying a soft mask; cleared once applied.
        /// </summary>
        private double[] matte;

        private double dpiX;
        private double dpiY;
        /// <summary>
        /// Carried only to SaveToPng, which writes it when no ICC profile is embedded.
        /// </summary>
        private PdfColorRenderingIntent? intent;

        /// <summary>
        /// Reads the image and its mask into one rented buffer, sized for the larger of the image
        /// and mask dimensions, then calls Normalize. fillColor is used only for stencil masks
        /// (ImageMask), and a null fillColor falls back to the default PdfColor.
        /// </summary>
        public PdfBitmapFrame(PdfImage image, PdfColor? fillColor = null, ArrayPool<byte> arrayPool = null)
        {
            this.arrayPool = arrayPool ?? ArrayPool<byte>.Shared;

            width = image.Width;
            height = image.Height;

            // The boolean result is ignored; the out values are stored as they are.
            image.TryGetDpi(out dpiX, out dpiY);

            intent = image.Intent;

            // For a stencil mask, the image's own samples are the 1-bit mask. The color plane is
            // filled with the fill color and the stream is read as an explicit mask.
            if (image.ImageMask)
            {
                // GetStencilColor also replaces colorSpace with the fill color's space after it
                // has been reduced to a device space.
                byte[] colorValueBytes = GetStencilColor(fillColor.GetValueOrDefault(), out colorSpace);
                bitsPerComponent = 8;
                decode = null;

                int imagePixelCount = checked(width * height);
                // Reserves MaxColorantCount + 1 bytes per pixel before the mask, which leaves room
                // for interleaving an alpha byte later. Example: 10×10 with a space whose
                // MaxColorantCount is 3 gives 4 × 100 = 400. The mask then takes 100 more bytes,
                // enough for its 8-bit form.
                maskOffset = checked((colorSpace.MaxColorantCount + 1) * imagePixelCount);
                data = this.arrayPool.Rent(checked(maskOffset + imagePixelCount));
                // Fills only ColorantCount bytes per pixel; the rest of the reserved area stays
                // unused until interleaving.
                SetStencilColor(data, 0, width, height, colorValueBytes, colorSpace.ColorantCount);

                // Reads the stencil's own stream as a packed 1-bit mask starting at maskOffset.
                SetExplicitMask(image);
            }
            else
            {
                // Only the last filter is checked. JPX-decoded data is treated as 8 bits per
                // component with no decode array, and it may carry its own alpha channel
                // (SoftMaskInData).
                bool hasJPXDecode = image.Dictionary.ParentStream.Filters.GetLast(out int _)?.FilterType == PdfFilterType.JPXDecode;

                // Stays 0 for non-JPX images, so only JPX data can supply embedded alpha.
                int softMaskInData = 0;
                colorSpace = image.ColorSpace;

                if (hasJPXDecode)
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

                PdfImage softMask = image.SoftMask;
                PdfImage explicitMask = image.ExplicitMask;
                Int32Interval[] colorKeyMask = image.ColorKeyMask;

                int imageWidth = width;
                // The buffer is sized for the larger dimensions because Resample later enlarges
                // the smaller of image and mask to that size in place. Example: a 100×100 image
                // with a 200×200 soft mask gives 40000 mask-sized pixels.
                int maskWidth = Math.Max(imageWidth, (softMask ?? explicitMask)?.Width ?? 0);

                int imageHeight = height;
                int maskHeight = Math.Max(imageHeight, (softMask ?? explicitMask)?.Height ?? 0);

                int maskPixelCount = checked(maskWidth * maskHeight);

                // A soft mask keeps its declared depth. Explicit and color-key masks are sized as
                // 8-bit because they are expanded to one byte per pixel, and 0 means there is no
                // mask.
                int maskBitsPerComponent = softMask?.BitsPerComponent ?? ((explicitMask != null || colorKeyMask != null) ? 8 : 0);

                // Colorant planes (4 when the color space is not yet known, as for JPX without a
                // ColorSpace) plus one alpha plane when any mask exists. Bytes per sample use the
                // wider depth: up to 8 bits gives 1 and 16 bits gives 2. Example: 100×100
                // RGB-sized planes, 8 bits, with a mask gives 4 × 1 × 10000 = 40000 for maskOffset
                // and 50000 bytes rented.
                int planeCount = (colorSpace?.MaxColorantCount ?? 4) + (maskBitsPerComponent > 0 || softMaskInData != 0 ? 1 : 0);
                int maxBitsPerComponentByte = (Math.Max(bitsPerComponent, maskBitsPerComponent) + 7) / 8;

                maskOffset = checked(planeCount * maxBitsPerComponentByte * maskPixelCount);

                data = this.arrayPool.Rent(checked(maskOffset + maxBitsPerComponentByte * maskPixelCount));

                int dataSize;
                using (Stream stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                {
                    // Fills data from the decoded stream. The byte count is kept because JPX
                    // data's component count is inferred from it.
                    dataSize = stream.ReadByteArray(data);
                }

                if (hasJPXDecode)
                {
                    // Bytes divided by pixels, e.g. 40000 bytes for 100×100 gives 4 components.
                    int componentCount = dataSize / (width * height);

                    // When the dictionary names no color space, one component means gray and
                    // anything else is treated as RGB.
                    if (colorSpace == null)
                    {
                        switch (componentCount)
                        {
                            case 1:
                                colorSpace = PdfColorSpace.DeviceGray;
                                break;

                            case 3: case 4:
                            default:
                                colorSpace = PdfColorSpace.DeviceRGB;
                                break;
                        }
                    }

                    // Only four-component JPX data needs rework here.
                    switch (componentCount)
                    {
                        case 4:
                            switch (softMaskInData)
                            {
                                // SoftMaskInData 1 or 2: the fourth channel is alpha. It is split
                                // into the mask plane and overrides any external mask, and the
                                // overriding takes effect by nulling the local mask variables.
                                case 1: case 2:
                                    ConvertRgba32ToRgb24AndA8(data, 0, width, height, maskOffset);
                                    this.maskWidth = width;
                                    this.maskHeight = height;
                                    this.maskBitsPerComponent = 8;
                                    this.maskDecode = null;
                                    this.isExplicitMask = false;
                                    this.colorKeyMask = null;
                                    // SoftMaskInData 2 gives a zero-filled three-entry matte, so
                                    // Normalize un-premultiplies the color against black.
                                    matte = softMaskInData == 2 ? new double[3] : null;
                                    softMask = null;
                                    explicitMask = null;
                                    colorKeyMask = null;
                                    break;

                                default:
                                    // Four channels but a non-four-colorant space: the fourth byte
                                    // of each pixel is dropped and the data becomes packed RGB.
                                    if (colorSpace.ColorantCount != 4)
                                    {
                                        BitmapPixelFormatConverter.Rgb32ToRgb24.Convert(data, 0, width, height);
                                    }
                                    break;
                            }
                            break;
                    }
                }

                // At most one mask kind is applied, in this order of preference.
                if (softMask != null)
                {
                    SetSoftMask(softMask);
                }
                else if (explicitMask != null)
                {
                    SetExplicitMask(explicitMask);
                }
                else if (colorKeyMask != null)
                {
                    SetColorKeyMask(colorKeyMask);
                }
            }

            // Runs for stencil and ordinary images alike and brings the fields into the state the
            // pixel-reading members expect.
            Normalize();
        }

        /// <summary>
        /// Records explicit-mask settings and reads the packed 1-bit mask into data at maskOffset.
        /// It clears colorKeyMask and matte so that Normalize sees only this mask.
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

            using (Stream stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                // Bytes of a packed 1-bit row times the row count; rows stay padded until
                // ExtendBitsPerComponent1To8 unpacks them.
                int streamBufferSize = 1.GetStride(maskWidth) * maskHeight;
                stream.ReadByteArray(data, maskOffset, streamBufferSize);
            }
        }

        /// <summary>
        /// Records soft-mask settings and reads its samples at maskOffset. A JPX-compressed mask is
        /// taken as 8-bit with no decode array; any other mask uses its declared depth and Decode
        /// array.
        /// </summary>
        private void SetSoftMask(PdfImage image)
        {
            maskWidth = image.Width;
            maskHeight = image.Height;
            if (image.Dictionary.ParentStream.Filters.GetLast(out int _)?.FilterType == PdfFilterType.JPXDecode)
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
            // The matte comes from the soft mask's own dictionary and is applied in Normalize
            // after the depths are aligned.
            matte = image.Matte;

            using (Stream stream = image.Dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                // Size at the mask's own depth: packed row stride times rows.
                int streamBufferSize = maskBitsPerComponent.GetStride(maskWidth) * maskHeight;
                stream.ReadByteArray(data, maskOffset, streamBufferSize);
            }
        }

        /// <summary>
        /// Reads no bytes. It keeps maskBitsPerComponent at 0 so that Normalize takes the color-key
        /// branch and computes the mask plane from the image samples.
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
        /// Runs in fixed order. A real mask takes the first branch and a color key the second; in
        /// both, the image is decoded and brought to the mask's depth. Then any remaining decode
        /// array, color-space reduction and the final interleaving run for every image.
        /// </summary>
        private void Normalize()
        {
            if (maskBitsPerComponent > 0)
            {
                // Chosen before NormalizeMask, because that call clears isExplicitMask and raises
                // the depth to 8. Hard-edged 1-bit masks are then enlarged with nearest neighbour
                // rather than blurred.
                bool resampleUseNearestNeighbor = isExplicitMask || maskBitsPerComponent == 1;

                NormalizeMask(data, maskOffset, maskWidth, maskHeight, ref maskBitsPerComponent, ref maskDecode, ref isExplicitMask);

                // Decode arrays and palettes are resolved before resampling, so bilinear
                // interpolation blends color values and not palette indices.
                NormalizeImageWithMask(data, 0, width, height, ref colorSpace, ref bitsPerComponent, ref decode);

                int largerWidth = Math.Max(width, maskWidth);
                int largerHeight = Math.Max(height, maskHeight);

                // Example: a 50×50 image with a 100×100 mask is upsampled to 100×100 while the
                // mask stays as it is.
                if (largerWidth > width || largerHeight > height)
                {
                    Resample(data, 0, ref width, ref height, largerWidth, largerHeight, colorSpace.ColorantCount, ref bitsPerComponent, arrayPool);
                }

                if (largerWidth > maskWidth || largerHeight > maskHeight)
                {
                    // The mask is resampled as a single-channel plane at maskOffset.
                    Resample(data, maskOffset, ref maskWidth, ref maskHeight, largerWidth, largerHeight, 1, ref maskBitsPerComponent, arrayPool, resampleUseNearestNeighbor);
                }

                // Whichever side is 8-bit while the other is 16-bit is widened, so color and alpha
                // end up at the same depth.
                NormalizeImageWithMaskBitsPerComponent(data, 0, width, height, colorSpace, ref bitsPerComponent, maskWidth, maskHeight, ref maskBitsPerComponent, maskOffset);

                if (matte != null)
                {
                    // Un-premultiplies only after the depths match, and matte is cleared so it
                    // never runs twice.
                    Matte(data, 0, width, height, colorSpace, bitsPerComponent, maskBitsPerComponent, matte, maskOffset);
                    matte = null;
                }
            }
            else if (colorKeyMask != null)
            {
                // Color-key ranges are compared against raw sample values, so sub-byte samples are
                // unpacked to one byte each but not yet scaled: a 2-bit sample 3 stays 3.
                if (bitsPerComponent < 8)
                {
                    ExtendBitsPerComponentTo8(data, 0, width, height, colorSpace.ColorantCount, bitsPerComponent);
                }

                if (bitsPerComponent == 16)
                {
                    // At 16 bits the mask plane is written two bytes per pixel.
                    SetColorKeyMask16(data, 0, width * height, colorKeyMask, maskOffset);
                    maskBitsPerComponent = 16;
                }
                else
                {
                    SetColorKeyMask8(data, 0, width * height, colorKeyMask, maskOffset);
                    maskBitsPerComponent = 8;
                }

                colorKeyMask = null;

                // Only after the key comparison are unpacked values scaled to 0..255. Indexed
                // values are left alone because they are palette indices.
                if (bitsPerComponent < 8)
                {
                    if (colorSpace.Family != PdfColorSpaceFamily.Indexed)
                    {
                        ConvertExtendedBitsPerComponentTo8(data, 0, width * height, colorSpace.ColorantCount, bitsPerComponent);
                    }

                    bitsPerComponent = 8;
                }

                // Applies the decode array to the now 8- or 16-bit image, expands any palette, and
                // then aligns the image and mask depths.
                NormalizeImageWithMask(data, 0, width, height, ref colorSpace, ref bitsPerComponent, ref decode);
                NormalizeImageWithMaskBitsPerComponent(data, 0, width, height, colorSpace, ref bitsPerComponent, maskWidth, maskHeight, ref maskBitsPerComponent, maskOffset);
            }

            // When a mask branch ran, decode is already null and this does nothing; for images
            // without a mask this is where the decode array is applied.
            Decode(data, 0, width, height, colorSpace, ref bitsPerComponent, ref decode);
            NormalizeImageColorSpace(data, 0, width, height, ref colorSpace, ref bitsPerComponent);

            // Color reduction can bring the image to 8 bits while the mask is still 16, e.g.
            // 16-bit CMYK with a 16-bit soft mask; the mask is narrowed to match.
            if (bitsPerComponent == 8 && maskBitsPerComponent == 16)
            {
                ConvertBitsPerComponent16To8(data, maskOffset, maskWidth * maskHeight, 1);
                maskBitsPerComponent = 8;
            }

            // Last step: interleaves alpha into the color samples where the layout calls for it.
            NormalizePixelFormat(width, height, ref colorSpace, bitsPerComponent, maskBitsPerComponent, ref maskOffset, data);
        }

        /// <summary>
        /// Returns data to the pool it came from. Setting it to null makes a second call do
        /// nothing.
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
        /// Leaves the mask plane as 8- or 16-bit alpha with no pending decode array. An explicit
        /// mask is first turned into 8-bit 0/255 alpha.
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
        /// Unpacks the 1-bit mask to one byte per sample (0 or 1) and maps each byte to alpha. With
        /// no decode array, or a first interval equal to DoubleInterval.Unit, sample 0 becomes 255
        /// and sample 1 becomes 0; any other decode gives the reverse.
        /// </summary>
        private static void ConvertExplicitMaskToSoftMask(byte[] p, int offset, int width, int height, DoubleInterval[] decode)
        {
            ExtendBitsPerComponent1To8(p, offset, width, height, 1);

            if (decode == null || decode[0] == DoubleInterval.Unit)
            {
                for (int i = 0, pixelCount = width * height; i < pixelCount; i++)
                {
                    // A ref local updates the byte in place while offset walks forward one byte
                    // per pixel.
                    ref byte value = ref p[offset];
                    value = value == 0 ? (byte)255 : (byte)0;
                    offset++;
                }
            }
            else
            {
                for (int i = 0, pixelCount = width * height; i < pixelCount; i++)
                {
                    ref byte value = ref p[offset];
                    value = value == 0 ? (byte)0 : (byte)255;
                    offset++;
                }
            }
        }

        /// <summary>
        /// Sub-8-bit masks are unpacked and scaled to 8 bits; for example the 4-bit value 10
        /// becomes 170. A non-default decode array is then mapped onto DoubleInterval.Unit across
        /// the full 0..255 or 0..65535 range.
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
                        // Each sample passes through the mask's decode interval and is re-encoded
                        // so that DoubleInterval.Unit spans 0..255.
                        Decode8(p, offset, width * height, bitsPerComponent, decode, new[] { DoubleInterval.Unit }, 255);
                        break;

                    case 16:
                        Decode16(p, offset, width * height, decode, new[] { DoubleInterval.Unit }, 65535);
                        break;
                }
            }
        }

        /// <summary>
        /// Applies the decode array at the native depth, and sub-byte decoding there already
        /// unpacks to 8 bits. Any still-packed samples are then unpacked and scaled, and finally
        /// palette indices are expanded to base colors. Indexed values are not scaled so that they
        /// remain valid indices for the lookup.
        /// </summary>
        private static void NormalizeImageWithMask(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent, ref DoubleInterval[] decode)
        {
            Decode(p, offset, width, height, colorSpace, ref bitsPerComponent, ref decode);

            if (bitsPerComponent < 8)
            {
                ExtendBitsPerComponentTo8(p, offset, width, height, colorSpace.ColorantCount, bitsPerComponent);

                if (colorSpace.Family != PdfColorSpaceFamily.Indexed)
                {
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, colorSpace.ColorantCount, bitsPerComponent);
                }

                bitsPerComponent = 8;
            }

            if (colorSpace.Family == PdfColorSpaceFamily.Indexed)
            {
                ConvertFromIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
            }
        }

        /// <summary>
        /// Narrows 16-bit data to 8 bits first, since only 8-bit resamplers are called. It copies
        /// the current samples to a rented scratch array and writes the enlarged result back at the
        /// same offset in p. The caller must have reserved room for largerWidth × largerHeight ×
        /// colorantCount bytes there.
        /// </summary>
        private static void Resample(byte[] p, int offset, ref int width, ref int height, int largerWidth, int largerHeight, int colorantCount, ref int bitsPerComponent, ArrayPool<byte> arrayPool, bool useNearestNeighbor = false)
        {
            int pixelCount = width * height;

            if (bitsPerComponent == 16)
            {
                ConvertBitsPerComponent16To8(p, offset, pixelCount, colorantCount);
                bitsPerComponent = 8;
            }

            int dataSize = pixelCount * colorantCount;
            // The scratch array goes back to the pool in the finally block, even if resampling
            // throws.
            byte[] data = arrayPool.Rent(dataSize);

            try
            {
                System.Buffer.BlockCopy(p, offset, data, 0, dataSize);

                if (useNearestNeighbor)
                {
                    PrimitiveBitmapResampler.ResampleNearestNeighbor8(colorantCount, data, 0, width, height, p, offset, largerWidth, largerHeight);
                }
                else
                {
                    PrimitiveBitmapResampler.ResampleBilinear8(colorantCount, data, 0, width, height, p, offset, largerWidth, largerHeight);
                }
            }
            finally
            {
                arrayPool.Return(data);
            }

            width = largerWidth;
            height = largerHeight;
        }

        /// <summary>
        /// All depths here are 8 or 16, so the shallower side is widened from 8 to 16. For example,
        /// 200 becomes 200 × 257 = 51400, whose bytes are 0xC8 0xC8.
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
        /// Reduces the color space step by step. Indexed palettes are normalized first, then
        /// Separation/DeviceN and the CIE-based spaces are replaced, and last the depth is fixed
        /// per device family. Each step may change colorSpace, which the next switch reads.
        /// </summary>
        private static void NormalizeImageColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            if (colorSpace.Family == PdfColorSpaceFamily.Indexed)
            {
                NormalizeImageIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
            }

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
        /// Runs the palette through the same reduction as a one-row image of count pixels, so a
        /// palette in a CIE-based base space becomes device colors. The lookup is grown to
        /// MaxColorantCount × count bytes so that in-place conversion has room.
        /// </summary>
        private static void NormalizeImageIndexedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfIndexedColorSpace indexedColorSpace = (PdfIndexedColorSpace)colorSpace;
            byte[] lookup = indexedColorSpace.GetLookup(out int count, out PdfColorSpace baseColorSpace);
            int expectedSize = baseColorSpace.MaxColorantCount * count;
            if (lookup.Length < expectedSize)
            {
                Array.Resize(ref lookup, expectedSize);
            }
            int baseBitsPerComponent = 8;
            NormalizeImageColorSpace(lookup, 0, count, 1, ref baseColorSpace, ref baseBitsPerComponent);

            // A four-colorant base is expanded directly into per-pixel colors instead of keeping a
            // palette.
            if (baseColorSpace.ColorantCount == 4)
            {
                ConvertFromIndexedColorSpace(p, offset, width, height, ref colorSpace, ref bitsPerComponent);
            }
            else
            {
                if (baseColorSpace != indexedColorSpace.Base)
                {
                    // Rebuilds the indexed space around the converted lookup only when the base
                    // space changed. HiVal is count − 1 and the lookup length is colorants ×
                    // count.
                    colorSpace = PdfIndexedColorSpace.Create(baseColorSpace, count - 1, lookup, baseColorSpace.ColorantCount * count);
                }
            }
        }

        /// <summary>
        /// Final depth fixes per family. Gray is left at any depth because every gray depth has a
        /// pixel format. RGB below 8 bits is raised to 8, CMYK is forced to 8, and 16-bit indices
        /// are narrowed and clamped to HiVal.
        /// </summary>
        private static void NormalizeImageBaseColorSpace(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.Indexed:
                    if (bitsPerComponent == 16)
                    {
                        // Narrowed indices are clamped to HiVal so they stay inside the palette.
                        ExtendBitsPerComponent16To8(p, 0, width * height, 1, (byte)((PdfIndexedColorSpace)colorSpace).HiVal);
                        bitsPerComponent = 8;
                    }
                    break;

                case PdfColorSpaceFamily.DeviceRGB: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 3:
                    if (bitsPerComponent < 8)
                    {
                        ExtendBitsPerComponentTo8(p, offset, width, height, 3, bitsPerComponent);
                        ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 3, bitsPerComponent);
                        bitsPerComponent = 8;
                    }
                    break;

                case PdfColorSpaceFamily.DeviceCMYK: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 4:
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
        /// Interleaves the separate mask plane into the color samples for gray, RGB and DeviceCMYK.
        /// The converters receive only the buffer, width and height, so the mask plane is first
        /// moved to the fixed position paired with each converter, just past the interleaved output
        /// size.
        /// </summary>
        private static void NormalizePixelFormat(int width, int height, ref PdfColorSpace colorSpace, int bitsPerComponent, int maskBitsPerComponent, ref int maskOffset, byte[] p)
        {
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.DeviceGray: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 1:
                    switch (bitsPerComponent)
                    {
                        case 1 or 2 or 4:
                            break;

                        case 8:
                            if (maskBitsPerComponent != 0)
                            {
                                int imagePixelCount = width * height;
                                // Example: 100×100 gray with alpha produces 20000 interleaved
                                // bytes, so the mask must sit at 20000. The constructor's
                                // planeCount layout already puts it there when the sizes have not
                                // changed.
                                int newMaskOffset = 2 * imagePixelCount;

                                if (newMaskOffset != maskOffset)
                                {
                                    System.Buffer.BlockCopy(p, maskOffset, p, newMaskOffset, imagePixelCount);
                                    maskOffset = newMaskOffset;
                                }

                                BitmapPixelFormatConverter.Gray8AndA8ToGray8A.Convert(p, 0, width, height);
                            }
                            break;

                        case 16:
                            if (maskBitsPerComponent != 0)
                            {
                                int imagePixelSize = 2 * width * height;
                                // 16-bit gray: the color takes 2 bytes per pixel, so the mask
                                // moves to twice that, and Gray16AndA16ToGray16A builds four-byte
                                // gray/alpha pairs.
                                int newMaskOffset = 2 * imagePixelSize;

                                if (newMaskOffset != maskOffset)
                                {
                                    System.Buffer.BlockCopy(p, maskOffset, p, newMaskOffset, imagePixelSize);
                                    maskOffset = newMaskOffset;
                                }

                                BitmapPixelFormatConverter.Gray16AndA16ToGray16A.Convert(p, 0, width, height);
                            }
                            break;
                    }
                    break;

                case PdfColorSpaceFamily.DeviceRGB: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 3:
                    switch (bitsPerComponent)
                    {
                        case 8:
                            if (maskBitsPerComponent != 0)
                            {
                                int imagePixelCount = width * height;
                                // RGB output is four bytes per pixel, so the mask moves to 4 ×
                                // pixelCount. Rgb24AndA8ToRgba32 then writes R, G, B, A.
                                int newMaskOffset = 4 * imagePixelCount;

                                if (newMaskOffset != maskOffset)
                                {
                                    System.Buffer.BlockCopy(p, maskOffset, p, newMaskOffset, imagePixelCount);
                                    maskOffset = newMaskOffset;
                                }

                                BitmapPixelFormatConverter.Rgb24AndA8ToRgba32.Convert(p, 0, width, height);
                            }
                            break;

                        case 16:
                            if (maskBitsPerComponent != 0)
                            {
                                int imagePixelSize = 2 * width * height;
                                int newMaskOffset = 4 * imagePixelSize;

                                if (newMaskOffset != maskOffset)
                                {
                                    System.Buffer.BlockCopy(p, maskOffset, p, newMaskOffset, imagePixelSize);
                                    maskOffset = newMaskOffset;
                                }

                                BitmapPixelFormatConverter.Rgb48AndA16ToRgba64.Convert(p, 0, width, height);
                            }
                            break;
                    }
                    break;

                case PdfColorSpaceFamily.DeviceCMYK: case PdfColorSpaceFamily.ICCBased when colorSpace.ColorantCount == 4:
                    // DeviceCMYK with a mask is converted to RGB plus alpha and relabeled
                    // DeviceRGB. An ICC-based CMYK with a mask is left with its mask as a separate
                    // plane.
                    if (maskBitsPerComponent != 0 && colorSpace.Family != PdfColorSpaceFamily.ICCBased)
                    {
                        int imagePixelCount = width * height;
                        int newMaskOffset = 4 * imagePixelCount;

                        if (newMaskOffset != maskOffset)
                        {
                            System.Buffer.BlockCopy(p, maskOffset, p, newMaskOffset, imagePixelCount);
                            maskOffset = newMaskOffset;
                        }

                        BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32,
                            BitmapPixelFormatConverter.Rgb32ToRgb24,
                            BitmapPixelFormatConverter.Rgb24AndA8ToRgba32).Convert(p, 0, width, height);
                        // After this, PixelFormat and ReadPixelsCore treat the pixels as 8-bit
                        // RGBA.
                        colorSpace = PdfColorSpace.DeviceRGB;
                    }
                    break;

                case PdfColorSpaceFamily.Indexed:
                    switch (bitsPerComponent)
                    {
                        case 1 or 2 or 4 or 8:
                            break;
                    }
                    break;
            }
        }

        /// <summary>
        /// Writes the normalized pixels as PNG and returns false without writing for any
        /// four-colorant space, since PNG has no CMYK color type. It reads data directly, so it
        /// must be called before Dispose.
        /// </summary>
        public bool SaveToPng(Stream stream)
        {
            if (colorSpace.ColorantCount == 4)
            {
                return false;
            }

            // The PNG color type depends on the color space and on whether a mask exists; the
            // depth is the frame's current bitsPerComponent.
            PngPixelFormat pixelFormat = new PngPixelFormat(PdfImageSaver.GetPngColorType(colorSpace, maskBitsPerComponent != 0), bitsPerComponent);

            // The out flag is passed to the encoder together with the profile.
            byte[] colorProfile = PdfImageSaver.GetColorProfile(colorSpace, true, out bool colorProfileTrimmable);

            using (PngBitmapEncoder encoder = new PngBitmapEncoder(stream))
            {
                encoder.Write(width,
                    height,
                    pixelFormat,
                    dpiX,
                    dpiY,
                    colorProfile,
                    colorProfileTrimmable,
                    colorProfile != null ? null : PdfImageSaver.GetRenderingIntent(intent),
                    colorSpace.Family == PdfColorSpaceFamily.Indexed ? ((PdfIndexedColorSpace)colorSpace).GetColors() : null,
                    null,
                    new ArraySegment<byte>(data, 0, pixelFormat.BitsPerPixel.GetStride(width) * height),
                    null,
                    null);
            }

            return true;
        }

        /// <summary>
        /// Scales each colorant of the fill color from its Range to 0..255 with rounding; for
        /// example 0.5 in [0, 1] gives 0.5 × 255 + 0.5 = 128. It then reduces that single pixel to
        /// a device color space and updates colorSpace to match.
        /// </summary>
        private static byte[] GetStencilColor(PdfColor fillColor, out PdfColorSpace colorSpace)
        {
            colorSpace = fillColor.Space;
            PdfColorValue colorValue = fillColor.Value;
            // Sized by MaxColorantCount so that color-space conversion of this one pixel has room
            // in place.
            byte[] colorValueBytes = new byte[colorSpace.MaxColorantCount];
            DoubleInterval[] range = colorSpace.Range;

            for (int i = 0; i < colorValue.ColorantCount; i++)
            {
                DoubleInterval valueRange = range[i];
                colorValueBytes[i] = (byte)((colorValue[i] - valueRange.Min) / valueRange.Delta * 255 + 0.5);
            }

            int colorBitsPerComponent = 8;
            NormalizeImageColorSpace(colorValueBytes, 0, 1, 1, ref colorSpace, ref colorBitsPerComponent);
            return colorValueBytes;
        }

        /// <summary>
        /// Repeats the stencil color for every pixel, ColorantCount bytes each, starting at offset.
        /// </summary>
        private static void SetStencilColor(byte[] p, int offset, int width, int height, byte[] colorValueBytes, int colorantCount)
        {
            for (int i = 0, pixelCount = width * height; i < pixelCount; i++)
            {
                for (int j = 0; j < colorantCount; j++)
                {
                    p[offset + j] = colorValueBytes[j];
                }
                offset += colorantCount;
            }
        }

        /// <summary>
        /// Unpacks 1-, 2- or 4-bit samples to one byte each without scaling; other depths are left
        /// untouched.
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
        /// Unpacks 1-bit samples into one byte per sample, in place, leaving values 0 or 1. It
        /// walks backwards from the last sample of the last row, so the wider output never
        /// overwrites packed bits not yet read. Input rows are padded to their stride, but the
        /// output is packed with no padding.
        /// </summary>
        private static void ExtendBitsPerComponent1To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            int stride = colorantCount.GetStride(width);
            // Starts at the byte and bit of the last pixel in the last row; the bits per pixel
            // equal the colorant count at 1 bit each.
            int destinationOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(colorantCount, width - 1, out int destinationInnerBitOffset);

            int colorCount = colorantCount * width;

            int destinationInvertedOffset = offset + colorCount * height - 1;

            for (int i = 0; i < height; i++)
            {
                Pixel1 destinationPixel = new Pixel1(p, destinationOffset, destinationInnerBitOffset);

                for (int j = 0; j < colorCount; j++)
                {
                    p[destinationInvertedOffset] = (byte)destinationPixel.Channel;
                    destinationPixel.MovePrevious();
                    destinationInvertedOffset--;
                }

                // Moves the reader to the same position one row up, since each row starts at a
                // stride boundary.
                destinationOffset -= stride;
            }
        }

        /// <summary>
        /// Same backward in-place unpacking for 2-bit samples, giving values 0..3.
        /// </summary>
        private static void ExtendBitsPerComponent2To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            int widerBits = 2 * colorantCount;
            int stride = widerBits.GetStride(width);
            int destinationOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(widerBits, width - 1, out int destinationInnerBitOffset);

            int colorCount = colorantCount * width;

            int destinationInvertedOffset = offset + colorCount * height - 1;

            for (int i = 0; i < height; i++)
            {
                Pixel2 destinationPixel = new Pixel2(p, destinationOffset, destinationInnerBitOffset);

                for (int j = 0; j < colorCount; j++)
                {
                    p[destinationInvertedOffset] = (byte)destinationPixel.Channel;
                    destinationPixel.MovePrevious();
                    destinationInvertedOffset--;
                }

                destinationOffset -= stride;
            }
        }

        /// <summary>
        /// Same backward in-place unpacking for 4-bit samples, giving values 0..15.
        /// </summary>
        private static void ExtendBitsPerComponent4To8(byte[] p, int offset, int width, int height, int colorantCount)
        {
            int widerBits = 4 * colorantCount;
            int stride = widerBits.GetStride(width);
            int destinationOffset = offset + stride * (height - 1) + BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(widerBits, width - 1, out int destinationInnerBitOffset);

            int colorCount = colorantCount * width;

            int destinationInvertedOffset = offset + colorCount * height - 1;

            for (int i = 0; i < height; i++)
            {
                Pixel4 destinationPixel = new Pixel4(p, destinationOffset, destinationInnerBitOffset);

                for (int j = 0; j < colorCount; j++)
                {
                    p[destinationInvertedOffset] = (byte)destinationPixel.Channel;
                    destinationPixel.MovePrevious();
                    destinationInvertedOffset--;
                }

                destinationOffset -= stride;
            }
        }

        /// <summary>
        /// Narrows big-endian 16-bit palette indices to one byte, clamped to hiVal; for example
        /// 0x0105 = 261 with hiVal 255 gives 255. Walking forward is possible because the write
        /// position never passes the read position.
        /// </summary>
        private static void ExtendBitsPerComponent16To8(byte[] p, int offset, int pixelCount, int colorantCount, byte hiVal)
        {
            for (int i = 0, colorCount = pixelCount * colorantCount, sourceOffset = offset, destinationOffset = offset; i < colorCount; i++)
            {
                p[destinationOffset] = (byte)Math.Min(p[sourceOffset] << 8 | p[sourceOffset + 1], hiVal);
                sourceOffset += 2;
                destinationOffset++;
            }
        }

        /// <summary>
        /// Scales unpacked values to 0..255 by 255 / (2^bits − 1): 1 bit gives ×255, 2 bits ×85 and
        /// 4 bits ×17. For example a 2-bit value 2 becomes 170. Any other depth returns unchanged.
        /// </summary>
        private static void ConvertExtendedBitsPerComponentTo8(byte[] p, int offset, int pixelCount, int colorantCount, int bitsPerComponent)
        {
            int decodeFactor;
            switch (bitsPerComponent)
            {
                case 1:
                    decodeFactor = 255;
                    break;

                case 2:
                    decodeFactor = 85;
                    break;

                case 4:
                    decodeFactor = 17;
                    break;

                default:
                    return;
            }

            for (int i = offset + pixelCount * colorantCount; offset < i; offset++)
            {
                ref byte value = ref p[offset];
                value = (byte)(value * decodeFactor);
            }
        }

        /// <summary>
        /// Widens 8-bit samples to big-endian 16-bit in place, from the last sample backwards
        /// because the output is twice as long. Multiplying by 257 repeats the byte, so 0xAB
        /// becomes 0xABAB.
        /// </summary>
        private static void ConvertBitsPerComponent8To16(byte[] p, int offset, int pixelCount, int colorantCount)
        {
            for (int i = 0, colorCount = pixelCount * colorantCount, sourceOffset = offset + colorCount - 1, destinationOffset = offset + 2 * (colorCount - 1); i < colorCount; i++)
            {
                int interpolate = p[sourceOffset] * 257;
                p[destinationOffset] = (byte)(interpolate >> 8);
                p[destinationOffset + 1] = (byte)interpolate;
                sourceOffset--;
                destinationOffset -= 2;
            }
        }

        /// <summary>
        /// Narrows big-endian 16-bit samples to 8 bits with rounding, walking forward. For example
        /// 43947 (0xABAB) / 257 = 171 (0xAB), and 1000 gives 3.89 + 0.5, truncated to 4.
        /// </summary>
        private static void ConvertBitsPerComponent16To8(byte[] p, int offset, int pixelCount, int colorantCount)
        {
            for (int i = 0, colorCount = pixelCount * colorantCount, sourceOffset = offset, destinationOffset = offset; i < colorCount; i++)
            {
                p[destinationOffset] = (byte)((p[sourceOffset] << 8 | p[sourceOffset + 1]) / 257.0 + 0.5);
                sourceOffset += 2;
                destinationOffset++;
            }
        }

        /// <summary>
        /// Writes alpha 0 where every colorant of a pixel lies inside its key interval and 255
        /// elsewhere. The number of colorants per pixel is taken from the length of the key array.
        /// </summary>
        private static void SetColorKeyMask8(byte[] p, int offset, int pixelCount, Int32Interval[] colorKeyMask, int maskOffset)
        {
            int colorantCount = colorKeyMask.Length;
            for (int i = 0; i < pixelCount; i++)
            {
                p[maskOffset] = IsColorKeyMasked8(p, offset, colorKeyMask) ? (byte)0 : (byte)255;
                offset += colorantCount;
                maskOffset++;
            }
        }

        private static bool IsColorKeyMasked8(byte[] p, int offset, Int32Interval[] colorKeyMask)
        {
            for (int i = 0; i < colorKeyMask.Length; i++)
            {
                if (!colorKeyMask[i].Contains(p[offset + i]))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 16-bit form: the same test on big-endian samples, writing 0x0000 or 0xFFFF for each
        /// pixel.
        /// </summary>
        private static void SetColorKeyMask16(byte[] p, int offset, int pixelCount, Int32Interval[] colorKeyMask, int maskOffset)
        {
            int colorantStride = colorKeyMask.Length * 2;
            for (int i = 0; i < pixelCount; i++)
            {
                if (IsColorKeyMasked16(p, offset, colorKeyMask))
                {
                    p[maskOffset] = 0;
                    p[maskOffset + 1] = 0;
                }
                else
                {
                    p[maskOffset] = 255;
                    p[maskOffset + 1] = 255;
                }
                offset += colorantStride;
                maskOffset += 2;
            }
        }

        private static bool IsColorKeyMasked16(byte[] p, int offset, Int32Interval[] colorKeyMask)
        {
            Pixel16BE pixel = new Pixel16BE(p, offset);
            for (int j = 0; j < colorKeyMask.Length; j++)
            {
                if (!colorKeyMask[j].Contains(pixel.Channel))
                {
                    return false;
                }
                pixel.MoveNext();
            }
            return true;
        }

        /// <summary>
        /// Applies the decode array unless it matches the default. Sub-byte data is unpacked and
        /// becomes 8-bit. Output spans 0..255 or 0..65535 for colors, but only 0..HiVal for Indexed
        /// so that results stay valid palette indices. decode is set to null in every case so later
        /// calls do nothing.
        /// </summary>
        private static void Decode(byte[] p, int offset, int width, int height, PdfColorSpace colorSpace, ref int bitsPerComponent, ref DoubleInterval[] decode)
        {
            if (!IsDecodeDefault(decode, colorSpace, bitsPerComponent, out DoubleInterval[] range))
            {
                switch (bitsPerComponent)
                {
                    case 1: case 2: case 4:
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
        /// A null array counts as default. For Indexed the default is [0, 2^bits − 1]; for example
        /// 4 bits gives [0 15]. Other spaces compare each interval with the color space's Range,
        /// and range is returned as the target scale for Decode8 and Decode16.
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
            else
            {
                range = colorSpace.Range;

                for (int i = 0; i < decode.Length; i++)
                {
                    if (decode[i] != range[i])
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Decodes each one-byte sample in place. The number of samples per pixel equals the length
        /// of the decode array.
        /// </summary>
        private static void Decode8(byte[] p, int offset, int pixelCount, int inBitsPerComponent, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            DecodeInfo[] decodeInfo = CreateDecodeInfo(inBitsPerComponent, decode, range, outHiVal);

            for (int i = 0, colorantCount = decodeInfo.Length; i < pixelCount; i++)
            {
                for (int j = 0; j < colorantCount; j++)
                {
                    decodeInfo[j].Decode(ref p[offset + j]);
                }
                offset += colorantCount;
            }
        }

        /// <summary>
        /// Decodes big-endian 16-bit samples in place; a single reader walks every channel of every
        /// pixel in order.
        /// </summary>
        private static void Decode16(byte[] p, int offset, int pixelCount, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            DecodeInfo[] decodeInfo = CreateDecodeInfo(16, decode, range, outHiVal);

            Pixel16BE pixel = new Pixel16BE(p, offset);

            for (int i = 0; i < pixelCount; i++)
            {
                for (int j = 0; j < decodeInfo.Length; j++)
                {
                    pixel.Channel = decodeInfo[j].Decode(pixel.Channel);
                    pixel.MoveNext();
                }
            }
        }

        /// <summary>
        /// Builds one DecodeInfo per decode entry. The input spans 0..2^bits − 1, for example
        /// 0..255 at 8 bits, and the output spans 0..outHiVal.
        /// </summary>
        private static DecodeInfo[] CreateDecodeInfo(int inBitsPerComponent, DoubleInterval[] decode, DoubleInterval[] range, int outHiVal)
        {
            Int32Interval inRange = new Int32Interval(0, (1 << inBitsPerComponent) - 1, true);
            Int32Interval outRange = new Int32Interval(0, outHiVal, true);

            DecodeInfo[] decodeInfo = new DecodeInfo[decode.Length];

            for (int i = 0; i < decodeInfo.Length; i++)
            {
                decodeInfo[i] = new DecodeInfo(inRange, decode[i], range[i], outRange);
            }

            return decodeInfo;
        }

        /// <summary>
        /// Dispatches by image depth; by this point the image and mask depths match.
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
        /// Alpha is the mask byte divided by 255. Pixels with alpha exactly 1 are skipped, and the
        /// others are un-premultiplied against the matte. Example with matte 0, range [0, 1] and a
        /// mask of about 0.5: a stored 64 maps to 0.251, divided by 0.5 gives 0.502, which encodes
        /// as 128.
        /// </summary>
        private static void Matte8(byte[] p, int offset, int pixelCount, double[] matte, DoubleInterval[] range, int maskOffset)
        {
            CreateMatteInfo(255, matte, range, out MatteInfo[] matteInfo, out InterpolationInfo alphaInterpolation);

            for (int i = 0, componentCount = matteInfo.Length; i < pixelCount; i++)
            {
                double alpha = alphaInterpolation.Interpolate(p[maskOffset]);

                if (alpha != 1)
                {
                    for (int j = 0; j < componentCount; j++)
                    {
                        matteInfo[j].Unpremul(ref p[offset + j], alpha);
                    }
                }

                offset += componentCount;
                maskOffset++;
            }
        }

        /// <summary>
        /// Same as Matte8 on big-endian 16-bit samples. The image reader and the mask reader
        /// advance separately, one pixel per loop.
        /// </summary>
        private static void Matte16(byte[] p, int offset, int pixelCount, double[] matte, DoubleInterval[] range, int maskOffset)
        {
            CreateMatteInfo(65535, matte, range, out MatteInfo[] matteInfo, out InterpolationInfo alphaInterpolation);

            int componentCount = matteInfo.Length;
            Pixel16BE pixel = new Pixel16BE(p, offset);
            Pixel16BE maskPixel = new Pixel16BE(p, maskOffset);

            for (int i = 0; i < pixelCount; i++)
            {
                double alpha = alphaInterpolation.Interpolate(maskPixel.Channel);

                if (alpha != 1)
                {
                    for (int j = 0; j < componentCount; j++)
                    {
                        pixel.Channel = matteInfo[j].Unpremul(pixel.Channel, alpha);
                        pixel.MoveNext();
                    }
                }
                else
                {
                    // Still steps past the skipped channels so the image reader stays aligned with
                    // the mask reader.
                    for (int j = 0; j < componentCount; j++)
                    {
                        pixel.MoveNext();
                    }
                }

                maskPixel.MoveNext();
            }
        }

        /// <summary>
        /// One MatteInfo per matte entry. Alpha is 0 + x / encodedRangeMax, which maps the encoded
        /// mask onto 0..1.
        /// </summary>
        private static void CreateMatteInfo(int encodedRangeMax, double[] matte, DoubleInterval[] range, out MatteInfo[] matteInfo, out InterpolationInfo alphaInterpolation)
        {
            Int32Interval encodedRange = new Int32Interval(0, encodedRangeMax, true);

            matteInfo = new MatteInfo[matte.Length];

            for (int i = 0; i < matteInfo.Length; i++)
            {
                matteInfo[i] = new MatteInfo(encodedRange, matte[i], range[i]);
            }

            alphaInterpolation = new InterpolationInfo(0, 1.0 / encodedRangeMax);
        }

        /// <summary>
        /// Brings indices to one byte each, either by unpacking them or by narrowing 16-bit values
        /// clamped to HiVal. Each index is then replaced by its base-space colorants, walking
        /// backwards because the output is wider. An index whose entry would run past the lookup
        /// gives all-zero colorants, and colorSpace becomes the base space.
        /// </summary>
        private static void ConvertFromIndexedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfIndexedColorSpace indexedColorSpace = (PdfIndexedColorSpace)colorSpace;

            if (bitsPerComponent < 8)
            {
                ExtendBitsPerComponentTo8(p, offset, width, height, 1, bitsPerComponent);
                bitsPerComponent = 8;
            }
            else if (bitsPerComponent == 16)
            {
                ExtendBitsPerComponent16To8(p, offset, width * height, 1, (byte)indexedColorSpace.HiVal);
                bitsPerComponent = 8;
            }

            byte[] lookup = indexedColorSpace.GetLookup(out int count, out colorSpace);
            int pixelCount = width * height;

            int sourceOffset = offset + pixelCount - 1;
            int colorantCount = colorSpace.ColorantCount;
            int destinationOffset = offset + (pixelCount - 1) * colorantCount;

            for (int i = 0; i < pixelCount; i++)
            {
                // The lookup holds colorantCount bytes per entry, so with an RGB base index 2
                // reads bytes 6..8.
                int colorIndex = p[sourceOffset] * colorantCount;
                if (colorIndex + colorantCount <= lookup.Length)
                {
                    for (int j = 0; j < colorantCount; j++)
                    {
                        p[destinationOffset + j] = lookup[colorIndex + j];
                    }
                }
                else
                {
                    for (int j = 0; j < colorantCount; j++)
                    {
                        p[destinationOffset + j] = 0;
                    }
                }
                sourceOffset--;
                destinationOffset -= colorantCount;
            }
        }

        /// <summary>
        /// Chooses the space's Alternate as the target. When there is no Alternate, the samples and
        /// colorSpace are left as they are.
        /// </summary>
        private static void ConvertFromSpecialColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfColorSpace destinationColorSpace = null;
            Action<double[], double[]> converter = null;
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.Separation:
                    destinationColorSpace = ((PdfSeparationColorSpace)colorSpace).Alternate;
                    break;

                case PdfColorSpaceFamily.DeviceN:
                    destinationColorSpace = ((PdfDeviceNColorSpace)colorSpace).Alternate;
                    break;
            }

            if (destinationColorSpace != null)
            {
                if (bitsPerComponent < 8)
                {
                    ExtendBitsPerComponentTo8(p, offset, width, height, 3, bitsPerComponent);
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, 3, bitsPerComponent);
                    bitsPerComponent = 8;
                }

                if (converter == null)
                {
                    throw new NotSupportedException("Separation and DeviceN color spaces are currently not supported.");
                }

                if (bitsPerComponent == 16)
                {
                    Convert16(p, offset, width * height, colorSpace.Range, destinationColorSpace.Range, converter);
                }
                else
                {
                    Convert8(p, offset, width * height, colorSpace.Range, destinationColorSpace.Range, converter);
                }

                colorSpace = destinationColorSpace;
            }
        }

        /// <summary>
        /// Converts CalGray to DeviceGray and CalRGB or Lab to DeviceRGB through each space's
        /// Converter. Samples are decoded to doubles via the space's Range, converted, and then
        /// re-encoded through the target Range.
        /// </summary>
        private static void ConvertFromCIEBasedColorSpace(byte[] p, int offset, int width, int height, ref PdfColorSpace colorSpace, ref int bitsPerComponent)
        {
            PdfColorSpace destinationColorSpace = null;
            Action<double[], double[]> converter = null;
            switch (colorSpace.Family)
            {
                case PdfColorSpaceFamily.CalGray:
                    destinationColorSpace = PdfColorSpace.DeviceGray;
                    converter = ((PdfCalGrayColorSpace)colorSpace).Converter.Convert;
                    break;

                case PdfColorSpaceFamily.CalRGB:
                    destinationColorSpace = PdfColorSpace.DeviceRGB;
                    converter = ((PdfCalRGBColorSpace)colorSpace).Converter.Convert;
                    break;

                case PdfColorSpaceFamily.Lab:
                    destinationColorSpace = PdfColorSpace.DeviceRGB;
                    converter = ((PdfLabColorSpace)colorSpace).Converter.Convert;
                    break;
            }

            if (destinationColorSpace != null)
            {
                if (bitsPerComponent < 8)
                {
                    // Input and output have the same colorant count for each case here, so
                    // unpacking uses the target's count.
                    int colorantCount = destinationColorSpace.Family == PdfColorSpaceFamily.DeviceGray ? 1 : 3;
                    ExtendBitsPerComponentTo8(p, offset, width, height, colorantCount, bitsPerComponent);
                    ConvertExtendedBitsPerComponentTo8(p, offset, width * height, colorantCount, bitsPerComponent);
                    bitsPerComponent = 8;
                }

                if (bitsPerComponent == 16)
                {
                    Convert16(p, offset, width * height, colorSpace.Range, destinationColorSpace.Range, converter);
                }
                else
                {
                    Convert8(p, offset, width * height, colorSpace.Range, destinationColorSpace.Range, converter);
                }

                colorSpace = destinationColorSpace;
            }
        }

        /// <summary>
        /// Splits interleaved RGBA into packed RGB at offset and the alpha bytes at maskOffset.
        /// Walking forward is possible because the 3-byte writes trail the 4-byte reads.
        /// </summary>
        private static void ConvertRgba32ToRgb24AndA8(byte[] p, int offset, int width, int height, int maskOffset)
        {
            int circuts = width * height;
            int sourceOffset = offset;
            int destinationOffset = offset, destinationMaskOffset = maskOffset;
            for (int i = 0; i < circuts; i++)
            {
                p[destinationOffset] = p[sourceOffset];
                p[destinationOffset + 1] = p[sourceOffset + 1];
                p[destinationOffset + 2] = p[sourceOffset + 2];
                p[destinationMaskOffset] = p[sourceOffset + 3];
                sourceOffset += 4;
                destinationOffset += 3;
                destinationMaskOffset++;
            }
        }

        /// <summary>
        /// Converts each 8-bit pixel in place. Each sample is decoded to a double in the input
        /// range, the converter runs, and each result is encoded into the output range. When the
        /// output has more colorants than the input it walks backwards from the last pixel, so
        /// writes never overwrite input not yet read.
        /// </summary>
        private static void Convert8(byte[] p, int offset, int pixelCount, DoubleInterval[] inRange, DoubleInterval[] outRange, Action<double[], double[]> converter)
        {
            CreateConvertInfo(255, inRange, outRange, out ConvertInInfo[] inConvertInfo, out ConvertOutInfo[] outConvertInfo);

            double[] inValueBuffer = new double[inRange.Length];
            double[] outValueBuffer = new double[outRange.Length];

            int inColorCount = inRange.Length;
            int outColorCount = outRange.Length;
            int inOffset, outOffset;
            bool isReversed = inColorCount < outColorCount;

            if (isReversed)
            {
                inOffset = offset + (pixelCount - 1) * inColorCount;
                outOffset = offset + (pixelCount - 1) * outColorCount;
            }
            else
            {
                inOffset = offset;
                outOffset = offset;
            }

            for (int i = 0; i < pixelCount; i++)
            {
                for (int j = 0; j < inConvertInfo.Length; j++)
                {
                    inValueBuffer[j] = inConvertInfo[j].Decode(p[inOffset + j]);
                }

                converter(inValueBuffer, outValueBuffer);

                for (int j = 0; j < outConvertInfo.Length; j++)
                {
                    p[outOffset + j] = (byte)outConvertInfo[j].Encode(outValueBuffer[j]);
                }

                if (isReversed)
                {
                    inOffset -= inColorCount;
                    outOffset -= outColorCount;
                }
                else
                {
                    inOffset += inColorCount;
                    outOffset += outColorCount;
                }
            }
        }

        /// <summary>
        /// Same as Convert8 on big-endian 16-bit samples, using byte strides of twice the colorant
        /// counts to choose the direction.
        /// </summary>
        private static void Convert16(byte[] p, int offset, int pixelCount, DoubleInterval[] inRange, DoubleInterval[] outRange, Action<double[], double[]> converter)
        {
            CreateConvertInfo(65535, inRange, outRange, out ConvertInInfo[] inConvertInfo, out ConvertOutInfo[] outConvertInfo);

            double[] inValueBuffer = new double[inRange.Length];
            double[] outValueBuffer = new double[outRange.Length];

            int inColorantStride = inRange.Length * 2;
            int outColorantStride = outRange.Length * 2;
            int inOffset, outOffset;
            bool isReversed = inColorantStride < outColorantStride;

            if (isReversed)
            {
                inOffset = offset + (pixelCount - 1) * inColorantStride;
                outOffset = offset + (pixelCount - 1) * outColorantStride;
            }
            else
            {
                inOffset = offset;
                outOffset = offset;
            }

            for (int i = 0; i < pixelCount; i++)
            {
                Pixel16BE inPixel = new Pixel16BE(p, inOffset);
                for (int j = 0; j < inConvertInfo.Length; j++)
                {
                    inValueBuffer[j] = inConvertInfo[j].Decode(inPixel.Channel);
                    inPixel.MoveNext();
                }

                converter(inValueBuffer, outValueBuffer);

                Pixel16BE outPixel = new Pixel16BE(p, outOffset);
                for (int j = 0; j < outConvertInfo.Length; j++)
                {
                    outPixel.Channel = outConvertInfo[j].Encode(outValueBuffer[j]);
                    outPixel.MoveNext();
                }

                if (isReversed)
                {
                    inOffset -= inColorantStride;
                    outOffset -= outColorantStride;
                }
                else
                {
                    inOffset += inColorantStride;
                    outOffset += outColorantStride;
                }
            }
        }

        /// <summary>
        /// Input infos map 0..encodedRangeMax onto each input range; output infos map each output
        /// range back onto 0..encodedRangeMax.
        /// </summary>
        private static void CreateConvertInfo(int encodedRangeMax, DoubleInterval[] inRange, DoubleInterval[] outRange, out ConvertInInfo[] inConvertInfo, out ConvertOutInfo[] outConvertInfo)
        {
            Int32Interval encodedRange = new Int32Interval(0, encodedRangeMax, true);

            inConvertInfo = new ConvertInInfo[inRange.Length];

            for (int i = 0; i < inConvertInfo.Length; i++)
            {
                inConvertInfo[i] = new ConvertInInfo(encodedRange, inRange[i]);
            }

            outConvertInfo = new ConvertOutInfo[outRange.Length];
            for (int i = 0; i < outConvertInfo.Length; i++)
            {
                outConvertInfo[i] = new ConvertOutInfo(outRange[i], encodedRange);
            }
        }

        /// <summary>
        /// Maps a raw sample through its decode interval, clamps the result into the color space's
        /// range, rescales it onto the output integer range, rounds and clamps. Example: 8-bit
        /// input with decode [0 0.5] and range [0 1] turns 255 into 0.5, which encodes to 127.5 +
        /// 0.5, truncated to 128.
        /// </summary>
        private readonly struct DecodeInfo
        {
            public DecodeInfo(Int32Interval inRange, DoubleInterval decode, DoubleInterval range, Int32Interval outRange)
            {
                this.inRange = inRange;
                this.range = range;
                this.outRange = outRange;
                this.decodeInterpolation = new InterpolationInfo(decode.Min, decode.Delta / inRange.Delta);
                this.encodeInterpolation = new InterpolationInfo(outRange.Min, outRange.Delta / range.Delta);
            }

            public int Decode(int value)
            {
                return outRange.Coerce((int)(encodeInterpolation.Interpolate(range.Coerce(decodeInterpolation.Interpolate(inRange.Verify(value)))) + 0.5));
            }

            public void Decode(ref byte value)
            {
                // Byte overload for in-place decoding; the result already lies in the output
                // range, so the cast keeps it intact for output ranges up to 255.
                value = (byte)Decode(value);
            }

            private readonly Int32Interval inRange;
            private readonly Int32Interval outRange;
            private readonly DoubleInterval range;
            private readonly InterpolationInfo decodeInterpolation;
            private readonly InterpolationInfo encodeInterpolation;
        }

        /// <summary>
        /// Linear map min + x × factor, shared by the decode, matte and convert helpers.
        /// </summary>
        private readonly struct InterpolationInfo
        {
            public InterpolationInfo(double min, double factor)
            {
                this.min = min;
                this.factor = factor;
            }

            public double Interpolate(double x)
            {
                return this.min + x * this.factor;
            }

            private readonly double min;
            private readonly double factor;
        }

        /// <summary>
        /// Decodes a premultiplied component into its range, removes the matte with (c − m) / alpha
        /// + m, clamps, and re-encodes it. Alpha 0 gives the range minimum instead of dividing by
        /// zero.
        /// </summary>
        private readonly struct MatteInfo
        {
            public MatteInfo(Int32Interval encodedRange, double matte, DoubleInterval range)
            {
                this.encodedRange = encodedRange;
                this.matte = matte;
                this.range = range;
                double factor = range.Delta / encodedRange.Delta;
                this.decodeInterpolation = new InterpolationInfo(range.Min, factor);
                this.encodeInterpolation = new InterpolationInfo(encodedRange.Min, 1.0 / factor);
            }

            public int Unpremul(int value, double alpha)
            {
                return encodedRange.Coerce((int)(encodeInterpolation.Interpolate(alpha == 0 ? range.Min : range.Coerce((range.Verify(decodeInterpolation.Interpolate(encodedRange.Verify(value))) - matte) / alpha + matte)) + 0.5));
            }

            public void Unpremul(ref byte value, double alpha)
            {
                value = (byte)Unpremul(value, alpha);
            }

            private readonly Int32Interval encodedRange;
            private readonly DoubleInterval range;
            private readonly double matte;
            private readonly InterpolationInfo decodeInterpolation;
            private readonly InterpolationInfo encodeInterpolation;
        }

        /// <summary>
        /// Maps an encoded integer onto its color-space range; for example 255 in 0..255 with range
        /// [0 100] gives 100.
        /// </summary>
        private readonly struct ConvertInInfo
        {
            public ConvertInInfo(Int32Interval encodedRange, DoubleInterval range)
            {
                interpolation = new InterpolationInfo(range.Min, range.Delta / encodedRange.Delta);
            }

            public double Decode(int value)
            {
                return this.interpolation.Interpolate(value);
            }

            private readonly InterpolationInfo interpolation;
        }

        /// <summary>
        /// Clamps a converted value into its range, scales it onto the encoded integer range,
        /// rounds to nearest and clamps again.
        /// </summary>
        private readonly struct ConvertOutInfo
        {
            public ConvertOutInfo(DoubleInterval range, Int32Interval encodedRange)
            {
                this.range = range;
                interpolation = new InterpolationInfo(encodedRange.Min, encodedRange.Delta / range.Delta);
                this.encodedRange = encodedRange;
            }
            public int Encode(double value)
            {
                return this.encodedRange.Coerce((int)(this.interpolation.Interpolate(this.range.Coerce(value)) + 0.5));
            }

            private readonly DoubleInterval range;
            private readonly InterpolationInfo interpolation;
            private readonly Int32Interval encodedRange;
        }
    }
}
