/*
 * Turns an encoded raster image held in a stream into the pixel data, colour space, masks and
 * physical size of a PDF image object. Load first tries a format-specific decoder chosen from the
 * stream's detected encoding. If there is none, if it declines or if it throws, the generic
 * BitmapProcessor decodes the stream and the frame goes to a per-format helper. Each helper sets
 * the colour space and bits per component, reads pixels through an optional converter, then calls
 * WriteData to zlib-compress the rows, with a PNG predictor, into the image, its soft mask or its
 * 1-bit mask. options.Version gates 16-bit output and soft masks.
 */
using RalsaLin.Compression;
using RalsaLin.Drawing.Imaging.PixelConverters;
using System;
using System.Buffers;
using System.IO;
using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging.Pdf
{
    internal static class PdfImageLoader
    {
        /// <summary>
        /// Pixel formats requested from ReadPixels together with EndiannessSwap16 and
        /// EndiannessSwap48 when 16-bit gray or 48-bit RGB samples are kept at full depth.
        /// </summary>
        private const BitmapPixelFormat Gray16BigEndian = (BitmapPixelFormat)0x80110;
        private const BitmapPixelFormat Rgb48BigEndian = (BitmapPixelFormat)0x180330;

        public static bool Load(IPdfImage image, Stream stream, IPdfImageLoadOptions options, BitmapProcessor bitmapProcessor, ArrayPool<byte>? arrayPool = null)
        {
            // Without a caller-supplied pool, the read buffers are rented from the shared pool.
            arrayPool ??= ArrayPool<byte>.Shared;

            // Any exception from the specialized path is swallowed so the generic decoder still
            // gets its turn; whatever that path already set is cleared by image.Reset in the
            // fallback.
            try
            {
                if (TryLoadFromSpecializedDecoder(image, CreateSpecializedDecoder(stream), options, arrayPool))
                    return true;
            }
            catch
            {
                // Ignore.
            }

            // The tuple carries image, options and pool as state into the callback, which runs the
            // private Load overload on the decoded BitmapDecoder; its result becomes this method's
            // result.
            return bitmapProcessor.Decode(stream, (image, options, arrayPool), (bitmapDecoder, parameter) => Load(parameter.image, bitmapDecoder, parameter.options, parameter.arrayPool));
        }

        public static IPdfSpecializedBitmapDecoder? CreateSpecializedDecoder(Stream stream)
        {
            // Only PNG, JPEG and JPEG 2000 get a specialized decoder; every other format returns
            // null, which TryLoadFromSpecializedDecoder treats as a decline. For JPEG 2000 the
            // second constructor argument is true only when the detected signature equals the
            // literal given.
            switch (BitmapDecoder.GetEncodingFormat(stream, out string signature))
            {
                case BitmapEncodingFormat.Png:
                    return new PngBitmapDecoder(stream);
                case BitmapEncodingFormat.Jpeg:
                    return new JpegBitmapDecoder(stream);
                case BitmapEncodingFormat.Jpeg2000:
                    return new Jpeg2000BitmapDecoder(stream, signature == "\u00FFO\u00FFQ");
                default:
                    return null;
            }
        }

        private static bool TryLoadFromSpecializedDecoder(IPdfImage image, IPdfSpecializedBitmapDecoder? bitmapDecoder, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            if (bitmapDecoder == null)
                return false;

            // A MinPdfVersion of 0 rejects the decoder outright; otherwise options.Version must
            // reach it, so an image that needs a newer PDF level falls back to the generic path.
            var minPdfVersion = bitmapDecoder.MinPdfVersion;
            if (minPdfVersion == 0 || options.Version < minPdfVersion)
                return false;

            // A frame index the decoder cannot select also declines, before anything is written to
            // image.
            if (!bitmapDecoder.SetFrame(options.FrameIndex))
                return false;

            var width = bitmapDecoder.Width;
            var height = bitmapDecoder.Height;
            image.SetPixelSize(width, height);

            bitmapDecoder.Read(image, options, arrayPool);

            var metadata = bitmapDecoder.XmpMetadata;
            if (options.SetMetadata && metadata != null)
                image.SetMetadata(metadata);

            // Size in points is pixels divided by dots per inch times 72; for example, 600 pixels
            // at 300 dpi gives 144 points. If either DPI is NaN, the size is left unset.
            var dpiX = bitmapDecoder.DpiX;
            var dpiY = bitmapDecoder.DpiY;
            if (!double.IsNaN(dpiX) && !double.IsNaN(dpiY))
                image.SetSize(width / dpiX * 72d, height / dpiY * 72d);

            return true;
        }

        private static bool Load(IPdfImage image, BitmapDecoder bitmapDecoder, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            // Clears anything the specialized decoder set before it declined or threw, since it
            // may already have called SetPixelSize or Read.
            image.Reset();

            var bitmapFrame = bitmapDecoder.Frames[options.FrameIndex];

            var width = bitmapFrame.Width;
            var height = bitmapFrame.Height;
            image.SetPixelSize(width, height);

            var pixelFormat = bitmapFrame.PixelFormat;
            // Each decoded pixel format goes to the helper that keeps as much precision as
            // options.Version allows; any format not listed is read as Bgra32.
            switch (pixelFormat)
            {
                case BitmapPixelFormat.BlackWhite:
                case BitmapPixelFormat.Gray2:
                case BitmapPixelFormat.Gray4:
                case BitmapPixelFormat.Gray8:
                    LoadGray(image, bitmapFrame, pixelFormat, arrayPool);
                    break;
                case BitmapPixelFormat.Gray16:
                    LoadGray16(image, bitmapFrame, options, arrayPool);
                    break;
                case BitmapPixelFormat.Indexed1:
                case BitmapPixelFormat.Indexed2:
                case BitmapPixelFormat.Indexed4:
                case BitmapPixelFormat.Indexed8:
                    LoadIndexed(image, bitmapFrame, pixelFormat, options, arrayPool);
                    break;
                case BitmapPixelFormat.Rgb24:
                    LoadRgb(image, bitmapFrame, arrayPool);
                    break;
                case BitmapPixelFormat.Bgra32:
                case BitmapPixelFormat.Pbgra32:
                    LoadBgra(image, bitmapFrame, pixelFormat, options, arrayPool);
                    break;
                case BitmapPixelFormat.Rgb48:
                    LoadRgb48(image, bitmapFrame, options, arrayPool);
                    break;
                case BitmapPixelFormat.Rgba64:
                case BitmapPixelFormat.Prgba64:
                    LoadRgba64(image, bitmapFrame, pixelFormat, options, arrayPool);
                    break;
                case BitmapPixelFormat.Cmyk32:
                    LoadCmyk(image, bitmapFrame, arrayPool);
                    break;
                default:
                    LoadBgra(image, bitmapFrame, BitmapPixelFormat.Bgra32, options, arrayPool);
                    break;
            }

            var dpiX = bitmapFrame.DpiX;
            var dpiY = bitmapFrame.DpiY;
            if (!double.IsNaN(dpiX) && !double.IsNaN(dpiY))
                image.SetSize(width / dpiX * 72d, height / dpiY * 72d);

            // Unlike the specialized path, this one reports success whenever it returns.
            return true;
        }

        private static void LoadGray(IPdfImage image, BitmapFrame bitmapFrame, BitmapPixelFormat pixelFormat, ArrayPool<byte> arrayPool)
        {
            image.SetColorSpace(ColorSpaceType.Gray, null, bitmapFrame.ColorProfile, false);
            // Bits per component equal the bits per pixel of the gray format being read.
            var bitsPerComponent = pixelFormat.GetBitsPerPixel();
            image.SetBitsPerComponent(bitsPerComponent);
            // Sub-byte depths use predictor 1, which means no PNG filter in WriteData; 8-bit and
            // wider data uses predictor 15.
            bitmapFrame.ReadPixels(buffer => WriteData(image, buffer, bitmapFrame.Height, bitsPerComponent < 8 ? 1 : 15, bitmapFrame.Width, 1, bitsPerComponent), pixelFormat, null, new Int32Rect(), arrayPool);
        }

        private static void LoadGray16(IPdfImage image, BitmapFrame bitmapFrame, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            // 16-bit samples are kept only when options.Version is at least 15; they are read in
            // the big-endian format and byte-swapped. Lower versions reread the frame as Gray8
            // through LoadGray.
            if (options.Version >= 15)
            {
                image.SetColorSpace(ColorSpaceType.Gray, null, bitmapFrame.ColorProfile, false);
                image.SetBitsPerComponent(16);
                bitmapFrame.ReadPixels(buffer => WriteData(image, buffer, bitmapFrame.Height, 15, bitmapFrame.Width, 1, 16), Gray16BigEndian, BitmapPixelFormatConverter.EndiannessSwap16, new Int32Rect(), arrayPool);
            }
            else
            {
                LoadGray(image, bitmapFrame, BitmapPixelFormat.Gray8, arrayPool);
            }
        }

        /// <summary>
        /// Converter for transparent indexed frames: it keeps the packed indices and appends a copy
        /// with one byte per index, so the mask builders can read one index per byte while the
        /// image data stays packed.
        /// </summary>
        private sealed class IndexedToIndexedAndIndexed8Converter : BitmapPixelFormatConverter
        {
            private readonly int bitsPerPixel;

            public IndexedToIndexedAndIndexed8Converter(int bitsPerPixel)
            {
                this.bitsPerPixel = bitsPerPixel;
            }

            /// <summary>
            /// Each row gets width extra bytes, so the buffer holds stride × height packed bytes
            /// followed by width × height bytes for the expanded indices.
            /// </summary>
            public override int GetStride(int width) => BitmapPixelFormatExtensions.GetStride(bitsPerPixel, width) + width;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                // length is the size of the packed block. The block is copied to just past itself,
                // and the IndexedNToIndexed8 converters expand that copy to one byte per index; at
                // 8 bits per pixel the copy already has that form, so no case runs.
                var length = BitmapPixelFormatExtensions.GetStride(bitsPerPixel, width) * height;
                Buffer.BlockCopy(p, offset, p, offset + length, length);
                switch (bitsPerPixel)
                {
                    case 1:
                        Indexed1ToIndexed8.Convert(p, offset + length, width, height);
                        break;
                    case 2:
                        Indexed2ToIndexed8.Convert(p, offset + length, width, height);
                        break;
                    case 4:
                        Indexed4ToIndexed8.Convert(p, offset + length, width, height);
                        break;
                }
            }
        }

        private static void LoadIndexed(IPdfImage image, BitmapFrame bitmapFrame, BitmapPixelFormat pixelFormat, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            var palette = bitmapFrame.Palette;

            var isPaletteTransparent = false;
            // Holds the alpha of each palette entry, and an entry whose ARGB cannot be read counts
            // as opaque (255). Any entry below 255 marks the frame transparent, which switches on
            // the expanding converter passed to ReadPixels.
            var paletteAlpha = Array.ConvertAll(palette, c =>
            {
                if (c.TryGetArgb(out byte a, out _, out _, out _))
                {
                    if (a != 255)
                        isPaletteTransparent = true;

                    return a;
                }

                return (byte)255;
            });

            var bitsPerComponent = pixelFormat.GetBitsPerPixel();
            bitmapFrame.ReadPixels(buffer =>
            {
                var width = bitmapFrame.Width;
                var height = bitmapFrame.Height;

                if (isPaletteTransparent)
                {
                    // p points at the appended one-byte-per-pixel indices, just after the packed
                    // data.
                    var p = buffer.Offset + BitmapPixelFormatExtensions.GetStride(bitsPerComponent, width) * height;
                    // With Version at least 14 and transparency allowed, the indices are turned in
                    // place into alpha bytes and written as an 8-bit soft mask of width × height
                    // bytes.
                    if (options.Version >= 14 && options.AllowTransparency)
                    {
                        image.SetColorSpace(ColorSpaceType.Indexed, palette, bitmapFrame.ColorProfile, false);
                        image.SetBitsPerComponent(bitsPerComponent);

                        var indexed8ToA8Converter = new Indexed8ToA8Converter(paletteAlpha);
                        indexed8ToA8Converter.Convert(buffer.Array!, p, width, height);
                        WriteData(image.SetSoftMask(8), new ArraySegment<byte>(buffer.Array!, p, width * height), height, 15, width, 1, 8);
                    }
                    else
                    {
                        // Otherwise alpha is reduced to a 1-bit mask at p, computed against
                        // BackdropColor or white. The converter's own palette replaces the frame
                        // palette only when a backdrop colour was given, and the mask is written
                        // only if the converter reports one.
                        var backdropColor = options.BackdropColor;
                        var indexed8ToA1Converter = new Indexed8ToA1Converter(palette, paletteAlpha, backdropColor ?? Colors.White);
                        indexed8ToA1Converter.Convert(buffer.Array!, p, width, height);
                        image.SetColorSpace(ColorSpaceType.Indexed, backdropColor.HasValue ? indexed8ToA1Converter.Palette : palette, bitmapFrame.ColorProfile, false);
                        image.SetBitsPerComponent(bitsPerComponent);

                        if (indexed8ToA1Converter.HasMask)
                            WriteData(image.SetMask(), new ArraySegment<byte>(buffer.Array!, p, BitmapPixelFormatExtensions.GetStride(1, width) * height), height, 1, width, 1, 1);
                    }
                }
                else
                {
                    image.SetColorSpace(ColorSpaceType.Indexed, palette, bitmapFrame.ColorProfile, false);
                    image.SetBitsPerComponent(bitsPerComponent);
                }

                // Image data always comes from the packed indices at the start of the buffer, with
                // predictor 1 below 8 bits and 15 at 8 bits.
                WriteData(image, buffer, height, bitsPerComponent < 8 ? 1 : 15, width, 1, bitsPerComponent);
            }, pixelFormat, isPaletteTransparent ? new IndexedToIndexedAndIndexed8Converter(bitsPerComponent) : null, new Int32Rect(), arrayPool);
        }

        private static void LoadRgb(IPdfImage image, BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool)
        {
            // Used for Rgb24 frames and as the fallback for 48-bit RGB below Version 15; pixels
            // are requested as Rgb24 in both cases.
            image.SetColorSpace(ColorSpaceType.Rgb, null, bitmapFrame.ColorProfile, false);
            image.SetBitsPerComponent(8);
            bitmapFrame.ReadPixels(buffer => WriteData(image, buffer, bitmapFrame.Height, 15, bitmapFrame.Width, 3, 8), BitmapPixelFormat.Rgb24, null, new Int32Rect(), arrayPool);
        }

        private static void LoadBgra(IPdfImage image, BitmapFrame bitmapFrame, BitmapPixelFormat pixelFormat, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            image.SetColorSpace(ColorSpaceType.Rgb, null, bitmapFrame.ColorProfile, false);
            image.SetBitsPerComponent(8);

            // Soft masks need Version at least 14 and AllowTransparency; otherwise transparency
            // becomes a 1-bit mask, with colours optionally flattened onto BackdropColor.
            var useSoftMask = options.Version >= 14 && options.AllowTransparency;

            var backdropColor = options.BackdropColor;
            Rgba32ToRgb24WithBackdropColorAndA1Converter? rgba32ToRgb4AndA1 = null;
            BitmapPixelFormatConverter bitmapPixelFormatConverter;
            if (useSoftMask)
            {
                // The soft-mask chain runs Rb32Swap, then splits the pixels into RGB bytes and an
                // 8-bit alpha plane. Premultiplied input is not converted here; SetMatte below
                // flags it instead.
                bitmapPixelFormatConverter =
                    BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rb32Swap, BitmapPixelFormatConverter.Rgba32ToRgb24AndA8);
            }
            else
            {
                // The mask chain sends Pbgra32 input through Pbgra32ToBgra32 first, then Rb32Swap,
                // then the backdrop converter, whose HasMask is read only after the pixels have
                // been converted.
                rgba32ToRgb4AndA1 = new Rgba32ToRgb24WithBackdropColorAndA1Converter(backdropColor.HasValue, backdropColor.GetValueOrDefault());
                bitmapPixelFormatConverter =
                    BitmapPixelFormatConverter.Compose((pixelFormat == BitmapPixelFormat.Pbgra32 ? BitmapPixelFormatConverter.Pbgra32ToBgra32 : null)!, BitmapPixelFormatConverter.Rb32Swap, rgba32ToRgb4AndA1);
            }

            bitmapFrame.ReadPixels(buffer =>
            {
                var width = bitmapFrame.Width;
                var height = bitmapFrame.Height;

                // The alpha or mask plane is read starting 4 × width × height bytes past the
                // buffer start, after the full four-byte-per-pixel area, while the RGB data stays
                // at the start.
                var a32Position = buffer.Offset + 4 * width * height; // BGRA

                if (useSoftMask)
                {
                    var softMask = image.SetSoftMask(8);
                    WriteData(softMask, new ArraySegment<byte>(buffer.Array!, a32Position, width * height), height, 15, width, 1, 8);
                    if (pixelFormat == BitmapPixelFormat.Pbgra32)
                        softMask.SetMatte();
                }
                else if (rgba32ToRgb4AndA1!.HasMask)
                {
                    WriteData(image.SetMask(), new ArraySegment<byte>(buffer.Array!, a32Position, BitmapPixelFormatExtensions.GetStride(1, width) * height), height, 1, width, 1, 1);
                }

                // Colour data is always written as three 8-bit components with predictor 15, after
                // any mask.
                WriteData(image, buffer, height, 15, width, 3, 8);
            }, pixelFormat, bitmapPixelFormatConverter, new Int32Rect(), arrayPool);
        }

        private static void LoadRgb48(IPdfImage image, BitmapFrame bitmapFrame, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            // As in LoadGray16, 16-bit output needs Version 15; lower versions fall back to
            // LoadRgb.
            if (options.Version >= 15)
            {
                image.SetColorSpace(ColorSpaceType.Rgb, null, bitmapFrame.ColorProfile, false);
                image.SetBitsPerComponent(16);
                bitmapFrame.ReadPixels(buffer => WriteData(image, buffer, bitmapFrame.Height, 15, bitmapFrame.Width, 3, 16), Rgb48BigEndian, BitmapPixelFormatConverter.EndiannessSwap48, new Int32Rect(), arrayPool);
            }
            else
            {
                LoadRgb(image, bitmapFrame, arrayPool);
            }
        }

        private static void LoadRgba64(IPdfImage image, BitmapFrame bitmapFrame, BitmapPixelFormat pixelFormat, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
        {
            // Needs Version 15 and AllowTransparency. Bytes are swapped, then split into 16-bit
            // RGB and a 16-bit alpha plane that starts at 8 × width × height bytes and is 2 ×
            // width × height bytes long; Prgba64 data is flagged with SetMatte. In the fallback,
            // LoadBgra may still emit an 8-bit soft mask, for example at Version 14 with
            // transparency allowed.
            if (options.Version >= 15 && options.AllowTransparency)
            {
                image.SetColorSpace(ColorSpaceType.Rgb, null, bitmapFrame.ColorProfile, false);
                image.SetBitsPerComponent(16);
                bitmapFrame.ReadPixels(buffer =>
                {
                    var width = bitmapFrame.Width;
                    var height = bitmapFrame.Height;

                    var softMask = image.SetSoftMask(16);
                    WriteData(softMask, new ArraySegment<byte>(buffer.Array!, buffer.Offset + 8 * width * height, 2 * width * height), height, 15, width, 1, 16);
                    if (pixelFormat == BitmapPixelFormat.Prgba64)
                        softMask.SetMatte();

                    WriteData(image, buffer, height, 15, width, 3, 16);
                }, pixelFormat, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.EndiannessSwap64, BitmapPixelFormatConverter.Rgba64ToRgb48AndA16), new Int32Rect(), arrayPool);
            }
            else
            {
                // Below PDF 1.5, or when transparency is not allowed, the 64-bit image is read as
                // 8-bit BGRA.
                LoadBgra(image, bitmapFrame, BitmapPixelFormat.Bgra32, options, arrayPool);
            }
        }

        private static void LoadCmyk(IPdfImage image, BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool)
        {
            var colorProfile = bitmapFrame.ColorProfile;
            // An embedded profile is kept only when its header declares a CMYK data colour space,
            // so a mismatched profile never goes out with CMYK pixels.
            if (colorProfile != null)
            {
                var profileHeader = new ICCProfileHeader(colorProfile);
                if (profileHeader.DataColorSpaceType != ColorSpaceType.Cmyk)
                    colorProfile = null;
            }

            image.SetColorSpace(ColorSpaceType.Cmyk, null, colorProfile, false);
            image.SetBitsPerComponent(8);
            bitmapFrame.ReadPixels(buffer => WriteData(image, buffer, bitmapFrame.Height, 15, bitmapFrame.Width, 4, 8), BitmapPixelFormat.Cmyk32, null, new Int32Rect(), arrayPool);
        }

        private static void WriteData(IPdfImage image, ArraySegment<byte> buffer, int height, int predictor, int columns, int colors, int bitsPerComponent)
        {
            // length covers height rows at the stride for colors × bitsPerComponent bits per
            // pixel; for example, 3 colours of 16 bits make a 48-bit pixel. Bytes past it, such as
            // an appended mask plane, are not written.
            var length = height * BitmapPixelFormatExtensions.GetStride(colors * bitsPerComponent, columns);
            // The predictor, columns, colours and depth given to OpenWriteFlateDecode describe the
            // filter applied below, so a reader can undo it.
            var flateStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), image.OpenWriteFlateDecode(predictor, columns, colors, bitsPerComponent), false);
            // Predictor values of 1 or less write straight to zlib; larger values are cast to
            // PngFilterType. The using declaration disposes only this outer stream.
            using var predictionStream = predictor <= 1 ? (Stream)flateStream : new PngFilterWriteOnlyStream((PngFilterType)predictor, colors, bitsPerComponent, columns, flateStream, false);
            predictionStream.Write(buffer.Array!, buffer.Offset, length);
        }
    }
}
