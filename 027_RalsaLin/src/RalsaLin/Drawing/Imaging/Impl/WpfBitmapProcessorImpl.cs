/*
 * Adapts WPF imaging to the library's processor contract: decoding, encoding, downscaling a
 * stream, and in-place crop, merge, resize and rotate/flip of frames. Decoders wrap the frames
 * returned by System.Windows.Media.Imaging.BitmapDecoder and translate pixel formats, palettes,
 * ICC profiles and metadata into the library's own types. Encoders rebuild BitmapSource objects
 * from raw pixel buffers and save them all when disposed. Each entry point that creates WPF
 * imaging objects first calls WpfDispatcherHandler.Handle. Frame operations go through
 * ExecuteOperation, which swaps a WpfBitmapFrame's BitmapSource only when the operation succeeds,
 * and encoder color profiles are served from an in-memory package registered in PackageStore.
 */
using RalsaLin.Drawing.Imaging.NativeBitmapFrames;
using RalsaLin.Drawing.Imaging.Options;
using RalsaLin.IO;
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Security;
using System.Threading;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace RalsaLin.Drawing.Imaging.Impl
{
    using DrawingContext = System.Windows.Media.DrawingContext;
    using JpegBitmapDecoder = System.Windows.Media.Imaging.JpegBitmapDecoder;
    using PngBitmapDecoder = System.Windows.Media.Imaging.PngBitmapDecoder;
    using PngBitmapEncoder = System.Windows.Media.Imaging.PngBitmapEncoder;

    /// <summary>
    /// Processor backed by WPF; the single flag given at construction only changes how IsAvailable
    /// answers.
    /// </summary>
    internal sealed class WpfBitmapProcessorImpl : BitmapProcessorImpl
    {
        /// <summary>
        /// When false, IsAvailable reports true without consulting WpfDispatcherHandler.
        /// </summary>
        private readonly bool verifyCanShutdownDispatcher;

        public WpfBitmapProcessorImpl(bool verifyCanShutdownDispatcher) => this.verifyCanShutdownDispatcher = verifyCanShutdownDispatcher;

        public override string Name => "WPF";

        public override string Link => "https://docs.microsoft.com/en-us/dotnet/desktop/wpf/";

        /// <summary>
        /// With the check enabled, availability is whatever
        /// WpfDispatcherHandler.CanShutdownIfRequired returns, evaluated on every read rather than
        /// cached.
        /// </summary>
        public override bool IsAvailable
        {
            get
            {
                if (!verifyCanShutdownDispatcher)
                {
                    return true;
                }
                return WpfDispatcherHandler.CanShutdownIfRequired();
            }
        }

        public override BitmapDecoder CreateDecoder(Stream stream)
        {
            WpfDispatcherHandler.Handle();
            // BitmapCacheOption.None makes WPF fill pixel requests from the stream itself instead
            // of a memory copy, so the stream has to stay open and readable for as long as the
            // returned decoder's frames are used. PreservePixelFormat keeps the file's own format
            // so the base class sees the true native format.
            var nativeDecoder = System.Windows.Media.Imaging.BitmapDecoder.Create(stream, BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreImageCache, BitmapCacheOption.None);
            // The container format is detected from the native decoder through GetEncodingFormat;
            // the wrapper keeps both the stream and the frame list.
            return new WpfBitmapDecoder(stream, WpfBitmapDecoder.GetEncodingFormat(nativeDecoder), nativeDecoder.Frames);
        }

        /// <summary>
        /// Wraps frames that already exist in memory; the decoder gets Stream.Null as its stream
        /// and reports BitmapEncodingFormat.Unknown.
        /// </summary>
        internal static BitmapDecoder CreateDecoder(IList<System.Windows.Media.Imaging.BitmapFrame> nativeFrames) => new WpfBitmapDecoder(Stream.Null, BitmapEncodingFormat.Unknown, nativeFrames);

        /// <summary>
        /// Only the six formats listed in WpfBitmapEncoder.encodingFormatMap report true, so Icon
        /// and Unknown are refused here.
        /// </summary>
        public override bool CanEncodeTo(BitmapEncodingFormat encodingFormat) => WpfBitmapEncoder.encodingFormatMap.ContainsKey(encodingFormat);

        /// <summary>
        /// No format check happens here: the encoder constructor indexes encodingFormatMap
        /// directly, so a format for which CanEncodeTo is false throws KeyNotFoundException.
        /// </summary>
        public override BitmapEncoder CreateEncoder(Stream stream, BitmapEncodingFormat encodingFormat) => new WpfBitmapEncoder(stream, encodingFormat);

        /// <summary>
        /// Only the first frame is examined and, when shrinking, it is the only frame written. The
        /// result is either a new MemoryStream or the input stream itself, positioned at 0 in both
        /// cases, so the input stream must be seekable.
        /// </summary>
        public override Stream Shrink(Stream stream, double width, double height, double dpi)
        {
            WpfDispatcherHandler.Handle();
            var decoder = System.Windows.Media.Imaging.BitmapDecoder.Create(stream, BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreImageCache, BitmapCacheOption.None);
            var frame = decoder.Frames[0];

            // ShouldShrink decides from the frame's pixel size, the requested size and dpi, and
            // supplies the target pixel size and the scale used below.
            if (ShouldShrink(frame.PixelWidth, frame.PixelHeight, width, height, dpi, out int targetWidth, out int targetHeight, out double scale))
            {
                var drawingGroup = new DrawingGroup();
                // Scales above 0.5, meaning less than halving, use LowQuality; stronger reductions
                // use HighQuality. For example, scale 0.6 picks LowQuality and 0.25 picks
                // HighQuality.
                RenderOptions.SetBitmapScalingMode(drawingGroup, scale > 0.5 ? BitmapScalingMode.LowQuality : BitmapScalingMode.HighQuality);
                using (var drawingGroupContext = drawingGroup.Open())
                {
                    // Drawing coordinates are in units of 1/96 inch, so pixel sizes are converted
                    // by 96/dpi: targetWidth 300 at dpi 192 gives 150 units, which the 192-dpi
                    // render target turns back into 300 pixels.
                    var rectangle = new System.Windows.Rect(0, 0, targetWidth * 96 / dpi, targetHeight * 96 / dpi);
                    drawingGroupContext.DrawRectangle(Brushes.Transparent, default, rectangle);
                    drawingGroupContext.DrawImage(frame, rectangle);
                }

                var drawingVisual = new DrawingVisual();
                using (var drawingVisualContext = drawingVisual.RenderOpen())
                {
                    drawingVisualContext.DrawDrawing(drawingGroup);
                }

                // The render target uses the target pixel size and the requested dpi on both axes,
                // matching the unit conversion of the rectangle above.
                var target = new RenderTargetBitmap(targetWidth, targetHeight, dpi, dpi, PixelFormats.Default);
                target.Render(drawingVisual);

                System.Windows.Media.Imaging.BitmapEncoder encoder;
                // The encoder follows the decoder type so the shrunk image keeps the input's
                // container; any other decoder, icons included, falls back to PNG.
                switch (decoder)
                {
                    case BmpBitmapDecoder _: encoder = new BmpBitmapEncoder(); break;
                    case GifBitmapDecoder _: encoder = new GifBitmapEncoder(); break;
                    // 75 * 0.99f is 74.25, which the cast truncates to quality level 74.
                    case JpegBitmapDecoder _: encoder = new JpegBitmapEncoder { QualityLevel = (int)(75 * 0.99f) }; break;
                    case PngBitmapDecoder _: encoder = new PngBitmapEncoder(); break;
                    case TiffBitmapDecoder _: encoder = new TiffBitmapEncoder(); break;
                    case WmpBitmapDecoder _: encoder = new WmpBitmapEncoder(); break;
                    default: encoder = new PngBitmapEncoder(); break;
                }

                // The original frame's color contexts are attached so the shrunk output keeps its
                // ICC profile; thumbnail and metadata are passed as null and are not carried over.
                encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(target, null, null, frame.ColorContexts));

                var result = new MemoryStream();
                encoder.Save(result);
                // Both streams are rewound: the input so the caller can reuse it, the result so it
                // can be read from the start.
                stream.Position = 0;
                result.Position = 0;
                return result;
            }
            else
            {
                // No shrink is needed, so the caller receives the very stream it passed in,
                // rewound, rather than a copy.
                stream.Position = 0;
                return stream;
            }
        }

        /// <summary>
        /// Exposes WPF frames to the generic decoder base, keyed by WPF's PixelFormat. It holds the
        /// frame list until Dispose, after which every access through NativeFrames throws
        /// ObjectDisposedException.
        /// </summary>
        private sealed class WpfBitmapDecoder : BitmapDecoder<PixelFormat>
        {
            /// <summary>
            /// Cleared by Dispose; always read through NativeFrames so that use after disposal
            /// fails with ObjectDisposedException.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private IList<System.Windows.Media.Imaging.BitmapFrame> nativeFrames;

            /// <summary>
            /// Container-format identifiers matched against decoder.CodecInfo.ContainerFormat;
            /// unlike the encoder's map it has an Icon entry, so icons are recognised when decoding
            /// but cannot be written.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly Dictionary<Guid, BitmapEncodingFormat> encodingFormatMap = new Dictionary<Guid, BitmapEncodingFormat>
            {
                [new Guid("0af1d87e-fcfe-4188-bdeb-a7906471cbe3")] = BitmapEncodingFormat.Bmp,
                [new Guid("1f8a5601-7d4d-4cbd-9c82-1bc8d4eeb9a5")] = BitmapEncodingFormat.Gif,
                [new Guid("a3a860c4-338f-4c17-919a-fba4b5628f21")] = BitmapEncodingFormat.Icon,
                [new Guid("19e4a5aa-5662-4fc5-a0c0-1758028e1057")] = BitmapEncodingFormat.Jpeg,
                [new Guid("1b7cfaf4-713f-473c-bbcd-6137425faeaf")] = BitmapEncodingFormat.Png,
                [new Guid("163bcc30-e2e9-4f0b-961d-a3e9fdb788a3")] = BitmapEncodingFormat.Tiff,
                [new Guid("57a37caa-367a-4540-916b-f183c5093a4b")] = BitmapEncodingFormat.Wmp,
            };

            /// <remarks>Usado caso o Full Trust não esteja ativo.</remarks>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly Dictionary<Type, BitmapEncodingFormat> encodingFormatMapMediumTrust = new Dictionary<Type, BitmapEncodingFormat>
            {
                [typeof(BmpBitmapDecoder)] = BitmapEncodingFormat.Bmp,
                [typeof(GifBitmapDecoder)] = BitmapEncodingFormat.Gif,
                [typeof(IconBitmapDecoder)] = BitmapEncodingFormat.Icon,
                [typeof(JpegBitmapDecoder)] = BitmapEncodingFormat.Jpeg,
                [typeof(PngBitmapDecoder)] = BitmapEncodingFormat.Png,
                [typeof(TiffBitmapDecoder)] = BitmapEncodingFormat.Tiff,
                [typeof(WmpBitmapDecoder)] = BitmapEncodingFormat.Wmp,
            };

            /// <summary>
            /// This map is many-to-one: Bgr555, Bgr565, Bgr24, Rgb24 and Bgr32 all report Rgb24,
            /// Bgr101010 reports Rgb48, and each float format reports the listed 16-bit-per-channel
            /// type of the same layout, such as Gray32Float to Gray16.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly Dictionary<PixelFormat, BitmapPixelFormat> fromNativePixelFormatMap = new Dictionary<PixelFormat, BitmapPixelFormat>
            {
                [PixelFormats.BlackWhite] = BitmapPixelFormat.BlackWhite,
                [PixelFormats.Gray2] = BitmapPixelFormat.Gray2,
                [PixelFormats.Gray4] = BitmapPixelFormat.Gray4,
                [PixelFormats.Gray8] = BitmapPixelFormat.Gray8,
                [PixelFormats.Gray16] = BitmapPixelFormat.Gray16,
                [PixelFormats.Gray32Float] = BitmapPixelFormat.Gray16,
                [PixelFormats.Indexed1] = BitmapPixelFormat.Indexed1,
                [PixelFormats.Indexed2] = BitmapPixelFormat.Indexed2,
                [PixelFormats.Indexed4] = BitmapPixelFormat.Indexed4,
                [PixelFormats.Indexed8] = BitmapPixelFormat.Indexed8,
                [PixelFormats.Bgr555] = BitmapPixelFormat.Rgb24,
                [PixelFormats.Bgr565] = BitmapPixelFormat.Rgb24,
                [PixelFormats.Bgr24] = BitmapPixelFormat.Rgb24,
                [PixelFormats.Rgb24] = BitmapPixelFormat.Rgb24,
                [PixelFormats.Bgr101010] = BitmapPixelFormat.Rgb48,
                [PixelFormats.Bgr32] = BitmapPixelFormat.Rgb24,
                [PixelFormats.Bgra32] = BitmapPixelFormat.Bgra32,
                [PixelFormats.Pbgra32] = BitmapPixelFormat.Pbgra32,
                [PixelFormats.Rgb48] = BitmapPixelFormat.Rgb48,
                [PixelFormats.Rgba64] = BitmapPixelFormat.Rgba64,
                [PixelFormats.Prgba64] = BitmapPixelFormat.Prgba64,
                [PixelFormats.Rgb128Float] = BitmapPixelFormat.Rgb48,
                [PixelFormats.Rgba128Float] = BitmapPixelFormat.Rgba64,
                [PixelFormats.Prgba128Float] = BitmapPixelFormat.Prgba64,
                [PixelFormats.Cmyk32] = BitmapPixelFormat.Cmyk32,
            };

            /// <summary>
            /// Kept as its own one-to-one table because the map above cannot be inverted when
            /// several native formats share one library format.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> toNativePixelFormatMap = new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>
            {
                { BitmapPixelFormat.BlackWhite, PixelFormats.BlackWhite },
                { BitmapPixelFormat.Gray2, PixelFormats.Gray2 },
                { BitmapPixelFormat.Gray4, PixelFormats.Gray4 },
                { BitmapPixelFormat.Gray8, PixelFormats.Gray8 },
                { BitmapPixelFormat.Gray16, PixelFormats.Gray16 },
                { BitmapPixelFormat.Indexed1, PixelFormats.Indexed1 },
                { BitmapPixelFormat.Indexed2, PixelFormats.Indexed2 },
                { BitmapPixelFormat.Indexed4, PixelFormats.Indexed4 },
                { BitmapPixelFormat.Indexed8, PixelFormats.Indexed8 },
                { BitmapPixelFormat.Rgb24, PixelFormats.Rgb24 },
                { BitmapPixelFormat.Bgra32, PixelFormats.Bgra32 },
                { BitmapPixelFormat.Pbgra32, PixelFormats.Pbgra32 },
                { BitmapPixelFormat.Rgb48, PixelFormats.Rgb48 },
                { BitmapPixelFormat.Rgba64, PixelFormats.Rgba64 },
                { BitmapPixelFormat.Prgba64, PixelFormats.Prgba64 },
                { BitmapPixelFormat.Cmyk32, PixelFormats.Cmyk32 },
            };

            /// <summary>
            /// Returned as BuggyNativePixelFormatConversions; it is empty, so no conversion is
            /// flagged for this backend.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly HashSet<Mapping> buggyNativePixelFormatConversions = new HashSet<Mapping>();

            /// <summary>
            /// Reading CodecInfo can raise SecurityException without full trust, in which case the
            /// format is identified by the decoder's concrete WPF type instead. An identifier or
            /// type absent from the maps yields Unknown.
            /// </summary>
            internal static BitmapEncodingFormat GetEncodingFormat(System.Windows.Media.Imaging.BitmapDecoder decoder)
            {
                try
                {
                    return encodingFormatMap.TryGetValue(decoder.CodecInfo.ContainerFormat, out var result) ? result : BitmapEncodingFormat.Unknown;
                }
                catch (SecurityException)
                {
                    return encodingFormatMapMediumTrust.TryGetValue(decoder.GetType(), out var result) ? result : BitmapEncodingFormat.Unknown;
                }
            }

            /// <summary>
            /// Every frame access goes through here so that use after Dispose throws
            /// ObjectDisposedException instead of a null reference.
            /// </summary>
            private IList<System.Windows.Media.Imaging.BitmapFrame> NativeFrames => nativeFrames ?? throw new ObjectDisposedException(nameof(WpfBitmapDecoder));

            /// <summary>
            /// The owning WPF decoder is reached through frame 0, so an empty frame list throws
            /// here.
            /// </summary>
            private System.Windows.Media.Imaging.BitmapDecoder NativeDecoder => NativeFrames[0].Decoder;

            /// <summary>
            /// Handle runs here too, so instances built by Clone and by the static CreateDecoder
            /// also pass through it.
            /// </summary>
            internal WpfBitmapDecoder(Stream stream, BitmapEncodingFormat encodingFormat, IList<System.Windows.Media.Imaging.BitmapFrame> nativeFrames) : base(stream, encodingFormat)
            {
                WpfDispatcherHandler.Handle();
                this.nativeFrames = nativeFrames;
            }

            protected override IDictionary<PixelFormat, BitmapPixelFormat> FromNativePixelFormatMap => fromNativePixelFormatMap;

            protected override BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat> ToNativePixelFormatMap => toNativePixelFormatMap;

            protected override HashSet<Mapping> BuggyNativePixelFormatConversions => buggyNativePixelFormatConversions;

            protected override int FrameCount => NativeFrames.Count;

            /// <summary>
            /// Sizes are in pixels; frameIndex goes straight to the list, so an index out of range
            /// throws from the list.
            /// </summary>
            protected override void GetSize(int frameIndex, out int width, out int height)
            {
                var nativeFrame = NativeFrames[frameIndex];
                width = nativeFrame.PixelWidth;
                height = nativeFrame.PixelHeight;
            }

            /// <summary>
            /// DPI values are passed through exactly as WPF reports them, with no default applied
            /// here.
            /// </summary>
            protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
            {
                var nativeFrame = NativeFrames[frameIndex];
                dpiX = nativeFrame.DpiX;
                dpiY = nativeFrame.DpiY;
            }

            protected override PixelFormat GetNativePixelFormat(int frameIndex) => NativeFrames[frameIndex].Format;

            /// <summary>
            /// Frames without a palette yield null; otherwise each WPF color is copied with an
            /// explicit cast into the library Color, keeping the order so indexed pixels still
            /// point at the right entry.
            /// </summary>
            protected override Color[]? GetPalette(int frameIndex)
            {
                var nativePalette = NativeFrames[frameIndex].Palette;
                if (!(nativePalette is null))
                {
                    var nativeColors = nativePalette.Colors;
                    var colors = new Color[nativeColors.Count];
                    for (var i = 0; i < colors.Length; i++)
                    {
                        colors[i] = (Color)nativeColors[i];
                    }
                    return colors;
                }
                return default;
            }

            /// <summary>
            /// Only the first color context is read; its profile stream is copied into a byte array
            /// and disposed. Null when the frame has no color contexts.
            /// </summary>
            protected override byte[]? GetColorProfile(int frameIndex)
            {
                var nativeFrame = NativeFrames[frameIndex];
                if (!(nativeFrame.ColorContexts is null) && nativeFrame.ColorContexts.Count > 0)
                {
                    using var stream = nativeFrame.ColorContexts[0].OpenProfileStream();
                    return stream.ToArray();
                }
                return default;
            }

            /// <summary>
            /// Null when ReadMetadata is off or no metadata exists. Frame metadata wins, and the
            /// decoder's container-level metadata is used only when the frame has none. Keys start
            /// with the metadata's Format, and ToArray runs the lazy walk to completion before
            /// returning.
            /// </summary>
            protected override ICollection<KeyValuePair<object, object>>? GetMetadata(int frameIndex)
            {
                if (!ReadMetadata)
                {
                    return default;
                }

                var metadata = (BitmapMetadata?)NativeFrames[frameIndex].Metadata ?? NativeDecoder?.Metadata;

                if (metadata is null)
                {
                    return default;
                }

                return EnumerateMetadata(metadata.Format, metadata).ToArray();
            }

            /// <summary>
            /// Walks query names depth first, flattening nested BitmapMetadata blocks by appending
            /// their path to the prefix: under prefix P, a query "/a" holding a block with query
            /// "/b" yields the key P + "/a/b". Leaf values are stored as a (value, type) tuple,
            /// which the encoder's GetMetadata unwraps before SetQuery.
            /// </summary>
            private static IEnumerable<KeyValuePair<object, object>> EnumerateMetadata(string keyPrefix, BitmapMetadata metadata)
            {
                foreach (var query in metadata)
                {
                    var value = metadata.GetQuery(query);

                    if (value is BitmapMetadata submetadata)
                    {
                        foreach (var pair in EnumerateMetadata(keyPrefix + query, submetadata))
                        {
                            yield return pair;
                        }
                    }
                    else
                    {
                        yield return new KeyValuePair<object, object>(keyPrefix + query, (value, value.GetType()));
                    }
                }
            }

            protected override int GetBitsPerPixel(PixelFormat pixelFormat) => pixelFormat.BitsPerPixel;

            /// <summary>
            /// When the requested format differs from the frame's, the pixels pass through a
            /// FormatConvertedBitmap. An empty rect copies the whole frame with a stride from the
            /// full pixel width; otherwise only the rectangle is copied with a stride from its own
            /// width. Pixels are written starting at buffer.Offset, and the method returns true
            /// whenever CopyPixels does not throw.
            /// </summary>
            protected override bool ReadPixelsNative(int frameIndex, ArraySegment<byte> buffer, PixelFormat pixelFormat, Int32Rect rect, ArrayPool<byte>? arrayPool)
            {
                System.Windows.Media.Imaging.BitmapSource source = NativeFrames[frameIndex];
                if (source.Format != pixelFormat)
                {
                    source = new FormatConvertedBitmap(source, pixelFormat, default, default);
                }

                if (rect.IsEmpty)
                {
                    source.CopyPixels(buffer.Array, BitmapPixelFormatExtensions.GetStride(pixelFormat.BitsPerPixel, source.PixelWidth), buffer.Offset);
                }
                else
                {
                    // The rectangle's fields are copied into a System.Windows.Int32Rect, the type
                    // CopyPixels takes.
                    source.CopyPixels(new System.Windows.Int32Rect(rect.X, rect.Y, rect.Width, rect.Height), buffer.Array, BitmapPixelFormatExtensions.GetStride(pixelFormat.BitsPerPixel, rect.Width), buffer.Offset);
                }

                return true;
            }

            /// <summary>
            /// Returns null when the requested format has no entry in toNativePixelFormatMap.
            /// Otherwise it builds a one-frame decoder over frameIndex, converting the frame first
            /// if its format differs and keeping its thumbnail, metadata and color contexts; the
            /// clone shares this decoder's Stream and EncodingFormat.
            /// </summary>
            internal override BitmapDecoder? Clone(int frameIndex, BitmapPixelFormat pixelFormat)
            {
                var bitmapFrame = NativeFrames[frameIndex];

                if (toNativePixelFormatMap.TryGetValue(pixelFormat, out var bitmapPixelFormatAdjusted))
                {
                    var destinationPixelFormat = bitmapPixelFormatAdjusted.PixelFormat;

                    if (bitmapFrame.Format != destinationPixelFormat)
                    {
                        bitmapFrame = System.Windows.Media.Imaging.BitmapFrame.Create(
                            new FormatConvertedBitmap(bitmapFrame, destinationPixelFormat, default, 0),
                            bitmapFrame.Thumbnail,
                            (BitmapMetadata?)bitmapFrame.Metadata,
                            bitmapFrame.ColorContexts);
                    }

                    return new WpfBitmapDecoder(Stream, EncodingFormat, new[] { bitmapFrame });
                }

                return default;
            }

            /// <summary>
            /// Only the frame reference is cleared before base.Dispose runs; repeating the call
            /// leaves this part unchanged.
            /// </summary>
            public override void Dispose()
            {
                if (nativeFrames != default)
                {
                    nativeFrames = default;
                }

                base.Dispose();
            }
        }

        /// <summary>
        /// Builds native WPF frames from raw pixel buffers and writes them to Stream only at
        /// Dispose, so all frames must be added before disposal and nothing reaches the stream
        /// until then.
        /// </summary>
        internal sealed class WpfBitmapEncoder : BitmapEncoder<PixelFormat>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private System.Windows.Media.Imaging.BitmapEncoder nativeEncoder;
            /// <summary>
            /// Created on the first frame that carries a color profile and disposed together with
            /// the encoder.
            /// </summary>
            private WpfColorContextPackage? colorContextPackage;

            /// <summary>
            /// Has no Icon or Unknown entry, so those formats cannot be encoded; CanEncodeTo,
            /// TryDecode and TryEncode test membership here.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<BitmapEncodingFormat, Guid> encodingFormatMap = new Dictionary<BitmapEncodingFormat, Guid>
            {
                [BitmapEncodingFormat.Bmp] = new Guid("0af1d87e-fcfe-4188-bdeb-a7906471cbe3"),
                [BitmapEncodingFormat.Gif] = new Guid("1f8a5601-7d4d-4cbd-9c82-1bc8d4eeb9a5"),
                [BitmapEncodingFormat.Jpeg] = new Guid("19e4a5aa-5662-4fc5-a0c0-1758028e1057"),
                [BitmapEncodingFormat.Png] = new Guid("1b7cfaf4-713f-473c-bbcd-6137425faeaf"),
                [BitmapEncodingFormat.Tiff] = new Guid("163bcc30-e2e9-4f0b-961d-a3e9fdb788a3"),
                [BitmapEncodingFormat.Wmp] = new Guid("57a37caa-367a-4540-916b-f183c5093a4b"),
            };

            /// <summary>
            /// Per-format pixel-format tables with optional converters. Bmp narrows deep or
            /// premultiplied formats to narrower native ones, and Tiff expands indexed formats to
            /// Bgra32. The Unknown table maps each format to itself and is what TryEncode checks on
            /// retries. For example, Prgba64 written as Bmp runs Prgba64ToRgba64, then
            /// Rgba64ToRgba32, then Rb32Swap, ending in Bgra32.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>> toNativePixelFormatMap = new Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>>
            {
                [BitmapEncodingFormat.Bmp] = new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>
                {
                    { BitmapPixelFormat.Gray16, PixelFormats.Gray8, BitmapPixelFormatConverter.Gray16ToGray8 },
                    { BitmapPixelFormat.Pbgra32, PixelFormats.Bgra32, BitmapPixelFormatConverter.Pbgra32ToBgra32 },
                    { BitmapPixelFormat.Rgb48, PixelFormats.Rgb24, BitmapPixelFormatConverter.Rgb48ToRgb24 },
                    { BitmapPixelFormat.Rgba64, PixelFormats.Bgra32, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) },
                    { BitmapPixelFormat.Prgba64, PixelFormats.Bgra32, BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.Rgba64ToRgba32, BitmapPixelFormatConverter.Rb32Swap) },
                },

                [BitmapEncodingFormat.Tiff] = new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>
                {
                    { BitmapPixelFormat.Indexed1, PixelFormats.Bgra32, BitmapPixelFormatConverter.Indexed1ToBgra32 },
                    { BitmapPixelFormat.Indexed2, PixelFormats.Bgra32, BitmapPixelFormatConverter.Indexed2ToBgra32 },
                    { BitmapPixelFormat.Indexed4, PixelFormats.Bgra32, BitmapPixelFormatConverter.Indexed4ToBgra32 },
                    { BitmapPixelFormat.Indexed8, PixelFormats.Bgra32, BitmapPixelFormatConverter.Indexed8ToBgra32 },
                },

                [BitmapEncodingFormat.Unknown] = new BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>
                {
                    { BitmapPixelFormat.BlackWhite, PixelFormats.BlackWhite },
                    { BitmapPixelFormat.Gray2, PixelFormats.Gray2 },
                    { BitmapPixelFormat.Gray4, PixelFormats.Gray4 },
                    { BitmapPixelFormat.Gray8, PixelFormats.Gray8 },
                    { BitmapPixelFormat.Gray16, PixelFormats.Gray16 },
                    { BitmapPixelFormat.Indexed1, PixelFormats.Indexed1 },
                    { BitmapPixelFormat.Indexed2, PixelFormats.Indexed2 },
                    { BitmapPixelFormat.Indexed4, PixelFormats.Indexed4 },
                    { BitmapPixelFormat.Indexed8, PixelFormats.Indexed8 },
                    { BitmapPixelFormat.Rgb24, PixelFormats.Rgb24 },
                    { BitmapPixelFormat.Bgra32, PixelFormats.Bgra32 },
                    { BitmapPixelFormat.Pbgra32, PixelFormats.Pbgra32 },
                    { BitmapPixelFormat.Rgb48, PixelFormats.Rgb48 },
                    { BitmapPixelFormat.Rgba64, PixelFormats.Rgba64 },
                    { BitmapPixelFormat.Prgba64, PixelFormats.Prgba64 },
                    { BitmapPixelFormat.Cmyk32, PixelFormats.Cmyk32 },
                },
            };

            /// <summary>
            /// Guards against use after Dispose, which clears nativeEncoder.
            /// </summary>
            private System.Windows.Media.Imaging.BitmapEncoder NativeEncoder => nativeEncoder ?? throw new ObjectDisposedException(nameof(WpfBitmapEncoder));

            internal WpfBitmapEncoder(Stream stream, BitmapEncodingFormat encodingFormat) : base(stream, encodingFormat)
            {
                WpfDispatcherHandler.Handle();

                // The map is indexed directly, so a format missing from encodingFormatMap throws
                // KeyNotFoundException here.
                nativeEncoder = System.Windows.Media.Imaging.BitmapEncoder.Create(encodingFormatMap[encodingFormat]);

                // WMP output is switched to lossless encoding.
                if (encodingFormat == BitmapEncodingFormat.Wmp)
                {
                    ((WmpBitmapEncoder)nativeEncoder).Lossless = true;
                }
            }

            protected override IDictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PixelFormat>> ToNativePixelFormatMap => toNativePixelFormatMap;

            protected override int GetBitsPerPixel(PixelFormat pixelFormat) => pixelFormat.BitsPerPixel;

            /// <summary>
            /// Wraps the caller's buffer as a BitmapSource in sourcePixelFormat, converts it when
            /// destinationPixelFormat differs, then appends one native frame with converted
            /// metadata and color profile. A NaN DPI becomes 96. The stride comes from the source
            /// format's bits per pixel and the frame width, and size is stride times height, so the
            /// buffer must hold that many bytes from buffer.Offset.
            /// </summary>
            protected override void WriteFrameNative(BitmapFrame bitmapFrame, ArraySegment<byte> buffer, PixelFormat sourcePixelFormat, PixelFormat destinationPixelFormat)
            {
                var width = bitmapFrame.Width;
                var height = bitmapFrame.Height;
                var stride = BitmapPixelFormatExtensions.GetStride(sourcePixelFormat.BitsPerPixel, width);
                var size = stride * height;

                System.Windows.Media.Imaging.BitmapSource source;
                // The buffer is pinned only while BitmapSource.Create reads the pixels through the
                // native pointer.
                using (PinBuffer(buffer.Array, buffer.Offset, out var native))
                {
                    source = System.Windows.Media.Imaging.BitmapSource.Create(
                        width,
                        height,
                        double.IsNaN(bitmapFrame.DpiX) ? 96 : bitmapFrame.DpiX,
                        double.IsNaN(bitmapFrame.DpiY) ? 96 : bitmapFrame.DpiY,
                        sourcePixelFormat,
                        GetBitmapPalette(bitmapFrame.Palette),
                        native,
                        size,
                        stride);
                }

                if (destinationPixelFormat != sourcePixelFormat)
                {
                    source = new FormatConvertedBitmap(source, destinationPixelFormat, default, default);
                }

                NativeEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(source, default, GetMetadata(bitmapFrame.Metadata), GetColorContext(bitmapFrame.ColorProfile)));
            }

            /// <summary>
            /// A null palette gives null; otherwise each library Color is cast to a WPF Color in
            /// the same order.
            /// </summary>
            private static BitmapPalette GetBitmapPalette(Color[] palette)
            {
                if (palette is null)
                {
                    return default;
                }

                return new BitmapPalette(Array.ConvertAll(palette, color => (System.Windows.Media.Color)color));
            }

            /// <summary>
            /// Only PNG and TIFF output carry metadata; other formats, WriteMetadata being off, or
            /// null input all give null. Each key's string form is used as the query path, and
            /// (value, type) tuples produced by the decoder are unwrapped to the bare value.
            /// </summary>
            private BitmapMetadata GetMetadata(ICollection<KeyValuePair<object, object>> metadata)
            {
                if (!WriteMetadata)
                {
                    return default;
                }

                if (metadata is null)
                {
                    return default;
                }

                string? metadataFormat = default;

                switch (EncodingFormat)
                {
                    case BitmapEncodingFormat.Png:
                        metadataFormat = "png";
                        break;

                    case BitmapEncodingFormat.Tiff:
                        metadataFormat = "tiff";
                        break;
                }

                if (metadataFormat is null)
                {
                    return default;
                }

                var bitmapMetadada = new BitmapMetadata(metadataFormat);

                foreach (var keyValuePair in metadata)
                {
                    bitmapMetadada.SetQuery(keyValuePair.Key.ToString(), keyValuePair.Value is ValueTuple<object, Type> typedValue ? typedValue.Item1 : keyValuePair.Value);
                }

                return bitmapMetadada;
            }

            /// <summary>
            /// Creates the package on the first profile. Returns a one-element read-only
            /// collection, or null when the profile is null or no ColorContext could be made from
            /// it.
            /// </summary>
            private ReadOnlyCollection<System.Windows.Media.ColorContext>? GetColorContext(byte[] colorProfile)
            {
                if (colorProfile is null)
                {
                    return default;
                }

                if (colorContextPackage is null)
                {
                    colorContextPackage = new WpfColorContextPackage();
                }

                var colorContext = colorContextPackage.GetColorContext(colorProfile);
                if (colorContext != default)
                {
                    return Array.AsReadOnly(new[] { colorContext });
                }

                return default;
            }

            /// <summary>
            /// Saving happens here and only once: after the first call nativeEncoder is null, so
            /// later calls skip the save. The color package is closed only after Save has run over
            /// frames that refer to its profiles.
            /// </summary>
            public override void Dispose()
            {
                if (nativeEncoder != default)
                {
                    nativeEncoder.Save(Stream);
                    nativeEncoder = default;

                    if (!(colorContextPackage is null))
                    {
                        colorContextPackage.Dispose();
                        colorContextPackage = default;
                    }
                }

                base.Dispose();
            }
        }

        /// <summary>
        /// An operation hands back a replacement BitmapSource through the out parameter and returns
        /// false to leave the frame untouched.
        /// </summary>
        private delegate bool TryExecuteDelegate(WpfBitmapFrame wpfBitmapFrame, out BitmapSource outBitmapSource);

        /// <summary>
        /// Returns false without running the operation when the container cannot provide a
        /// WpfBitmapFrame; the frame's BitmapSource is replaced only after the operation reports
        /// success.
        /// </summary>
        private bool ExecuteOperation(IBitmapFrameContainer bitmapFrameContainer, TryExecuteDelegate graphicOperation)
        {
            if (!bitmapFrameContainer.TryGetAs(out WpfBitmapFrame wpfBitmapFrame))
            {
                return false;
            }

            if (!graphicOperation(wpfBitmapFrame, out var newBitmapSource))
            {
                return false;
            }

            wpfBitmapFrame.BitmapSource = newBitmapSource;

            return true;
        }

        /// <summary>
        /// The operation draws into a DrawingVisual, which is rendered at 96 dpi into a Pbgra32
        /// bitmap of targetWidth by targetHeight; at 96 dpi one drawing unit is one pixel. If the
        /// operation returns false, nothing is rendered and outBitmapSource is null.
        /// </summary>
        private bool ExecuteOperation(IBitmapFrameContainer bitmapFrameContainer, int targetWidth, int targetHeight, Func<DrawingContext, BitmapSource, bool> graphicOperation) =>
        ExecuteOperation(bitmapFrameContainer, (WpfBitmapFrame wpfBitmapFrame, out BitmapSource outBitmapSource) =>
        {
            var drawingVisual = new DrawingVisual();
            using (var drawingVisualContext = drawingVisual.RenderOpen())
            {
                if (!graphicOperation(drawingVisualContext, wpfBitmapFrame.BitmapSource))
                {
                    outBitmapSource = null!;
                    return false;
                }
            }

            var target = new RenderTargetBitmap(targetWidth, targetHeight, 96, 96, PixelFormats.Pbgra32);
            target.Render(drawingVisual);
            // The Pbgra32 render is converted back to the frame's adjusted pixel format, reusing
            // its original palette and an alpha threshold of 50, unless that format already is
            // Pbgra32.
            outBitmapSource = (wpfBitmapFrame.BitmapPixelFormatAdjusted.PixelFormat == PixelFormats.Pbgra32) ?
                target :
                (BitmapSource)new FormatConvertedBitmap(target, wpfBitmapFrame.BitmapPixelFormatAdjusted.PixelFormat, wpfBitmapFrame.BitmapSource.Palette, 50);

            return true;
        });

        /// <summary>
        /// On the first try only, the request is refused unless the encoding format is writable by
        /// WpfBitmapEncoder, has a table in its toNativePixelFormatMap, and that table holds the
        /// pixel format; given those maps, only Bmp and Tiff pass the first two checks. Later tries
        /// skip every check, and the decoder is built from the input stream either way.
        /// </summary>
        public override bool TryDecode(DecodeImageOptions options, out BitmapDecoder result)
        {
            result = null!;

            if (options.TryCount == 0)
            {
                if ((!WpfBitmapEncoder.encodingFormatMap.TryGetValue(options.BitmapEncodingFormat, out _))
                    || (!WpfBitmapEncoder.toNativePixelFormatMap.TryGetValue(options.BitmapEncodingFormat, out var toNativePixelFormatMap))
                    || (!toNativePixelFormatMap.TryGetValue(options.BitmapPixelFormat, out _)))
                {
                    return false;
                }
            }

            result = CreateDecoder(options.InputStream);
            return true;
        }

        /// <summary>
        /// The first try applies the same three checks as TryDecode; later tries only require the
        /// pixel format to appear in the Unknown table. Frames are written in container order with
        /// default arguments and BitmapPixelFormat.Default, and the using declaration disposes the
        /// encoder at the end of the method, which is when the image is saved to OutputStream.
        /// </summary>
        public override bool TryEncode(EncodeImageOptions options)
        {
            if (options.TryCount == 0)
            {
                if ((!WpfBitmapEncoder.encodingFormatMap.TryGetValue(options.BitmapEncodingFormat, out _))
                    || (!WpfBitmapEncoder.toNativePixelFormatMap.TryGetValue(options.BitmapEncodingFormat, out var toNativePixelFormatMap))
                    || (!toNativePixelFormatMap.TryGetValue(options.BitmapPixelFormat, out _)))
                {
                    return false;
                }
            }
            else
            {
                if (!WpfBitmapEncoder.toNativePixelFormatMap[BitmapEncodingFormat.Unknown].TryGetValue(options.BitmapPixelFormat, out _))
                {
                    return false;
                }
            }

            using var encoder = CreateEncoder(options.OutputStream, options.BitmapEncodingFormat);

            foreach (var bitmapFrameContainer in options.BitmapFrameContainers)
            {
                encoder.WriteFrame(bitmapFrameContainer.BitmapFrame, default, BitmapPixelFormat.Default, default, default);
            }

            return true;
        }

        /// <summary>
        /// The crop rectangle is taken in pixels of the current source; no rendering pass is
        /// involved, unlike resize and merge.
        /// </summary>
        public override bool TryCrop(CropImageOptions options) => ExecuteOperation(options.BitmapFrameContainer, (WpfBitmapFrame wpfBitmapFrame, out BitmapSource outBitmapSource) =>
        {
            var sourceRect = new System.Windows.Int32Rect(options.TargetX, options.TargetY, options.TargetWidth, options.TargetHeight);
            outBitmapSource = new CroppedBitmap(wpfBitmapFrame.BitmapSource, sourceRect);
            return true;
        });

        /// <summary>
        /// The output keeps the base frame's size: the base image is drawn to fill it, then the
        /// added frame is drawn on top at the origin at its own size, so any part beyond the base's
        /// bounds lies outside the render target. Fails when the added container has no
        /// WpfBitmapFrame.
        /// </summary>
        public override bool TryMerge(MergeImageOptions options)
        {
            var width = options.BitmapFrameContainer.BitmapFrame.Width;
            var height = options.BitmapFrameContainer.BitmapFrame.Height;

            return ExecuteOperation(options.BitmapFrameContainer, width, height, (DrawingContext drawingContext, BitmapSource bitmapSource) =>
            {
                if (!options.BitmapFrameContainerToAdd.TryGetAs(out WpfBitmapFrame wpfBitmapFrame))
                {
                    return false;
                }

                drawingContext.DrawDrawing(new ImageDrawing
                {
                    Rect = new Rect(0, 0, width, height),
                    ImageSource = bitmapSource,
                });

                drawingContext.DrawDrawing(new ImageDrawing
                {
                    Rect = new Rect(0, 0, wpfBitmapFrame.Width, wpfBitmapFrame.Height),
                    ImageSource = wpfBitmapFrame.BitmapSource,
                });

                return true;
            });
        }

        /// <summary>
        /// The source is stretched to fill the target rectangle; since rendering is at 96 dpi,
        /// TargetWidth and TargetHeight are pixels.
        /// </summary>
        public override bool TryResize(ResizeImageOptions options) => ExecuteOperation(options.BitmapFrameContainer, options.TargetWidth, options.TargetHeight, (DrawingContext drawingContext, BitmapSource bitmapSource) =>
        {
            drawingContext.DrawDrawing(new ImageDrawing
            {
                Rect = new System.Windows.Rect(0, 0, options.TargetWidth, options.TargetHeight),
                ImageSource = bitmapSource,
            });

            return true;
        });

        /// <summary>
        /// Rotation is applied before mirroring, and a scale of -1 mirrors that axis; Rotate90FlipX
        /// therefore turns the image 90 degrees and then flips the result horizontally.
        /// RotateNoneFlipNone returns the source unchanged, and any type not in the switch throws
        /// NotImplementedException.
        /// </summary>
        public override bool TryRotateFlip(RotateFlipImageOptions options) => ExecuteOperation(options.BitmapFrameContainer, (WpfBitmapFrame wpfBitmapFrame, out BitmapSource outBitmapSource) =>
        {
            int angle, scaleWidth, scaleHeight;
            switch (options.RotateFlipType)
            {
                case RotateFlipType.RotateNoneFlipNone: (angle, scaleWidth, scaleHeight) = (0, 1, 1); break;
                case RotateFlipType.Rotate90FlipNone: (angle, scaleWidth, scaleHeight) = (90, 1, 1); break;
                case RotateFlipType.Rotate180FlipNone: (angle, scaleWidth, scaleHeight) = (180, 1, 1); break;
                case RotateFlipType.Rotate270FlipNone: (angle, scaleWidth, scaleHeight) = (270, 1, 1); break;
                case RotateFlipType.RotateNoneFlipX: (angle, scaleWidth, scaleHeight) = (0, -1, 1); break;
                case RotateFlipType.Rotate90FlipX: (angle, scaleWidth, scaleHeight) = (90, -1, 1); break;
                case RotateFlipType.RotateNoneFlipY: (angle, scaleWidth, scaleHeight) = (0, 1, -1); break;
                case RotateFlipType.Rotate90FlipY: (angle, scaleWidth, scaleHeight) = (90, 1, -1); break;
                default: throw new NotImplementedException();
            }

            outBitmapSource = wpfBitmapFrame.BitmapSource;

            if (angle != 0)
            {
                outBitmapSource = new TransformedBitmap(outBitmapSource, new RotateTransform(angle));
            }

            if (scaleWidth != 1 || scaleHeight != 1)
            {
                outBitmapSource = new TransformedBitmap(outBitmapSource, new ScaleTransform(scaleWidth, scaleHeight));
            }

            return true;
        });

        /// <summary>
        /// Stores ICC profiles as parts of an in-memory package registered in PackageStore, so
        /// ColorContext can open them through pack URIs. Profiles are cached by content, and the
        /// package stays registered from construction until Dispose.
        /// </summary>
        private sealed class WpfColorContextPackage : IDisposable
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static int idCounter;
            private readonly Uri uri;
            private readonly MemoryStream packageStream;
            private readonly Package package;

            internal Uri PackUri { get; }

            /// <summary>
            /// Compares profiles by content so identical bytes from different frames share one
            /// ColorContext; the hash mixes every byte, so its cost grows with profile size.
            /// </summary>
            private sealed class ByteArrayEqualityComparer : IEqualityComparer<byte[]>
            {
                public static readonly ByteArrayEqualityComparer Instance = new ByteArrayEqualityComparer();

                public bool Equals(byte[] x, byte[] y)
                {
                    if (x.Length != y.Length)
                    {
                        return false;
                    }

                    for (var i = 0; i < x.Length; i++)
                    {
                        if (x[i] != y[i])
                        {
                            return false;
                        }
                    }

                    return true;
                }

                public int GetHashCode(byte[] obj)
                {
                    var hashCode = new HashCode();
                    for (var i = 0; i < obj.Length; i++)
                    {
                        hashCode.Add(obj[i]);
                    }
                    return hashCode.ToHashCode();
                }
            }

            /// <summary>
            /// Keyed by profile content; a null value records a profile whose ColorContext could
            /// not be created, so it is not attempted again.
            /// </summary>
            private readonly Dictionary<byte[], ColorContext?> colorContexts = new Dictionary<byte[], ColorContext?>(ByteArrayEqualityComparer.Instance);

            /// <summary>
            /// Numbers the parts of this package: /colorProfile1.icc, /colorProfile2.icc and so on.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int embeddedColorProfileIdCounter;

            internal WpfColorContextPackage()
            {
                var id = Interlocked.Increment(ref idCounter);
                var uriText = $"color://package{id}/";
                uri = new Uri(uriText);
                PackUri = FontUriHelper.CreatePackUri(uriText);
                packageStream = new MemoryStream();
                package = Package.Open(packageStream, FileMode.Create);
                PackageStore.AddPackage(uri, package);
            }

            public ColorContext? GetColorContext(byte[] profileBytes)
            {
                if (!colorContexts.TryGetValue(profileBytes, out var colorContext))
                {
                    // Each previously unseen profile gets a fresh part name, so the PartExists
                    // check only guards against writing a name twice.
                    var profileRef = "/colorProfile" + Interlocked.Increment(ref embeddedColorProfileIdCounter) + ".icc";
                    var partUri = new Uri(profileRef, UriKind.Relative);

                    if (!package.PartExists(partUri))
                    {
                        var packagePart = package.CreatePart(partUri, System.Net.Mime.MediaTypeNames.Application.Octet);
                        using var partStream = packagePart.GetStream();
                        partStream.WriteByteArray(profileBytes);
                    }

                    // Any failure building the ColorContext is caught and cached as null, leaving
                    // frames with that profile without a color context.
                    try
                    {
                        colorContext = new ColorContext(new Uri(FontUriHelper.CreatePackUri(PackUri, profileRef, null)));
                    }
                    catch
                    {
                        colorContext = null;
                    }

                    colorContexts.Add(profileBytes, colorContext);
                }

                return colorContext;
            }

            /// <summary>
            /// A closed MemoryStream reports CanWrite as false, so a second Dispose does nothing;
            /// the package is removed from PackageStore before it is closed.
            /// </summary>
            public void Dispose()
            {
                if (packageStream.CanWrite)
                {
                    PackageStore.RemovePackage(uri);
                    package.Close();
                    packageStream.Close();
                }
            }
        }
    }
}
