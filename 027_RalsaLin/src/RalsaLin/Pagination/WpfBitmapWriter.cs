/*
 * Turns paginated pages into images and encoded bitmap files through WPF. ImageDocumentPaginator
 * wraps a source paginator and builds a DrawingVisual for each page. It crops, translates and
 * scales the visual to fit the image settings, then returns it either as a vector DrawingImage or
 * as a bitmap rasterized with RenderTargetBitmap and optionally format-converted.
 * BitmapDocumentPaginatorWriter takes such a paginator and encodes its pages to a stream, through
 * WPF's BitmapEncoder when unmanaged code is permitted and through BitmapProcessor otherwise.
 * Metadata set by WriteMetadata is attached to the first frame, so it must be set before Write.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Security;
using System.Security.Permissions;

using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Imaging.Impl;

using BitmapEncoder = System.Windows.Media.Imaging.BitmapEncoder;
using BitmapDecoder = RalsaLin.Drawing.Imaging.BitmapDecoder;
using BitmapFrame = System.Windows.Media.Imaging.BitmapFrame;
using PngBitmapEncoder = System.Windows.Media.Imaging.PngBitmapEncoder;

namespace RalsaLin.Pagination
{
    internal sealed class WpfBitmapWriter : WpfWriter
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private const double MinScaleFactorThreshold = 0.5;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly IBitmapSettings bitmapSettings;

        public WpfBitmapWriter(IBitmapSettings bitmapSettings, object rendererContext) : base(rendererContext)
        {
            this.bitmapSettings = bitmapSettings ?? throw new ArgumentNullException("bitmapSettings");
        }

        public ImageSource Convert(IDocumentPaginator documentPaginator)
        {
            // Only page 0 is converted. The result is a vector DrawingImage or a bitmap, depending
            // on the pixel format chosen in GetImage.
            return new ImageDocumentPaginator(documentPaginator, bitmapSettings, rendererContext).GetImage(0);
        }

        protected override IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator)
        {
            return new ImageDocumentPaginator(sourceDocumentPaginator, bitmapSettings, rendererContext);
        }

        /// <summary>
        /// path is ignored; the writer only ever writes to the stream it is given.
        /// </summary>
        protected override DocumentPaginatorWriter CreateDocumentPaginatorWriter(string path, Stream stream)
        {
            return new BitmapDocumentPaginatorWriter(bitmapSettings, stream);
        }

        /// <summary>
        /// Rasterizes a prepared visual to the pixel size worked out from the settings. When the
        /// visual was shrunk a lot, or the DPI is very low, the visual is first replaced by a
        /// supersampled raster so that the final downsampling goes through a chosen scaling mode.
        /// </summary>
        private static BitmapSource CreateBitmap(DrawingVisual visual, Size contentSize, double minScaleFactor, IImageSettings imageSettings)
        {
            double dpiX = imageSettings.GetResolvedDpiX();
            double dpiY = imageSettings.GetResolvedDpiY();

            int pixelWidth, pixelHeight;
            GetPixelSize(contentSize, imageSettings.PixelWidth, imageSettings.PixelHeight, dpiX, dpiY, out pixelWidth, out pixelHeight);

            // minScaleFactor is the smaller axis scale from GetVisual. For example, 0.25
            // qualifies, and so does 36 DPI, because 36 / 96 = 0.375.
            if ((minScaleFactor < MinScaleFactorThreshold && minScaleFactor > 0.0) || Math.Min(dpiX, dpiY) / 96.0 < MinScaleFactorThreshold)
            {
                ScaleUpRasterizeAndScaleDown(visual, minScaleFactor);
            }

            // The bitmap is always rendered in the default format, and a conversion is applied
            // afterwards when another format was requested.
            RenderTargetBitmap renderTargetBitmap = new RenderTargetBitmap(pixelWidth, pixelHeight, dpiX, dpiY, PixelFormats.Default);
            renderTargetBitmap.Render(visual);

            BitmapSource result = renderTargetBitmap;
            PixelFormat pixelFormat = pixelFormats[imageSettings.PixelFormat];
            // Default and Pbgra32 need no conversion, because the render target already holds the
            // default format.
            if (pixelFormat != PixelFormats.Default && pixelFormat != PixelFormats.Pbgra32)
            {
                result = new FormatConvertedBitmap(result, pixelFormat, null, 0.0);
            }

            return result;
        }

        /// <summary>
        /// Replaces the visual's content with a raster of itself. The content is drawn at 1 /
        /// scaleFactor of its shrunk size, rasterized at 96 DPI, and drawn back into the original
        /// bounds with the chosen scaling mode. The later RenderTargetBitmap then downsamples a
        /// bitmap instead of rasterizing fine vector detail.
        /// </summary>
        private static void ScaleUpRasterizeAndScaleDown(DrawingVisual visual, double scaleFactor, BitmapScalingMode bitmapScalingMode = BitmapScalingMode.Unspecified)
        {
            Rect contentBounds = visual.ContentBounds;
            DrawingGroup drawing = visual.Drawing;

            // Draw the Visual at a higher resolution to reduce aliasing artifacts
            using (DrawingContext drawingContext = visual.RenderOpen())
            {
                double scaleDownFactor = 1.0 / scaleFactor;
                // The transforms apply in reverse push order: each point is scaled first and then
                // shifted by -Left·s and -Top·s. Together they give s·(p - topLeft), so the
                // enlarged content starts at the origin.
                drawingContext.PushTransform(new TranslateTransform(-contentBounds.Left * scaleDownFactor, -contentBounds.Top * scaleDownFactor));
                drawingContext.PushTransform(new ScaleTransform(scaleDownFactor, scaleDownFactor));
                drawingContext.DrawDrawing(drawing);
            }

            Size scaledDownSize = visual.ContentBounds.Size;
            // The size is rounded to whole pixels. The DPI on the next line is set so the bitmap
            // still spans exactly scaledDownSize in DIPs. For example, a width of 1000.3 gives
            // 1000 px at 1000 · 96 / 1000.3 ≈ 95.97 DPI.
            int scaledDownPixelWidth = (int)(scaledDownSize.Width + 0.5);
            int scaledDownPixelHeight = (int)(scaledDownSize.Height + 0.5);
            RenderTargetBitmap scaledDownRenderTargetBitmap = new RenderTargetBitmap(scaledDownPixelWidth, scaledDownPixelHeight, scaledDownPixelWidth * 96 / scaledDownSize.Width, scaledDownPixelHeight * 96 / scaledDownSize.Height, PixelFormats.Default);
            scaledDownRenderTargetBitmap.Render(visual);

            if (bitmapScalingMode == BitmapScalingMode.Unspecified)
            {
                // Linear is used for mild reductions (scale above 0.5) and Fant for strong ones.
                bitmapScalingMode = scaleFactor > MinScaleFactorThreshold ? BitmapScalingMode.Linear : BitmapScalingMode.Fant;
            }

            // Scale down the DrawingGroup with the new resolution using the specified BitmapScalingMode
            drawing = new DrawingGroup();
            RenderOptions.SetBitmapScalingMode(drawing, bitmapScalingMode);
            using (DrawingContext drawingContext = drawing.Open())
            {
                drawingContext.DrawRectangle(Brushes.Transparent, null, contentBounds);
                // The raster is stretched back into the original contentBounds, so the visual
                // keeps its layout size.
                drawingContext.DrawImage(scaledDownRenderTargetBitmap, contentBounds);
            }
            using (DrawingContext drawingContext = visual.RenderOpen())
            {
                drawingContext.DrawDrawing(drawing);
            }
        }

        /// <summary>
        /// Explicit pixel dimensions win. A missing dimension is derived as DIPs × DPI / 96,
        /// rounded down. For example, 816 × 1056 DIPs at 300 DPI give 2550 × 3300 px. Unlike
        /// GetDesiredSize, this does not keep the aspect ratio from the other given dimension.
        /// </summary>
        private static void GetPixelSize(Size contentSize, int? pixelWidth, int? pixelHeight, double dpiX, double dpiY, out int resolvedPixelWidth, out int resolvedPixelHeight)
        {
            if (pixelWidth != null && pixelHeight != null)
            {
                resolvedPixelWidth = pixelWidth.Value;
                resolvedPixelHeight = pixelHeight.Value;
            }
            else if (pixelWidth != null)
            {
                resolvedPixelWidth = pixelWidth.Value;
                resolvedPixelHeight = (int)Math.Floor(contentSize.Height * dpiY / 96.0);
            }
            else if (pixelHeight != null)
            {
                resolvedPixelWidth = (int)Math.Floor(contentSize.Width * dpiX / 96.0);
                resolvedPixelHeight = pixelHeight.Value;
            }
            else
            {
                resolvedPixelWidth = (int)Math.Floor(contentSize.Width * dpiX / 96.0);
                resolvedPixelHeight = (int)Math.Floor(contentSize.Height * dpiY / 96.0);
            }
        }

        /// <summary>
        /// IImageSettings.PixelFormat and the pixel-format helpers in Extensions use positions in
        /// this table as their indices, so the order of entries must not change.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PixelFormat[] pixelFormats = new PixelFormat[]
            {
                PixelFormats.Default,

                PixelFormats.Bgr101010,
                PixelFormats.Bgr24,
                PixelFormats.Bgr32,
                PixelFormats.Bgr555,
                PixelFormats.Bgr565,
                PixelFormats.Bgra32,

                PixelFormats.BlackWhite,

                PixelFormats.Cmyk32,

                PixelFormats.Gray16,
                PixelFormats.Gray2,
                PixelFormats.Gray32Float,
                PixelFormats.Gray4,
                PixelFormats.Gray8,

                PixelFormats.Pbgra32,

                PixelFormats.Prgba128Float,
                PixelFormats.Prgba64,

                PixelFormats.Rgb128Float,
                PixelFormats.Rgb24,
                PixelFormats.Rgb48,

                PixelFormats.Rgba128Float,
                PixelFormats.Rgba64
            };

        /// <summary>
        /// Paginator whose page images follow the image settings. Its IDocumentPaginator members
        /// pass calls to the source with unchanged page numbers. GetImage and GetBitmap add
        /// rendering on top.
        /// </summary>
        private sealed class ImageDocumentPaginator : IDocumentPaginator
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly IDocumentPaginator sourceDocumentPaginator;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly IImageSettings imageSettings;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly object rendererContext;

            internal ImageDocumentPaginator(IDocumentPaginator sourceDocumentPaginator, IImageSettings imageSettings, object rendererContext)
            {
                this.sourceDocumentPaginator = sourceDocumentPaginator;
                this.imageSettings = imageSettings;
                this.rendererContext = rendererContext;
            }

            public int PageCount
            {
                get { return sourceDocumentPaginator.PageCount; }
            }

            /// <summary>
            /// Default and Pbgra32 give a vector DrawingImage, and every other format gives a
            /// rasterized bitmap.
            /// </summary>
            public ImageSource GetImage(int pageNumber)
            {
                Size size;
                double minScaleFactor;

                DrawingVisual visual = GetVisual(pageNumber, out size, out minScaleFactor);

                PixelFormat pixelFormat = pixelFormats[imageSettings.PixelFormat];
                if (pixelFormat == PixelFormats.Default || pixelFormat == PixelFormats.Pbgra32)
                {
                    Rect filledBounds = new Rect(size);
                    // A DrawingImage takes its size from its drawing's bounds. A transparent
                    // rectangle clipped to (0, 0, size) therefore keeps the image at the full
                    // desired size even when the content does not reach the edges.
                    if (visual.ContentBounds != filledBounds)
                    {
                        DrawingGroup drawing = visual.Drawing;
                        using (DrawingContext drawingContext = visual.RenderOpen())
                        {
                            drawingContext.PushClip(new RectangleGeometry(filledBounds));
                            drawingContext.DrawRectangle(Brushes.Transparent, null, filledBounds);
                            drawingContext.DrawDrawing(drawing);
                            drawingContext.Pop();
                        }
                    }

                    return new DrawingImage(visual.Drawing);
                }

                return CreateBitmap(visual, size, minScaleFactor, imageSettings);
            }

            public BitmapSource GetBitmap(int pageNumber)
            {
                Size contentSize;
                double minScaleFactor;

                DrawingVisual visual = GetVisual(pageNumber, out contentSize, out minScaleFactor);
                return CreateBitmap(visual, contentSize, minScaleFactor, imageSettings);
            }

            /// <summary>
            /// Builds the page visual and rewrites it in place so it shows only contentBox, moved
            /// to the origin and scaled to desiredSize. minScaleFactor returns the smaller axis
            /// scale, or 1.0 when no scaling happens.
            /// </summary>
            private DrawingVisual GetVisual(int pageNumber, out Size desiredSize, out double minScaleFactor)
            {
                Rect pageSize = new Rect(GetPageSize(sourceDocumentPaginator, pageNumber));
                DrawingVisual pageVisual = GetPageVisual(sourceDocumentPaginator, pageNumber, rendererContext);

                Rect contentBox = pageSize;
                if (imageSettings.IsCroppedToContent)
                {
                    // A page content box is tried first; when it is empty, the bounds are measured
                    // from the drawing itself.
                    contentBox = GetPageContentBox(sourceDocumentPaginator, pageNumber, rendererContext);
                    if (contentBox.IsEmpty)
                    {
                        contentBox = GetContentBox(pageVisual.Drawing);
                    }
                }

                desiredSize = GetDesiredSize(contentBox.Size, imageSettings.PixelWidth, imageSettings.PixelHeight, imageSettings.GetResolvedDpiX(), imageSettings.GetResolvedDpiY());

                // Any translation also implies clipping, since contentBox then differs from
                // pageSize.
                bool isScaled = desiredSize != contentBox.Size;
                bool isTranslated = contentBox.Location != pageSize.Location;
                bool isClipped = contentBox != pageSize;

                // Avoid modifying the visual if we don't need to
                if (isScaled | isTranslated | isClipped)
                {
                    DrawingGroup pageDrawing = pageVisual.Drawing;
                    using (DrawingContext pageDrawingContext = pageVisual.RenderOpen())
                    {
                        if (isScaled)
                        {
                            // For example, a 672 × 912 content box with pixelWidth 1344 at 96 DPI
                            // gives 1344 × 1824, so both scales are 2 and minScaleFactor is 2.
                            double scaleX = desiredSize.Width / contentBox.Width;
                            double scaleY = desiredSize.Height / contentBox.Height;

                            minScaleFactor = Math.Min(scaleX, scaleY);

                            // The transforms apply in reverse push order: the clip is in source
                            // page coordinates, the translate then moves the box to the origin,
                            // and the scale comes last.
                            pageDrawingContext.PushTransform(new ScaleTransform(scaleX, scaleY));
                        }
                        else
                        {
                            minScaleFactor = 1.0;
                        }

                        if (isTranslated)
                        {
                            pageDrawingContext.PushTransform(new TranslateTransform(-contentBox.Left, -contentBox.Top));
                        }

                        if (isClipped)
                        {
                            pageDrawingContext.PushClip(new RectangleGeometry(contentBox));
                        }

                        pageDrawingContext.DrawDrawing(pageDrawing);
                    }
                }
                else
                {
                    minScaleFactor = 1.0;
                }

                return pageVisual;
            }

            /// <summary>
            /// When the drawing has exactly this shape, the bounds of its second inner child are
            /// used, mapped through the inner transform, and the rectangle clip drawing is ignored.
            /// The shape is a root with no transform, holding one transformed group whose first of
            /// two children is a rectangle GeometryDrawing. Any other shape falls back to the whole
            /// drawing's bounds.
            /// </summary>
            private static Rect GetContentBox(DrawingGroup pageDrawing)
            {
                if (pageDrawing.Transform == null && pageDrawing.Children.Count == 1)
                {
                    DrawingGroup xpsDrawing = pageDrawing.Children[0] as DrawingGroup;
                    if (xpsDrawing != null && xpsDrawing.Transform != null && xpsDrawing.Children.Count == 2)
                    {
                        GeometryDrawing clipDrawing = xpsDrawing.Children[0] as GeometryDrawing;
                        if (clipDrawing != null && clipDrawing.Geometry is RectangleGeometry)
                        {
                            return xpsDrawing.Transform.TransformBounds(xpsDrawing.Children[1].Bounds);
                        }
                    }
                }

                return pageDrawing.Bounds;
            }

            /// <summary>
            /// Converts requested pixels to DIPs as pixels × 96 / DPI. When only one dimension is
            /// given, the other follows the content's aspect ratio. For example, pixelWidth 1200 at
            /// 300 DPI is 384 DIPs, and a 768 × 1024 box then gets a height of 1024 · 384 / 768 =
            /// 512.
            /// </summary>
            private static Size GetDesiredSize(Size size, int? pixelWidth, int? pixelHeight, double dpiX, double dpiY)
            {
                if (pixelWidth.HasValue && pixelHeight.HasValue)
                {
                    return new Size(pixelWidth.Value * 96 / dpiX, pixelHeight.Value * 96 / dpiY);
                }

                if (pixelWidth.HasValue)
                {
                    double desiredWidth = pixelWidth.Value * 96 / dpiX;
                    return new Size(desiredWidth, size.Height * desiredWidth / size.Width);
                }

                if (pixelHeight.HasValue)
                {
                    double desiredHeight = pixelHeight.Value * 96 / dpiY;
                    return new Size(size.Width * desiredHeight / size.Height, desiredHeight);
                }

                return size;
            }

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            IDocumentPaginatorSource IDocumentPaginator.Source
            {
                get { return sourceDocumentPaginator.Source; }
            }

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            IDocumentPaginatorProperties IDocumentPaginator.Properties
            {
                get { return sourceDocumentPaginator.Properties; }
            }

            RalsaLin.Drawing.Size IDocumentPaginator.GetPageSize(int pageNumber)
            {
                return sourceDocumentPaginator.GetPageSize(pageNumber);
            }

            RalsaLin.Drawing.Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
            {
                return sourceDocumentPaginator.GetPageContentPadding(pageNumber, rendererContext);
            }

            void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
            {
                sourceDocumentPaginator.RenderPage(pageNumber, targetSurface, rendererContext);
            }

            IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
            {
                return sourceDocumentPaginator.GetPageSetup(pageNumber, currentPageSetup);
            }

            object IDocumentPaginator.GetContext(Type contextType)
            {
                return sourceDocumentPaginator.GetContext(contextType);
            }
        }

        /// <summary>
        /// The three static tables are indexed by bitmapSettings.Format in the same order: Bmp,
        /// Gif, Jpeg, Png, Tiff, Wmp.
        /// </summary>
        private sealed class BitmapDocumentPaginatorWriter : DocumentPaginatorWriter
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly IBitmapSettings bitmapSettings;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly Stream stream;
            /// <summary>
            /// Set by WriteMetadata and attached only to the first frame. It stays null when no
            /// metadata was written or none applied.
            /// </summary>
            private BitmapMetadata bitmapMetadata;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static readonly Func<IBitmapSettings, BitmapEncoder>[] bitmapEncoderFactories = new Func<IBitmapSettings, BitmapEncoder>[]
            {
                _ => new BmpBitmapEncoder(),
                _ => new GifBitmapEncoder(),
                _ => new JpegBitmapEncoder(),
                _ => new PngBitmapEncoder(),
                settings => new TiffBitmapEncoder { Compression = (TiffCompressOption)settings.TiffCompression },
                _ => new WmpBitmapEncoder()
            };

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static readonly BitmapEncodingFormat[] bitmapEncodingFormats = new BitmapEncodingFormat[]
            {
                BitmapEncodingFormat.Bmp,
                BitmapEncodingFormat.Gif,
                BitmapEncodingFormat.Jpeg,
                BitmapEncodingFormat.Png,
                BitmapEncodingFormat.Tiff,
                BitmapEncodingFormat.Wmp
            };

            /// <summary>
            /// Only Jpeg and Tiff have a metadata container format here; for the other formats,
            /// WriteMetadata writes nothing.
            /// </summary>
            private static readonly string[] bitmapMetadataContainerFormats = new string[]
            {
                null,
                null,
                "jpg",
                null,
                "tiff",
                null
            };

            /// <summary>
            /// The code access security demand fails with SecurityException when the caller lacks
            /// unmanaged-code permission, which makes Write use the BitmapProcessor path instead.
            /// </summary>
            private static bool GetCanRunUnmanagedCode()
            {
                try
                {
                    new SecurityPermission(SecurityPermissionFlag.UnmanagedCode).Demand();
                    return true;
                }
                catch (SecurityException)
                {
                    return false;
                }
            }

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static readonly bool canRunUnmanagedCode = GetCanRunUnmanagedCode();

            internal BitmapDocumentPaginatorWriter(IBitmapSettings bitmapSettings, Stream stream)
            {
                this.bitmapSettings = bitmapSettings;
                this.stream = stream;
            }

            public override void Write(IDocumentPaginator documentPaginator)
            {
                if (canRunUnmanagedCode)
                {
                    WriteUsingWpfBitmapEncoder(documentPaginator);
                }
                else
                {
                    WriteUsingBitmapProcessor(documentPaginator);
                }
            }

            private void WriteUsingWpfBitmapEncoder(IDocumentPaginator documentPaginator)
            {
                int format = bitmapSettings.Format;
                if (format < 0 || format >= bitmapEncoderFactories.Length)
                {
                    throw new InvalidOperationException();
                }

                BitmapEncoder bitmapEncoder = bitmapEncoderFactories[format].Invoke(bitmapSettings);

                // The cast requires the paginator built by CreateDocumentPaginator. Any other type
                // throws InvalidCastException.
                ImageDocumentPaginator imageDocumentPaginator = (ImageDocumentPaginator)documentPaginator;

                bitmapEncoder.Frames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(0), null, bitmapMetadata, null));

                if (imageDocumentPaginator.PageCount > 1)
                {
                    // Codecs without multi-frame support silently get only the first page.
                    if (bitmapEncoder.CodecInfo.SupportsMultipleFrames)
                    {
                        for (int pageNumber = 1, pageCount = imageDocumentPaginator.PageCount; pageNumber < pageCount; pageNumber++)
                        {
                            bitmapEncoder.Frames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(pageNumber)));
                        }
                    }
                }

                // The stream is written but not closed here.
                bitmapEncoder.Save(stream);
            }

            private void WriteUsingBitmapProcessor(IDocumentPaginator documentPaginator)
            {
                int format = bitmapSettings.Format;
                if (format < 0 || format >= bitmapEncodingFormats.Length)
                {
                    throw new InvalidOperationException();
                }

                BitmapEncodingFormat bitmapEncodingFormat = bitmapEncodingFormats[format];

                ImageDocumentPaginator imageDocumentPaginator = (ImageDocumentPaginator)documentPaginator;

                List<BitmapFrame> bitmapFrames = new List<BitmapFrame>();

                bitmapFrames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(0), null, bitmapMetadata, null));

                if (imageDocumentPaginator.PageCount > 1)
                {
                    // On this path only Gif and Tiff receive further pages; other formats keep
                    // page 0 alone.
                    if (bitmapEncodingFormat == BitmapEncodingFormat.Gif || bitmapEncodingFormat == BitmapEncodingFormat.Tiff)
                    {
                        for (int pageNumber = 1, pageCount = imageDocumentPaginator.PageCount; pageNumber < pageCount; pageNumber++)
                        {
                            bitmapFrames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(pageNumber)));
                        }
                    }
                }

                // The frames are wrapped in a decoder so BitmapProcessor can re-encode each one in
                // order with the default pixel format.
                using (BitmapDecoder bitmapDecoder = WpfBitmapProcessorImpl.CreateDecoder(bitmapFrames))
                {
                    new BitmapProcessor(BitmapProcessor.DefaultImpl).Encode(stream, bitmapEncodingFormat, bitmapDecoder, (RalsaLin.Drawing.Imaging.BitmapEncoder encoder, BitmapDecoder decoder) =>
                    {
                        BitmapDecoder.FrameCollection frames = decoder.Frames;
                        for (int i = 0; i < frames.Count; i++)
                        {
                            encoder.WriteFrame(frames[i], null, BitmapPixelFormat.Default, null, null);
                        }
                    });
                }
            }

            /// <summary>
            /// Builds a new BitmapMetadata only when one of Keywords, Subject or Title is
            /// non-empty. Otherwise the field is reset to null, so each call replaces any earlier
            /// metadata.
            /// </summary>
            public override void WriteMetadata(IDocumentPaginatorProperties metadata)
            {
                string containerFormat = bitmapMetadataContainerFormats[bitmapSettings.Format];
                if (containerFormat != null)
                {
                    BitmapMetadata bitmapMetadata = null;

                    // Keywords are split on commas and semicolons, and empty entries are dropped
                    // without trimming. For example, "a;b,,c" gives a, b and c, while "a, b" keeps
                    // " b" with its leading space.
                    string keywords = metadata.GetStringProperty("Keywords");
                    if (!string.IsNullOrEmpty(keywords))
                    {
                        (bitmapMetadata = new BitmapMetadata(containerFormat)).Keywords = new ReadOnlyCollection<string>(keywords.Split(new char[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries));
                    }

                    string subject = metadata.GetStringProperty("Subject");
                    if (!string.IsNullOrEmpty(subject))
                    {
                        (bitmapMetadata ?? (bitmapMetadata = new BitmapMetadata(containerFormat))).Subject = subject;
                    }

                    string title = metadata.GetStringProperty("Title");
                    if (!string.IsNullOrEmpty(title))
                    {
                        (bitmapMetadata ?? (bitmapMetadata = new BitmapMetadata(containerFormat))).Title = title;
                    }

                    this.bitmapMetadata = bitmapMetadata;
                }
            }
        }
    }
}
