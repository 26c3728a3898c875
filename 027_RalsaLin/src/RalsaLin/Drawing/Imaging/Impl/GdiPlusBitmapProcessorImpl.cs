/*
 * Adapts System.Drawing (GDI+) to the library's bitmap processor abstraction: it decodes streams,
 * encodes frames, and edits frames held in GdiPlusBitmapFrame containers. Crop, merge, resize and
 * rotate/flip all go through TryExecuteOperation, which takes the GDI+ Bitmap out of a container,
 * runs a delegate on it and stores the result back, disposing the bitmap it replaces. Decoding
 * creates a GdiPlusBitmapDecoder that owns one GDI+ Bitmap and selects its frames on demand.
 * GdiPlusBitmapEncoder builds a GDI+ Bitmap for each frame written to it and saves the first of
 * them when it is disposed. Static maps in both nested classes translate between library pixel
 * formats, encoding formats and GDI+ ones, using converter chains that include the channel
 * rescalers defined here. The edit methods and TryEncode return false when a container does not
 * hold a GDI+ frame.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

using RalsaLin.Drawing.Imaging.NativeBitmapFrames;
using RalsaLin.Drawing.Imaging.Options;
using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging.Impl
{
    using Bitmap = System.Drawing.Bitmap;
    using Image = System.Drawing.Image;
    using ImageFormat = System.Drawing.Imaging.ImageFormat;
    /// <summary>
    /// GDI+ implementation of BitmapProcessorImpl. Its edit methods change the GDI+ Bitmap stored
    /// inside a GdiPlusBitmapFrame, and replace that bitmap when an operation produces a new one.
    /// </summary>
    internal sealed class GdiPlusBitmapProcessorImpl : BitmapProcessorImpl
    {
        /// <summary>
        /// Equals 65535 / 8192 and maps 8192 onto 65535: 8192 * 7.9998779296875 = 65535. A sample
        /// of 4096 gives 32767.5, which the converters round to 32768 with their + 0.5.
        /// </summary>
        private const double Gray13ToGray16Factor = 7.9998779296875;
        /// <summary>
        /// Equals 8192 / 65535, the inverse of Gray13ToGray16Factor: 65535 * 0.1250019073777371 =
        /// 8192. A sample of 32768 gives about 4096.06, which rounds to 4096.
        /// </summary>
        private const double Gray16ToGray13Factor = 0.1250019073777371;

        /// <summary>
        /// Operation run by TryExecuteOperation. It either changes the given bitmap in place and
        /// hands the same instance back through outBitmap, or returns a new bitmap there. The bool
        /// it returns becomes the operation's result.
        /// </summary>
        private delegate bool TryExecuteDelegate(Bitmap bitmap, out Bitmap outBitmap);

        /// <summary>
        /// Wraps a drawing operation. It creates a blank targetWidth x targetHeight canvas with the
        /// source's pixel format and resolution, lets graphicOperation draw onto it, and passes the
        /// canvas to the general overload as the replacement bitmap.
        /// </summary>
        private bool TryExecuteOperation(IBitmapFrameContainer bitmapFrameContainer, int targetWidth, int targetHeight,
               Func<Graphics, Bitmap, Rectangle, bool> graphicOperation)
        {
            return TryExecuteOperation(bitmapFrameContainer, (Bitmap bitmap, out Bitmap outBitmap) =>
            {
                // The canvas copies the source pixel format, so an indexed source reaches
                // Graphics.FromImage. GDI+ refuses indexed formats there and signals this with an
                // exception.
                outBitmap = new Bitmap(targetWidth, targetHeight, bitmap.PixelFormat);
                // Without this call the canvas would carry GDI+'s default resolution instead of
                // the source's DPI.
                outBitmap.SetResolution(bitmap.HorizontalResolution, bitmap.VerticalResolution);
                using (Graphics graphics = Graphics.FromImage(outBitmap))
                {
                    graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default;
                    // Clearing to transparent fixes the value of any area the operation does not
                    // draw.
                    graphics.Clear(System.Drawing.Color.Transparent);
                    Rectangle resultArea = new Rectangle(0, 0, targetWidth, targetHeight);
                    // resultArea always covers the whole canvas from 0,0, and the operation's
                    // return value becomes TryExecuteOperation's result.
                    return graphicOperation(graphics, bitmap, resultArea);
                }
            });
        }
        /// <summary>
        /// Core of every edit method. It unwraps the GDI+ frame, runs the operation, then stores
        /// the output back into the same frame object, so callers keep using their existing
        /// container.
        /// </summary>
        private bool TryExecuteOperation(IBitmapFrameContainer bitmapFrameContainer, TryExecuteDelegate bitmapOperation)
        {
            // A container holding a frame from another processor yields false before anything is
            // touched.
            if (!bitmapFrameContainer.TryGetAs(out GdiPlusBitmapFrame gdiPlusBitmapFrame))
            {
                return false;
            }
            Bitmap bitmap = gdiPlusBitmapFrame.Bitmap;
            bool result = bitmapOperation(bitmap, out Bitmap outBitmap);
            // Operations that edit in place return the input, which must stay alive. Only a
            // replaced input is disposed, because the frame will no longer reference it.
            if (bitmap != outBitmap)
            {
                bitmap.Dispose();
            }
            // Because this assignment comes after the dispose, the frame ends up referencing only
            // the live output bitmap.
            gdiPlusBitmapFrame.Bitmap = outBitmap;
            return result;
        }
        /// <summary>
        /// Accepts a decode request unless the format is Gif. On the first attempt (TryCount 0) it
        /// also refuses when GDI+ has no decoder for the format, or when the encoder map has no
        /// entry for that format and requested pixel format. On later attempts only the Gif check
        /// applies.
        /// </summary>
        public override bool TryDecode(DecodeImageOptions options, out BitmapDecoder result)
        {
            result = null;
            if (options.BitmapEncodingFormat == BitmapEncodingFormat.Gif)
            {
                return false;
            }
            // Three lookups run in order: a GDI+ decoder for the format, the per-format pixel map,
            // then the requested pixel format inside that map. Only Bmp, Jpeg, Png, Tiff and
            // Unknown have per-format maps, so Icon, Emf or Wmf input fails here on the first
            // attempt. Unknown already fails the decoder lookup.
            if (options.TryCount == 0 && (!GdiPlusBitmapEncoder.decodingFormatMap.TryGetValue(options.BitmapEncodingFormat, out var _) ||
                !GdiPlusBitmapEncoder.toNativePixelFormatMap.TryGetValue(options.BitmapEncodingFormat, out var bitmapPixelFormatMap) ||
                !bitmapPixelFormatMap.TryGetValue(options.BitmapPixelFormat, out var _)))
            {
                return false;
            }
            // Only InputStream is taken from options. The requested pixel format is not applied
            // here.
            result = CreateDecoder(options.InputStream);
            return true;
        }
        /// <summary>
        /// Writes every frame in options to OutputStream. One frame is written with a plain Save.
        /// Several frames use GDI+'s multi-frame session: Save with MultiFrame, then a SaveAdd for
        /// each further frame, then a Flush.
        /// </summary>
        public override bool TryEncode(EncodeImageOptions options)
        {
            // Multi-frame output is limited to Gif and Tiff, while a single-frame request in any
            // format passes.
            if (options.BitmapFrameContainers.Count > 1 && options.BitmapEncodingFormat != BitmapEncodingFormat.Gif && options.BitmapEncodingFormat != BitmapEncodingFormat.Tiff)
            {
                return false;
            }
            List<GdiPlusBitmapFrame> list = new List<GdiPlusBitmapFrame>();
            foreach (IBitmapFrameContainer bitmapFrameContainer in options.BitmapFrameContainers)
            {
                // Every frame must be a GDI+ frame. A single foreign frame makes the whole call
                // return false before anything is written.
                if (!bitmapFrameContainer.TryGetAs(out GdiPlusBitmapFrame item))
                {
                    return false;
                }
                list.Add(item);
            }
            // An empty frame collection passes the count check above and makes this index throw
            // ArgumentOutOfRangeException.
            GdiPlusBitmapFrame firstGdiPlusBitmapFrame = list[0];
            // Throws KeyNotFoundException when no installed GDI+ encoder maps to the format;
            // CanEncodeTo checks the same map.
            ImageCodecInfo imageCodecInfo = GdiPlusBitmapEncoder.encodingFormatMap[options.BitmapEncodingFormat];
            if (list.Count == 1)
            {
                // Null parameters let the codec use its defaults. The frame's own bitmap is
                // written directly, without the clone used for multiple frames.
                firstGdiPlusBitmapFrame.Bitmap.Save(options.OutputStream, imageCodecInfo, null);
                return true;
            }
            // Parameters for the first frame: no compression plus MultiFrame. MultiFrame opens a
            // save session that the later SaveAdd calls extend.
            EncoderParameters firstEncoderParameters = new EncoderParameters(2);
            firstEncoderParameters.Param[0] = new EncoderParameter(Encoder.Compression, (long)EncoderValue.CompressionNone);
            firstEncoderParameters.Param[1] = new EncoderParameter(Encoder.SaveFlag, (long)EncoderValue.MultiFrame);
            EncoderValue encoderValue;
            // Picks the dimension the extra frames are added along: time for Gif, page for Tiff.
            // The check at the top of the method lets only these two formats reach this point with
            // more than one frame.
            switch (options.BitmapEncodingFormat)
            {
                case BitmapEncodingFormat.Gif:
                    encoderValue = EncoderValue.FrameDimensionTime;
                    break;
                case BitmapEncodingFormat.Tiff:
                    encoderValue = EncoderValue.FrameDimensionPage;
                    break;
                default:
                    throw new NotSupportedException();
            }
            EncoderValue encoderValue2 = encoderValue;
            EncoderParameters otherEncoderParameters = new EncoderParameters(2);
            otherEncoderParameters.Param[0] = new EncoderParameter(Encoder.Compression, (long)EncoderValue.CompressionNone);
            otherEncoderParameters.Param[1] = new EncoderParameter(Encoder.SaveFlag, (long)encoderValue2);
            // A parameter set holding only Flush, used to close the session once all frames have
            // been added.
            EncoderParameters encoderParameters2 = new EncoderParameters(1);
            encoderParameters2.Param[0] = new EncoderParameter(Encoder.SaveFlag, (long)EncoderValue.Flush);
            // The session runs on a copy of the first frame's bitmap, and that copy is disposed
            // after the Flush. As a result the session does not live on the bitmap the frame still
            // holds.
            using (Bitmap bitmap = (Bitmap)firstGdiPlusBitmapFrame.Bitmap.Clone())
            {
                bitmap.Save(options.OutputStream, imageCodecInfo, firstEncoderParameters);
                foreach (GdiPlusBitmapFrame otherGdiPlusBitmapFrame in list.Skip(1))
                {
                    // Each remaining frame is appended in list order, so the output's frame order
                    // matches BitmapFrameContainers.
                    bitmap.SaveAdd(otherGdiPlusBitmapFrame.Bitmap, otherEncoderParameters);
                }
                // The SaveAdd overload without an image, called with Flush, ends the session and
                // completes the output.
                bitmap.SaveAdd(encoderParameters2);
            }

            return true;
        }

        /// <summary>
        /// Replaces the frame's bitmap with the region at TargetX, TargetY of size TargetWidth x
        /// TargetHeight, keeping the pixel format. A region that reaches outside the bitmap makes
        /// Clone throw rather than return false.
        /// </summary>
        public override bool TryCrop(CropImageOptions options)
        {
            return TryExecuteOperation(options.BitmapFrameContainer, (Bitmap bitmap, out Bitmap outBitmap) =>
            {
                Rectangle cropRectangle = new Rectangle(options.TargetX, options.TargetY, options.TargetWidth, options.TargetHeight);
                outBitmap = bitmap.Clone(cropRectangle, bitmap.PixelFormat);
                return true;
            });
        }
        /// <summary>
        /// Draws BitmapFrameContainerToAdd over the current frame on a canvas sized to the current
        /// frame. The overlay keeps its own size and starts at the top-left corner, so any part
        /// beyond the canvas is clipped. For example, a 50x50 base with an 80x20 overlay stays
        /// 50x50 and shows the overlay's first 50 columns.
        /// </summary>
        public override bool TryMerge(MergeImageOptions options)
        {
            return TryExecuteOperation(options.BitmapFrameContainer, options.BitmapFrameContainer.BitmapFrame.Width, options.BitmapFrameContainer.BitmapFrame.Height, (Graphics graphics, Bitmap bitmap, Rectangle resultArea) =>
            {
                // The overlay must also be a GDI+ frame; otherwise the operation's result is
                // false.
                if (!options.BitmapFrameContainerToAdd.TryGetAs(out GdiPlusBitmapFrame gdiPlusBitmapFrame))
                {
                    return false;
                }
                // The base is drawn first, at its own pixel size, so the overlay lands on top of
                // it.
                graphics.DrawImage(bitmap, 0, 0, bitmap.Width, bitmap.Height);
                graphics.DrawImage(gdiPlusBitmapFrame.Bitmap, 0, 0, gdiPlusBitmapFrame.Width, gdiPlusBitmapFrame.Height);
                return true;
            });
        }

        /// <summary>
        /// Scales the frame to TargetWidth x TargetHeight and keeps the original pixel format.
        /// </summary>
        public override bool TryResize(ResizeImageOptions options)
        {
            return TryExecuteOperation(options.BitmapFrameContainer, (Bitmap bitmap, out Bitmap outBitmap) =>
            {
                // The Bitmap(Image, width, height) constructor chooses its own pixel format, which
                // may differ from the source's.
                Bitmap newBitmap = new Bitmap(bitmap, options.TargetWidth, options.TargetHeight);
                // When the formats already match, the scaled bitmap is used directly and nothing
                // is cloned.
                if (newBitmap.PixelFormat == bitmap.PixelFormat)
                {
                    outBitmap = newBitmap;
                    return true;
                }

                // Otherwise a full-size Clone converts the scaled bitmap back into the source's
                // format, and the intermediate bitmap is disposed when the using block ends.
                using (newBitmap)
                {
                    Rectangle bounds = new Rectangle(0, 0, options.TargetWidth, options.TargetHeight);
                    outBitmap = newBitmap.Clone(bounds, bitmap.PixelFormat);
                    return true;
                }
            });
        }

        /// <summary>
        /// Rotates or flips in place. The library enum is cast straight to
        /// System.Drawing.RotateFlipType, so the two enums must share numeric values.
        /// </summary>
        public override bool TryRotateFlip(RotateFlipImageOptions options)
        {
            return TryExecuteOperation(options.BitmapFrameContainer, (Bitmap bitmap, out Bitmap outBitmap) =>
            {
                bitmap.RotateFlip((System.Drawing.RotateFlipType)options.RotateFlipType);
                // Handing back the same instance keeps TryExecuteOperation from disposing it.
                outBitmap = bitmap;
                return true;
            });
        }

        public override string Name => "System.Drawing";

        public override string Link => "https://docs.microsoft.com/en-us/dotnet/api/system.drawing";

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly bool isWindows = true;

        /// <summary>
        /// Loads the stream into a GDI+ Bitmap without color management and passes it, with the
        /// detected format, to a decoder. The decoder takes ownership of the bitmap and disposes
        /// it. GDI+ needs the stream kept open for as long as that bitmap lives.
        /// </summary>
        public override BitmapDecoder CreateDecoder(Stream stream)
        {
            Bitmap nativeBitmap = new Bitmap(stream, false);
            return new GdiPlusBitmapDecoder(stream, GdiPlusBitmapDecoder.GetEncodingFormat(nativeBitmap), nativeBitmap);
        }

        /// <summary>
        /// True only when an installed GDI+ encoder was mapped to the format when
        /// GdiPlusBitmapEncoder was initialized.
        /// </summary>
        public override bool CanEncodeTo(BitmapEncodingFormat encodingFormat)
        {
            return GdiPlusBitmapEncoder.encodingFormatMap.ContainsKey(encodingFormat);
        }

        /// <summary>
        /// The encoder only stores the stream and format here. Its own output is written in its
        /// Dispose.
        /// </summary>
        public override BitmapEncoder CreateEncoder(Stream stream, BitmapEncodingFormat encodingFormat)
        {
            return new GdiPlusBitmapEncoder(stream, encodingFormat);
        }

        /// <summary>
        /// Returns either the input stream rewound to 0, or a new MemoryStream holding a smaller
        /// copy in the source's raw format. ShouldShrink makes the decision and supplies the new
        /// size and a quality value. The caller owns whichever stream comes back. The input must be
        /// seekable, because Position is reset.
        /// </summary>
        public override Stream Shrink(Stream stream, double width, double height, double dpi)
        {
            // The bitmap is opened with color management turned on.
            using (Bitmap bitmap = new Bitmap(stream, true))
            {
                // Reading the stream into the bitmap moved its position. Rewinding here means the
                // unchanged stream returned below starts at its beginning.
                stream.Position = 0;
                if (ShouldShrink(bitmap.Width, bitmap.Height, width, height, dpi, out int newWidth, out int newHeight, out double quality))
                {
                    // The target is always 32bpp ARGB and gets the requested dpi on both axes,
                    // whatever the source format.
                    using (Bitmap targetBitmap = new Bitmap(newWidth, newHeight, PixelFormat.Format32bppArgb))
                    {
                        float dpiFloat = (float)dpi;
                        targetBitmap.SetResolution(dpiFloat, dpiFloat);
                        using (Graphics graphics = Graphics.FromImage(targetBitmap))
                        {
                            // A quality above 0.5 selects plain bilinear; 0.5 or less selects
                            // high-quality bilinear.
                            graphics.InterpolationMode = quality > 0.5 ? System.Drawing.Drawing2D.InterpolationMode.Bilinear : System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
                            graphics.Clear(System.Drawing.Color.Transparent);
                            graphics.DrawImage(bitmap, 0, 0, newWidth, newHeight);
                            MemoryStream outStream = new MemoryStream();
                            // Saving with the source's RawFormat keeps the container format, so a
                            // PNG input gives PNG output.
                            targetBitmap.Save(outStream, bitmap.RawFormat);
                            // Rewound so the caller reads from the start. The MemoryStream is not
                            // disposed here and belongs to the caller.
                            outStream.Position = 0;
                            return outStream;
                        }
                    }
                }
                else
                {
                    // No shrink is needed, so the original stream, already rewound, is returned
                    // unchanged. The using block still disposes the decoded bitmap.
                    return stream;
                }
            }
        }

        /// <summary>
        /// Renders a metafile stream to PNG in a MemoryStream at 96 dpi times scaleFactor. Any
        /// exception, including one raised for input that is not a metafile, yields false with
        /// outStream set to null.
        /// </summary>
        public override bool TryRasterizeMetafile(Stream stream, double scaleFactor, out Stream outStream)
        {
            // A stream that cannot seek is read from its current position.
            if (stream.CanSeek)
            {
                stream.Seek(0, SeekOrigin.Begin);
            }
            Bitmap bitmap = null;
            try
            {
                using (Metafile metafile = new Metafile(stream))
                {
                    float dpiX = 96f, dpiY = 96f;
                    // Converts the metafile's width to inches, then to 96-dpi pixels, rounding
                    // with + 0.5 and truncation. Example: a Width of 1200 at 300 dpi is 4 inches,
                    // or 384 px at 96 dpi. A scaleFactor of 1.5 gives 576, then 576.5 after the
                    // offset, which truncates to 576.
                    int rasterWidth = (int)(metafile.Width / metafile.HorizontalResolution * dpiX * scaleFactor + 0.5);
                    int rasterHeight = (int)(metafile.Height / metafile.VerticalResolution * dpiY * scaleFactor + 0.5);
                    // A zero or negative size makes this constructor throw, which ends as a false
                    // result.
                    bitmap = new Bitmap(rasterWidth, rasterHeight);
                    bitmap.SetResolution(dpiX, dpiY);
                    using (Graphics graphics = Graphics.FromImage(bitmap))
                    {
                        // Drawing into the full rectangle scales the metafile to the computed
                        // raster size.
                        graphics.DrawImage(metafile, new Rectangle(0, 0, rasterWidth, rasterHeight));
                    }
                }
                outStream = new MemoryStream();
                // The output is PNG whatever the metafile's own format.
                bitmap.Save(outStream, ImageFormat.Png);
                outStream.Position = 0;
                return true;
            }
            catch
            {
                // outStream is set to null here even if a MemoryStream was created before the
                // failure.
                outStream = null;
                return false;
            }
            finally
            {
                // The bitmap is disposed on both paths. After a successful Save its content
                // already lives in outStream.
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }

        /// <summary>
        /// Shared converter instances used in the decoder and encoder pixel-format maps. Each one
        /// rescales every 16-bit channel of the buffer in place.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Gray13ToGray16 = new Gray13ToGray16Converter();
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Gray16ToGray13 = new Gray16ToGray13Converter();
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Bgr13ToBgr16 = new Bgr13ToBgr16Converter();
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Bgr16ToBgr13 = new Bgr16ToBgr13Converter();
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Bgra13ToBgra16 = new Bgra13ToBgra16Converter();
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly BitmapPixelFormatConverter Bgra16ToBgra13 = new Bgra16ToBgra13Converter();

        /// <summary>
        /// Scales each little-endian 16-bit gray sample by Gray13ToGray16Factor, in place. The
        /// result fits a ushort only for samples up to 8192. Above that, the cast's result is
        /// unspecified in C#'s default unchecked context.
        /// </summary>
        private sealed class Gray13ToGray16Converter : BitmapPixelFormatConverter
        {
            /// <summary>
            /// Two bytes per pixel, holding one 16-bit channel.
            /// </summary>
            protected override int BitsPerPixel => 16;
            public override BitmapPixelFormat ResultBitmapPixelFormat => BitmapPixelFormat.Gray16;

            /// <summary>
            /// Walks width * height pixels from offset as one packed run. Rows are not treated
            /// separately, so any row padding in the region would be processed as pixel data.
            /// </summary>
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    // Low byte comes first. For example, bytes 0x00, 0x10 form 4096, which scales
                    // to 32768 and is written back as 0x00, 0x80.
                    ref byte low = ref p[offset++];
                    ref byte high = ref p[offset++];
                    ushort value = (ushort)(((high << 8 | low) * Gray13ToGray16Factor) + 0.5);
                    low = (byte)value;
                    high = (byte)(value >> 8);
                }
            }
        }

        /// <summary>
        /// Inverse of Gray13ToGray16Converter: each 16-bit sample is scaled by Gray16ToGray13Factor
        /// and rounded, so 65535 becomes 8192 and 32768 becomes 4096.
        /// </summary>
        private sealed class Gray16ToGray13Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 16;

            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    ref byte low = ref p[offset++];
                    ref byte high = ref p[offset++];
                    ushort value = (ushort)(((high << 8 | low) * Gray16ToGray13Factor) + 0.5);
                    low = (byte)value;
                    high = (byte)(value >> 8);
                }
            }
        }

        /// <summary>
        /// Applies the same rescaling as Gray13ToGray16Converter to each of the three 16-bit
        /// channels of a 48-bit pixel, one after another, without regard to channel order.
        /// </summary>
        private sealed class Bgr13ToBgr16Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    ref byte firstLow = ref p[offset++];
                    ref byte firstHigh = ref p[offset++];
                    ushort value = (ushort)(((firstHigh << 8 | firstLow) * Gray13ToGray16Factor) + 0.5);
                    firstLow = (byte)value;
                    firstHigh = (byte)(value >> 8);

                    ref byte secondLow = ref p[offset++];
                    ref byte secondHigh = ref p[offset++];
                    value = (ushort)(((secondHigh << 8 | secondLow) * Gray13ToGray16Factor) + 0.5);
                    secondLow = (byte)value;
                    secondHigh = (byte)(value >> 8);

                    ref byte thirdLow = ref p[offset++];
                    ref byte thirdHigh = ref p[offset++];
                    value = (ushort)(((thirdHigh << 8 | thirdLow) * Gray13ToGray16Factor) + 0.5);
                    thirdLow = (byte)value;
                    thirdHigh = (byte)(value >> 8);

                }
            }
        }

        /// <summary>
        /// Three-channel inverse: each 16-bit channel of a 48-bit pixel is scaled by
        /// Gray16ToGray13Factor and rounded, so 65535 becomes 8192.
        /// </summary>
        private sealed class Bgr16ToBgr13Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 48;
            public override void Convert(byte[] p, int offset, int width, int height)
            {
                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    ref byte firstLow = ref p[offset++];
                    ref byte firstHigh = ref p[offset++];
                    ushort value = (ushort)(((firstHigh << 8 | firstLow) * Gray16ToGray13Factor) + 0.5);
                    firstLow = (byte)value;
                    firstHigh = (byte)(value >> 8);

                    ref byte secondLow = ref p[offset++];
                    ref byte secondHigh = ref p[offset++];
                    value = (ushort)(((secondHigh << 8 | secondLow) * Gray16ToGray13Factor) + 0.5);
                    secondLow = (byte)value;
                    secondHigh = (byte)(value >> 8);

                    ref byte thirdLow = ref p[offset++];
                    ref byte thirdHigh = ref p[offset++];
                    value = (ushort)(((thirdHigh << 8 | thirdLow) * Gray16ToGray13Factor) + 0.5);
                    thirdLow = (byte)value;
                    thirdHigh = (byte)(value >> 8);

                }
            }
        }

        /// <summary>
        /// Four-channel variant: all four 16-bit channels of a 64-bit pixel, the fourth included,
        /// are scaled up by Gray13ToGray16Factor.
        /// </summary>
        private sealed class Bgra13ToBgra16Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override void Convert(byte[] p, int offset, int width, int height)
            {

                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    ref byte firstLow = ref p[offset++];
                    ref byte firstHigh = ref p[offset++];
                    ushort value = (ushort)(((firstHigh << 8 | firstLow) * Gray13ToGray16Factor) + 0.5);
                    firstLow = (byte)value;
                    firstHigh = (byte)(value >> 8);

                    ref byte secondLow = ref p[offset++];
                    ref byte secondHigh = ref p[offset++];
                    value = (ushort)(((secondHigh << 8 | secondLow) * Gray13ToGray16Factor) + 0.5);
                    secondLow = (byte)value;
                    secondHigh = (byte)(value >> 8);

                    ref byte thirdLow = ref p[offset++];
                    ref byte thirdHigh = ref p[offset++];
                    value = (ushort)(((thirdHigh << 8 | thirdLow) * Gray13ToGray16Factor) + 0.5);
                    thirdLow = (byte)value;
                    thirdHigh = (byte)(value >> 8);

                    ref byte fourthLow = ref p[offset++];
                    ref byte fourthHigh = ref p[offset++];
                    value = (ushort)(((fourthHigh << 8 | fourthLow) * Gray13ToGray16Factor) + 0.5);
                    fourthLow = (byte)value;
                    fourthHigh = (byte)(value >> 8);

                }
            }
        }

        /// <summary>
        /// Four-channel inverse: every 16-bit channel of a 64-bit pixel, the fourth included, is
        /// scaled down by Gray16ToGray13Factor and rounded.
        /// </summary>
        private sealed class Bgra16ToBgra13Converter : BitmapPixelFormatConverter
        {
            protected override int BitsPerPixel => 64;
            public override void Convert(byte[] p, int offset, int width, int height)
            {

                for (int _i = 0, pixelCount = width * height; _i < pixelCount; _i++)
                {
                    ref byte firstLow = ref p[offset++];
                    ref byte firstHigh = ref p[offset++];
                    ushort value = (ushort)(((firstHigh << 8 | firstLow) * Gray16ToGray13Factor) + 0.5);
                    firstLow = (byte)value;
                    firstHigh = (byte)(value >> 8);

                    ref byte secondLow = ref p[offset++];
                    ref byte secondHigh = ref p[offset++];
                    value = (ushort)(((secondHigh << 8 | secondLow) * Gray16ToGray13Factor) + 0.5);
                    secondLow = (byte)value;
                    secondHigh = (byte)(value >> 8);

                    ref byte thirdLow = ref p[offset++];
                    ref byte thirdHigh = ref p[offset++];
                    value = (ushort)(((thirdHigh << 8 | thirdLow) * Gray16ToGray13Factor) + 0.5);
                    thirdLow = (byte)value;
                    thirdHigh = (byte)(value >> 8);

                    ref byte fourthLow = ref p[offset++];
                    ref byte fourthHigh = ref p[offset++];
                    value = (ushort)(((fourthHigh << 8 | fourthLow) * Gray16ToGray13Factor) + 0.5);
                    fourthLow = (byte)value;
                    fourthHigh = (byte)(value >> 8);

                }
            }
        }

        /// <summary>
        /// Encoder that turns each written frame into a GDI+ Bitmap. The first of these is kept and
        /// saved to Stream when the encoder is disposed.
        /// </summary>
        internal sealed class GdiPlusBitmapEncoder : BitmapEncoder<PixelFormat>
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<BitmapEncodingFormat, ImageCodecInfo> encodingFormatMap;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<BitmapEncodingFormat, ImageCodecInfo> decodingFormatMap;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>> toNativePixelFormatMap;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private Bitmap nativeBitmap;

            static GdiPlusBitmapEncoder()
            {
                // Keys each installed GDI+ encoder by the library format its FormatID maps to in
                // the decoder's GUID table. A FormatID missing from that table, or two codecs
                // mapping to the same format, makes the type initializer throw.
                encodingFormatMap = ImageCodecInfo.GetImageEncoders().ToDictionary(imageCodecInfo => GdiPlusBitmapDecoder.encodingFormatMap[imageCodecInfo.FormatID]);
                // Built the same way from the installed decoders. TryDecode consults this map on
                // the first attempt.
                decodingFormatMap = ImageCodecInfo.GetImageDecoders().ToDictionary(imageCodecInfo => GdiPlusBitmapDecoder.encodingFormatMap[imageCodecInfo.FormatID]);
                // For each output format, gives the GDI+ pixel format that each library pixel
                // format is written as, and lists a converter chain for entries that need one.
                toNativePixelFormatMap = new Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>>
                {
                    {
                        BitmapEncodingFormat.Bmp,
                        new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
                        {
                            { BitmapPixelFormat.Pbgra32, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Pbgra32ToBgra32 },
                            { BitmapPixelFormat.Rgba64, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) },
                            { BitmapPixelFormat.Prgba64, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) }
                        }
                    },
                    {
                        BitmapEncodingFormat.Jpeg,
                        new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
                        {
                            { BitmapPixelFormat.Pbgra32, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Pbgra32ToBgra32 }
                        }
                    },
                    {
                        BitmapEncodingFormat.Png,
                        new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
                        {
                            { BitmapPixelFormat.Rgb48, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgb48ToRgb24, BitmapPixelFormatConverter.Rb24Swap) },
                            { BitmapPixelFormat.Rgba64, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) },
                            { BitmapPixelFormat.Prgba64, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) }
                        }
                    },
                    {
                        BitmapEncodingFormat.Tiff,
                        new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
                        {
                            { BitmapPixelFormat.Indexed1, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed1ToBgra32 }
                        }
                    },
                    {
                        // Supports everything else...
                        BitmapEncodingFormat.Unknown,
                        new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
                        {
                            { BitmapPixelFormat.BlackWhite, PixelFormat.Format1bppIndexed },
                            { BitmapPixelFormat.Gray2, PixelFormat.Format4bppIndexed, BitmapPixelFormatConverter.Gray2ToGray4 },
                            { BitmapPixelFormat.Gray4, PixelFormat.Format4bppIndexed },
                            { BitmapPixelFormat.Gray8, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray8ToBgra32, BitmapPixelFormatConverter.Rgb32ToRgb24) },
                            { BitmapPixelFormat.Gray16, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Gray16ToGray8, BitmapPixelFormatConverter.Gray8ToBgra32, BitmapPixelFormatConverter.Rgb32ToRgb24) },
                            { BitmapPixelFormat.Indexed1, PixelFormat.Format1bppIndexed },
                            { BitmapPixelFormat.Indexed2, PixelFormat.Format4bppIndexed, BitmapPixelFormatConverter.Indexed2ToIndexed4 },
                            { BitmapPixelFormat.Indexed4, PixelFormat.Format4bppIndexed },
                            { BitmapPixelFormat.Indexed8, PixelFormat.Format32bppArgb, BitmapPixelFormatConverter.Indexed8ToBgra32 },
                            { BitmapPixelFormat.Rgb24, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Rb24Swap },
                            { BitmapPixelFormat.Bgra32, PixelFormat.Format32bppArgb },
                            { BitmapPixelFormat.Pbgra32, PixelFormat.Format32bppPArgb },
                            { BitmapPixelFormat.Rgb48, PixelFormat.Format48bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgb48ToLinearGamma, Bgr16ToBgr13, BitmapPixelFormatConverter.Rb48Swap) },
                            { BitmapPixelFormat.Rgba64, PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgba64ToLinearGamma, Bgra16ToBgra13, BitmapPixelFormatConverter.Rb64Swap) },
                            { BitmapPixelFormat.Prgba64, PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.Rgba64ToLinearGamma, Bgra16ToBgra13, BitmapPixelFormatConverter.Rb64Swap) },
                            { BitmapPixelFormat.Cmyk32, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rgb32ToRgb24, BitmapPixelFormatConverter.Rb24Swap) }
                        }
                    }
                };
            }

            internal GdiPlusBitmapEncoder(Stream stream, BitmapEncodingFormat encodingFormat) : base(stream, encodingFormat)
            {
            }

            protected override IDictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>> ToNativePixelFormatMap => toNativePixelFormatMap;

            /// <summary>
            /// Bits per pixel as GDI+ reports them, for example 24 for Format24bppRgb and 64 for
            /// Format64bppArgb.
            /// </summary>
            protected override int GetBitsPerPixel(PixelFormat pixelFormat)
            {
                return Image.GetPixelFormatSize(pixelFormat);
            }

            /// <summary>
            /// Builds a GDI+ bitmap in destinationPixelFormat and fills it from buffer, whose rows
            /// are laid out in sourcePixelFormat. GDI+ converts between the two formats while
            /// copying.
            /// </summary>
            protected override void WriteFrameNative(BitmapFrame bitmapFrame, ArraySegment<byte> buffer, PixelFormat sourcePixelFormat, PixelFormat destinationPixelFormat)
            {
                int bitmapWidth = bitmapFrame.Width, bitmapHeight = bitmapFrame.Height;
                Bitmap bitmap = new Bitmap(bitmapWidth, bitmapHeight, destinationPixelFormat);
                double dpiX = bitmapFrame.DpiX, dpiY = bitmapFrame.DpiY;
                // When both DPI values are NaN the bitmap keeps GDI+'s default resolution. When
                // only one is NaN, that axis gets 144.
                if (!(double.IsNaN(dpiX) && double.IsNaN(dpiY)))
                {
                    bitmap.SetResolution(double.IsNaN(dpiX) ? 144f : (float)dpiX,
                        double.IsNaN(dpiY) ? 144f : (float)dpiY);
                }
                // Palette and color profile are applied before the pixels are written. SetPalette
                // acts only on indexed formats.
                SetPalette(bitmap, bitmapFrame.Palette);
                SetColorProfile(bitmap, bitmapFrame.ColorProfile);

                // The first frame becomes the bitmap saved in Dispose. Because it is stored by
                // reference, the pixel data written below still ends up in it.
                if (nativeBitmap == null)
                {
                    nativeBitmap = bitmap;
                }
                else if (nativeBitmap.FrameDimensionsList.Length == 1)
                {
                    EncoderParameters frameDimension = new EncoderParameters(2);
                    frameDimension.Param[0] = new EncoderParameter(Encoder.SaveFlag, (long)EncoderValue.MultiFrame);
                    frameDimension.Param[1] = new EncoderParameter(Encoder.Quality, (long)2);
                }
                else 
                {
                    EncoderParameters frameDimension = new EncoderParameters(1);
                    frameDimension.Param[0] = new EncoderParameter(Encoder.SaveFlag, (long)EncoderValue.FrameDimensionPage);
                    nativeBitmap.SaveAdd(bitmap, frameDimension);
                }
                // Row size in bytes for the source layout at this width. The same value is passed
                // as Stride, so the buffer's rows must follow that size.
                int stride = Image.GetPixelFormatSize(sourcePixelFormat).GetStride(bitmapWidth);
                if (isWindows || stride % sizeof(int) == 0)
                {
                    // Pinning fixes the managed buffer's address for GDI+. The pin is released
                    // only after UnlockBits, which is when GDI+ reads the buffer.
                    using (BufferPinner bufferPinner = PinBuffer(buffer.Array, buffer.Offset, out IntPtr scan0))
                    {
                        BitmapData bitmapData = new BitmapData()
                        {
                            Width = bitmapWidth,
                            Height = bitmapHeight,
                            Stride = stride,
                            PixelFormat = sourcePixelFormat,
                            Scan0 = scan0
                        };
                        try
                        {
                            // With UserInputBuffer and WriteOnly, GDI+ uses the caller's buffer
                            // described by bitmapData as the locked region. UnlockBits then copies
                            // it into the bitmap, converting from sourcePixelFormat.
                            bitmap.LockBits(new Rectangle(0, 0, bitmapWidth, bitmapHeight), ImageLockMode.WriteOnly | ImageLockMode.UserInputBuffer, sourcePixelFormat, bitmapData);
                        }
                        finally
                        {
                            bitmap.UnlockBits(bitmapData);
                        }
                    }
                }
                else
                {
                    BitmapData bitmapData = null;
                    try
                    {
                        bitmapData = bitmap.LockBits(new Rectangle(0, 0, bitmapWidth, bitmapHeight), ImageLockMode.WriteOnly, sourcePixelFormat);
                        long scan0 = (long)bitmapData.Scan0;
                        byte[] p = buffer.Array;
                        int srcStride = bitmapData.Stride;
                        int offset = buffer.Offset;
                        if (srcStride < 0)
                        {
                            scan0 += srcStride;
                        }
                        for (int _i = 0; _i < bitmapHeight; _i++)
                        {
                            Marshal.Copy(p, offset, (IntPtr)scan0, stride);
                            scan0 += srcStride;
                            offset += stride;
                        }
                    }
                    finally
                    {
                        if (bitmapData != null)
                        {
                            bitmap.UnlockBits(bitmapData);
                        }
                    }
                }
            }

            /// <summary>
            /// Output is written here, so an encoder that is never disposed produces nothing from
            /// its frames. The null check makes a second Dispose skip the save.
            /// </summary>
            public override void Dispose()
            {
                if (nativeBitmap != null)
                {
                    // The codec comes from encodingFormatMap, which throws KeyNotFoundException if
                    // the format has no GDI+ encoder.
                    nativeBitmap.Save(Stream, encodingFormatMap[EncodingFormat], null);
                    nativeBitmap.Dispose();
                    nativeBitmap = null;
                }
                base.Dispose();
            }
            /// <summary>
            /// Gives an indexed bitmap either the frame palette or, when there is none, a gray
            /// ramp, and sets the palette flags to match. Bitmaps that are not indexed are left
            /// alone.
            /// </summary>
            private static void SetPalette(Bitmap bitmap, Color[] palette)
            {
                // PixelFormat.Indexed is a flag bit shared by every indexed format.
                if ((bitmap.PixelFormat & PixelFormat.Indexed) != 0)
                {
                    System.Drawing.Color[] paletteColors = palette != null
                        ? Array.ConvertAll(palette, c => (System.Drawing.Color)c)
                        : null;
                    PaletteFlags paletteFlags = default;
                    if (paletteColors != null)
                    {
                        // Any entry with alpha below 255 marks the palette as having alpha.
                        if (paletteColors.Any(c => c.A != 255))
                        {
                            paletteFlags |= PaletteFlags.HasAlpha;
                        }
                    }
                    else
                    {
                        // Builds an evenly spaced gray ramp sized to the bit depth. 1 bpp gives 2
                        // entries with step 255 (0, 255); 4 bpp gives 16 entries with step 17 (0,
                        // 17, ..., 255); 8 bpp gives 256 entries with step 1.
                        int paletteSize = 1 << Image.GetPixelFormatSize(bitmap.PixelFormat);
                        int step = byte.MaxValue / (paletteSize - 1);
                        paletteColors = Enumerable.Range(0, paletteSize).Select(i => (byte)(i * step)).Select(i => System.Drawing.Color.FromArgb(i, i, i)).ToArray();
                        paletteFlags |= PaletteFlags.GrayScale;
                    }
                    // In System.Drawing the Palette getter returns a copy, so the copy is edited
                    // here and assigned back at the end.
                    ColorPalette bitmapPalette = bitmap.Palette;
                    // A supplied palette with more entries than the bitmap's palette would index
                    // past Entries and throw.
                    for (int i = 0; i < paletteColors.Length; i++)
                    {
                        bitmapPalette.Entries[i] = paletteColors[i];
                    }
                    // Unused slots are set to Color.Empty, so no entries from the bitmap's initial
                    // palette remain.
                    for (int i = paletteColors.Length; i < bitmapPalette.Entries.Length; i++)
                    {
                        bitmapPalette.Entries[i] = System.Drawing.Color.Empty;
                    }
                    // ColorPalette.Flags has no public setter, so the private field named flags is
                    // written by reflection, and only when the value differs.
                    if (bitmapPalette.Flags != (int)paletteFlags)
                    {
                        string fieldName = "flags";
                        try
                        {
                            // If the field does not exist, the null-conditional call skips the
                            // write. Security and field-access failures are swallowed and leave
                            // the previous flags in place.
                            System.Reflection.FieldInfo fieldInfo = typeof(ColorPalette).GetField(fieldName, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                            fieldInfo?.SetValue(bitmapPalette, (int)paletteFlags);
                        }
                        catch (Exception ex) when (ex is System.Security.SecurityException || ex is FieldAccessException)
                        {
                        }
                    }
                    // Assigning the edited copy back is what applies the entries and flags to the
                    // bitmap.
                    bitmap.Palette = bitmapPalette;
                }
            }
            /// <summary>
            /// Attaches colorProfile to the bitmap as a property item. A null profile adds nothing,
            /// and any failure leaves the bitmap without a profile.
            /// </summary>
            private static void SetColorProfile(Bitmap bitmap, byte[] colorProfile)
            {
                if (colorProfile != null)
                {
                    try
                    {
                        // PropertyItem has no public constructor, so an uninitialized instance is
                        // created and filled in field by field.
                        PropertyItem colorProfilePropertyItem = (PropertyItem)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(PropertyItem));
                        colorProfilePropertyItem.Id = 0x8773;
                        colorProfilePropertyItem.Len = colorProfile.Length;
                        colorProfilePropertyItem.Type = 0x0001;
                        colorProfilePropertyItem.Value = colorProfile;
                        // SetPropertyItem is the GDI+ call that stores the item on the bitmap.
                        bitmap.SetPropertyItem(colorProfilePropertyItem);
                    }
                    // Can throw anything
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Decoder over one GDI+ Bitmap that may hold several frames. Every frame-specific read
        /// first selects the wanted frame through InvokeForFrame.
        /// </summary>
        private sealed class GdiPlusBitmapDecoder : BitmapDecoder<PixelFormat>
        {
            /// <summary>
            /// Maps the bitmap's RawFormat GUID to a library format, defaulting to Unknown, which
            /// ReadPixelsNative refuses.
            /// </summary>
            internal static BitmapEncodingFormat GetEncodingFormat(Bitmap bitmap)
            {
                return encodingFormatMap.TryGetValue(bitmap.RawFormat.Guid, out BitmapEncodingFormat encodingFormat) ? encodingFormat : BitmapEncodingFormat.Unknown;
            }
            /// <summary>
            /// GUID table used here and by GdiPlusBitmapEncoder's static setup. MemoryBmp counts as
            /// Bmp and Exif as Jpeg.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<Guid, BitmapEncodingFormat> encodingFormatMap = new Dictionary<Guid, BitmapEncodingFormat>
    {
        { ImageFormat.Bmp.Guid, BitmapEncodingFormat.Bmp },
        { ImageFormat.Gif.Guid, BitmapEncodingFormat.Gif },
        { ImageFormat.Icon.Guid, BitmapEncodingFormat.Icon },
        { ImageFormat.Jpeg.Guid, BitmapEncodingFormat.Jpeg },
        { ImageFormat.Png.Guid, BitmapEncodingFormat.Png },
        { ImageFormat.Tiff.Guid, BitmapEncodingFormat.Tiff },
        { ImageFormat.MemoryBmp.Guid, BitmapEncodingFormat.Bmp },
        { ImageFormat.Exif.Guid, BitmapEncodingFormat.Jpeg },
        { ImageFormat.Emf.Guid, BitmapEncodingFormat.Emf },
        { ImageFormat.Wmf.Guid, BitmapEncodingFormat.Wmf }
    };
            /// <summary>
            /// Global index of the frame currently selected in nativeBitmap. It starts at 0, the
            /// frame GDI+ presents after loading.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private int activeFrameIndex;

            /// <summary>
            /// Maps GDI+ formats to library formats when reading. Several GDI+ formats widen: 16bpp
            /// 555, 16bpp 565 and 32bpp RGB all read as Rgb24, and 16bpp ARGB1555 reads as Bgra32.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static readonly Dictionary<PixelFormat, BitmapPixelFormat> fromNativePixelFormatMap = new Dictionary<PixelFormat, BitmapPixelFormat>()
        {
            { PixelFormat.Format1bppIndexed, BitmapPixelFormat.Indexed1 },
            { PixelFormat.Format4bppIndexed, BitmapPixelFormat.Indexed4 },
            { PixelFormat.Format8bppIndexed, BitmapPixelFormat.Indexed8 },
            { PixelFormat.Format16bppGrayScale, BitmapPixelFormat.Gray16 },
            { PixelFormat.Format16bppRgb555, BitmapPixelFormat.Rgb24 },
            { PixelFormat.Format16bppRgb565, BitmapPixelFormat.Rgb24 },
            { PixelFormat.Format16bppArgb1555, BitmapPixelFormat.Bgra32 },
            { PixelFormat.Format24bppRgb, BitmapPixelFormat.Rgb24 },
            { PixelFormat.Format32bppRgb, BitmapPixelFormat.Rgb24 },
            { PixelFormat.Format32bppArgb, BitmapPixelFormat.Bgra32 },
            { PixelFormat.Format32bppPArgb, BitmapPixelFormat.Pbgra32 },
            { PixelFormat.Format48bppRgb, BitmapPixelFormat.Rgb48 },
            { PixelFormat.Format64bppArgb, BitmapPixelFormat.Rgba64 },
            { PixelFormat.Format64bppPArgb, BitmapPixelFormat.Prgba64 }
        };

            /// <summary>
            /// Maps library pixel formats to the GDI+ format the pixels are locked in, with a
            /// converter chain where one is listed. Prgba64 is locked as non-premultiplied 64bpp
            /// and its chain ends with Rgba64ToPrgba64.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            internal static readonly BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> toNativePixelFormatMap = new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>()
        {
            { BitmapPixelFormat.Gray16, System.Drawing.Imaging.PixelFormat.Format16bppGrayScale, BitmapPixelFormatConverter.Compose(Gray13ToGray16, BitmapPixelFormatConverter.Gray16FromLinearGamma) },
            { BitmapPixelFormat.Indexed1, PixelFormat.Format1bppIndexed },
            { BitmapPixelFormat.Indexed4, PixelFormat.Format4bppIndexed },
            { BitmapPixelFormat.Indexed8, PixelFormat.Format8bppIndexed },
            { BitmapPixelFormat.Rgb24, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Rb24Swap },
            { BitmapPixelFormat.Bgra32, PixelFormat.Format32bppArgb },
            { BitmapPixelFormat.Pbgra32, PixelFormat.Format32bppPArgb },
            { BitmapPixelFormat.Rgb48, PixelFormat.Format48bppRgb, BitmapPixelFormatConverter.Compose(Bgr13ToBgr16, BitmapPixelFormatConverter.Rgb48FromLinearGamma, BitmapPixelFormatConverter.Rb48Swap) },
            { BitmapPixelFormat.Rgba64, PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(Bgra13ToBgra16, BitmapPixelFormatConverter.Rgba64FromLinearGamma, BitmapPixelFormatConverter.Rb64Swap) },
            { BitmapPixelFormat.Prgba64, PixelFormat.Format64bppArgb, BitmapPixelFormatConverter.Compose(Bgra13ToBgra16, BitmapPixelFormatConverter.Rgba64FromLinearGamma, BitmapPixelFormatConverter.Rb64Swap, BitmapPixelFormatConverter.Rgba64ToPrgba64) },
            { BitmapPixelFormat.Cmyk32, PixelFormat.Format24bppRgb, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rb24Swap, BitmapPixelFormatConverter.Rgb24ToRgb32, BitmapPixelFormatConverter.Rgb32ToCmyk32) }
        };

            /// <summary>
            /// Holds a single pair, 32bpp PArgb to 24bpp Rgb, which the base decoder reads through
            /// BuggyNativePixelFormatConversions.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static readonly HashSet<BitmapDecoder<PixelFormat>.Mapping> buggyNativePixelFormatConversions = new HashSet<BitmapDecoder<PixelFormat>.Mapping>
        {
            new BitmapDecoder<PixelFormat>.Mapping(PixelFormat.Format32bppPArgb, PixelFormat.Format24bppRgb)
        };

            /// <summary>
            /// Owned GDI+ bitmap. Dispose sets it to null, after which NativeBitmap throws.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private Bitmap nativeBitmap;
            /// <summary>
            /// Flattened frame list, built on first use by NativeFrames and cleared by Dispose.
            /// </summary>
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private (FrameDimension FrameDimension, int FrameIndex)[] nativeFrames;
            internal GdiPlusBitmapDecoder(Stream stream, BitmapEncodingFormat encodingFormat, Bitmap nativeBitmap) : base(stream, encodingFormat)
            {
                this.nativeBitmap = nativeBitmap;
            }

            /// <summary>
            /// A bitmap with no frame dimensions still counts as one frame.
            /// </summary>
            protected override int FrameCount
            {
                get
                {
                    (FrameDimension FrameDimension, int FrameIndex)[] nativeFrames = NativeFrames;
                    return nativeFrames.Length == 0 ? 1 : nativeFrames.Length;
                }
            }

            protected override IDictionary<PixelFormat, BitmapPixelFormat> FromNativePixelFormatMap => fromNativePixelFormatMap;

            protected override BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> ToNativePixelFormatMap => toNativePixelFormatMap;

            protected override HashSet<BitmapDecoder<PixelFormat>.Mapping> BuggyNativePixelFormatConversions => buggyNativePixelFormatConversions;

            /// <summary>
            /// Every native access goes through this property, so use after Dispose throws
            /// ObjectDisposedException instead of touching a disposed bitmap.
            /// </summary>
            private Bitmap NativeBitmap => nativeBitmap ?? throw new ObjectDisposedException(nameof(GdiPlusBitmapDecoder));
            /// <summary>
            /// Computes and caches the frame list on first call through the assignment inside the
            /// coalesce.
            /// </summary>
            private (FrameDimension FrameDimension, int FrameIndex)[] NativeFrames => nativeFrames ?? (nativeFrames = GetNativeFrames(NativeBitmap));
            /// <summary>
            /// Flattens all frame dimensions into one array of (dimension, index) pairs, dimension
            /// by dimension. Example: a single page dimension with 3 frames gives (page,0),
            /// (page,1), (page,2), and global frame index i is position i in this array.
            /// </summary>
            private static (FrameDimension FrameDimension, int FrameIndex)[] GetNativeFrames(Bitmap bitmap)
            {
                Guid[] frameDimensionsList = bitmap.FrameDimensionsList;
                // A null dimension list gives an empty array, which FrameCount treats as one
                // frame.
                if (frameDimensionsList != null)
                {
                    List<(FrameDimension, int)> frames = new List<(FrameDimension, int)>();
                    for (int frameDimensionIndex = 0; frameDimensionIndex < frameDimensionsList.Length; frameDimensionIndex++)
                    {
                        FrameDimension frameDimension = new FrameDimension(frameDimensionsList[frameDimensionIndex]);
                        int bitmapFrameCount = bitmap.GetFrameCount(frameDimension);
                        for (int frameIndex = 0; frameIndex < bitmapFrameCount; frameIndex++)
                        {
                            frames.Add((frameDimension, frameIndex));
                        }
                    }
                    return frames.ToArray();
                }
                else
                {
                    return Empty<(FrameDimension, int)>.Array;
                }
            }
            /// <summary>
            /// Size of the selected frame. Switching frames changes what NativeBitmap.Size reports.
            /// </summary>
            protected override void GetSize(int frameIndex, out int width, out int height)
            {
                System.Drawing.Size size = InvokeForFrame(frameIndex, decoder => decoder.NativeBitmap.Size);
                width = size.Width;
                height = size.Height;
            }

            /// <summary>
            /// DPI counts only when GDI+ flags the image as having real DPI. Otherwise, or for a
            /// non-positive value, NaN is reported, which WriteFrameNative treats as keeping the
            /// default when both are NaN and as 144 when only one is.
            /// </summary>
            protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
            {
                (double DpiX, double DpiY) tuple = InvokeForFrame(frameIndex, decoder =>
                {
                    Bitmap nativeBitmap = decoder.NativeBitmap;
                    if ((nativeBitmap.Flags & (int)ImageFlags.HasRealDpi) != 0)
                    {
                        double dpiX = nativeBitmap.HorizontalResolution, dpiY = nativeBitmap.VerticalResolution;
                        return (dpiX > 0 ? dpiX : double.NaN, dpiY > 0 ? dpiY : double.NaN);
                    }
                    else
                    {
                        return (double.NaN, double.NaN);
                    }
                });
                dpiX = tuple.DpiX;
                dpiY = tuple.DpiY;
            }

            protected override PixelFormat GetNativePixelFormat(int frameIndex)
            {
                return InvokeForFrame(frameIndex, decoder => decoder.NativeBitmap.PixelFormat);
            }

            /// <summary>
            /// A missing or empty palette is reported as null.
            /// </summary>
            protected override Color[] GetPalette(int frameIndex)
            {
                System.Drawing.Color[] paletteColors = InvokeForFrame(frameIndex, decoder => decoder.NativeBitmap.Palette)?.Entries;
                return paletteColors == null || paletteColors.Length == 0
                    ? null
                    : Array.ConvertAll(paletteColors, color => (Color)color);
            }

            protected override byte[] GetColorProfile(int frameIndex)
            {
                PropertyItem colorProfilePropertyItem = InvokeForFrame(frameIndex, decoder =>
                {
                    Bitmap nativeBitmap = decoder.NativeBitmap;
                    // The id list is checked first because GetPropertyItem throws for an id the
                    // image does not have.
                    return nativeBitmap.PropertyIdList?.Contains(0x8773) == true ? nativeBitmap.GetPropertyItem(0x8773) : null;
                });
                return colorProfilePropertyItem?.Value;
            }

            /// <summary>
            /// Returns all property items of the selected frame as pairs keyed by the boxed numeric
            /// id. Returns null when ReadMetadata is off or the frame has no items.
            /// </summary>
            protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex)
            {
                if (!ReadMetadata)
                {
                    return null;
                }
                return InvokeForFrame(frameIndex, decoder => decoder.NativeBitmap.PropertyItems is { Length: > 0 } propertyItems
                    ? Array.ConvertAll(propertyItems, pi => new KeyValuePair<object, object>(pi.Id, pi))
                    : null);
            }

            protected override int GetBitsPerPixel(PixelFormat pixelFormat)
            {
                return Image.GetPixelFormatSize(pixelFormat);
            }

            /// <summary>
            /// Copies the requested rectangle of a frame into buffer in pixelFormat. Unknown
            /// encoding formats throw NotSupportedException rather than returning false.
            /// </summary>
            protected override bool ReadPixelsNative(int frameIndex, ArraySegment<byte> buffer, PixelFormat pixelFormat, Int32Rect rect, ArrayPool<byte> arrayPool)
            {
                return InvokeForFrame(frameIndex, decoder =>
                {
                    Bitmap nativeBitmap = decoder.NativeBitmap;
                    if (EncodingFormat == BitmapEncodingFormat.Unknown)
                    {
                        throw new NotSupportedException(nativeBitmap.RawFormat + " is not supported as a bitmap format.");
                    }
                    // An empty rect means the whole frame.
                    Rectangle thisRect = rect.IsEmpty
                        ? new Rectangle(default, nativeBitmap.Size)
                        : new Rectangle(rect.X, rect.Y, rect.Width, rect.Height);
                    // Row size for the requested pixel format and width, used as the destination
                    // stride, so buffer must hold stride x height bytes from its offset.
                    int stride = Image.GetPixelFormatSize(pixelFormat).GetStride(thisRect.Width);
                    if (isWindows || stride % sizeof(int) == 0)
                    {
                        // The buffer stays pinned across LockBits and UnlockBits while GDI+ writes
                        // into it.
                        using (BufferPinner bufferPinner = PinBuffer(buffer.Array, buffer.Offset, out IntPtr scan0))
                        {
                            BitmapData bitmapData = new BitmapData()
                            {
                                Width = thisRect.Width,
                                Height = thisRect.Height,
                                PixelFormat = pixelFormat,
                                Stride = stride,
                                Scan0 = scan0
                            };
                            try
                            {
                                // With ReadOnly and UserInputBuffer, GDI+ converts the region into
                                // pixelFormat and writes it straight into the pinned buffer
                                // described by bitmapData.
                                nativeBitmap.LockBits(thisRect, ImageLockMode.ReadOnly | ImageLockMode.UserInputBuffer, pixelFormat, bitmapData);
                            }
                            finally
                            {
                                nativeBitmap.UnlockBits(bitmapData);
                            }
                        }
                    }
                    else
                    {
                        BitmapData bitmapData = null;
                        try
                        {
                            bitmapData = nativeBitmap.LockBits(thisRect, ImageLockMode.ReadOnly, pixelFormat);
                            long scan0 = (long)bitmapData.Scan0;
                            byte[] p = buffer.Array;
                            int srcStride = bitmapData.Stride;
                            int offset = buffer.Offset;
                            if (srcStride < 0)
                            {
                                scan0 += srcStride;
                            }
                            for (int _i = 0; _i < thisRect.Height; _i++)
                            {
                                Marshal.Copy((IntPtr)scan0, p, offset, stride);
                                scan0 += srcStride;
                                offset += stride;
                            }
                        }
                        finally
                        {
                            if (bitmapData != null)
                            {
                                nativeBitmap.UnlockBits(bitmapData);
                            }
                        }
                    }
                    return true;
                });
            }

            /// <summary>
            /// Makes a new decoder holding a GDI+ copy of one frame, converted to the GDI+ format
            /// mapped for pixelFormat. Unmapped formats and any exception during the copy yield
            /// null.
            /// </summary>
            internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
            {
                // Only the target GDI+ format is taken from the map; its converter chain is not
                // applied here.
                if (toNativePixelFormatMap.TryGetValue(pixelFormat, out BitmapPixelFormatAdjusted<PixelFormat> firstBitmapPixelFormatAdjustedPixelFormat))
                {
                    PixelFormat nativePixelFormat = firstBitmapPixelFormatAdjustedPixelFormat.PixelFormat;
                    if (pixelFormat == BitmapPixelFormat.Prgba64)
                    {
                        // A hack! Prgba64 is not supported natively unless it's in Linear Gamma
                        nativePixelFormat = PixelFormat.Format64bppPArgb;
                    }
                    return InvokeForFrame(frameIndex, decoder =>
                    {
                        try
                        {
                            Bitmap nativeBitmap = decoder.NativeBitmap;
                            // Clone converts the whole selected frame into a new single-image
                            // bitmap, owned by the returned decoder.
                            nativeBitmap = nativeBitmap.Clone(new Rectangle(default, nativeBitmap.Size), nativePixelFormat);
                            // The new decoder shares Stream and EncodingFormat with this one and
                            // starts at frame 0.
                            return new GdiPlusBitmapDecoder(Stream, EncodingFormat, nativeBitmap);
                        }
                        catch (Exception)
                        {
                            return null;
                        }
                    });
                }
                return null;
            }

            /// <summary>
            /// Releases the bitmap and the frame cache once; later calls only reach base.Dispose.
            /// </summary>
            public override void Dispose()
            {
                if (nativeBitmap != null)
                {
                    nativeBitmap.Dispose();
                    nativeBitmap = null;
                    nativeFrames = null;
                }

                base.Dispose();
            }
            /// <summary>
            /// Runs func with the requested global frame selected in the shared bitmap. The last
            /// selected frame is remembered, so repeated calls for the same frame skip
            /// SelectActiveFrame. activeFrameIndex and the bitmap's selected frame are shared by
            /// every caller.
            /// </summary>
            private TResult InvokeForFrame<TResult>(int frameIndex, Func<GdiPlusBitmapDecoder, TResult> func)
            {
                TResult result;
                // Frame 0 of a bitmap with no frame dimensions takes this branch from the start,
                // so the empty frame list is never indexed.
                if (frameIndex == activeFrameIndex)
                {
                    result = func(this);
                }
                else
                {
                    (FrameDimension FrameDimension, int FrameIndex)[] otherNativeFrames = NativeFrames;
                    // An index at or past the frame count throws IndexOutOfRangeException from the
                    // array lookup below.
                    Bitmap bitmap = NativeBitmap;
                    (FrameDimension FrameDimension, int FrameIndex) tuple = otherNativeFrames[frameIndex];
                    FrameDimension frameDimension = tuple.FrameDimension;
                    int frameIndex1 = tuple.FrameIndex;
                    // Selects the frame by its per-dimension index, then records the global index
                    // so the next call for the same frame takes the direct path.
                    bitmap.SelectActiveFrame(frameDimension, frameIndex1);
                    activeFrameIndex = frameIndex;
                    result = func(this);
                }
                return result;
            }
        }
    }
}
