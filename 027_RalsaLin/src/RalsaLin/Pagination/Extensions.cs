/*
 * Extension helpers for image settings, paginator writers and paginators. The image-setting
 * helpers turn stored values into values ready to use: they tell whether a pixel-format index has
 * alpha, fall back to a fixed DPI when none is set, and swap pixel formats that a chosen output
 * format cannot hold. The writer helpers route output either to a caller's stream or to a new
 * file. GetSegment and GetSegmentFromTo wrap a paginator in DocumentPaginatorSegment. That class
 * shows a contiguous run of the source's pages, renumbered from zero, and passes every call
 * through to the source.
 */
using System;
using System.IO;

namespace RalsaLin.Pagination
{
    internal static class Extensions
    {
        /// <summary>
        /// The indices match positions in WpfBitmapWriter's pixelFormats table: 0 Default, 6
        /// Bgra32, 14 Pbgra32, 15 Prgba128Float, 16 Prgba64, 20 Rgba128Float, 21 Rgba64. Every
        /// other index, including out-of-range ones, counts as opaque.
        /// </summary>
        public static bool IsTransparent(this IImageSettings @this)
        {
            switch (@this.PixelFormat)
            {
                default:
                    return false;

                case 0:
                case 6:
                case 14:
                case 15:
                case 16:
                case 20:
                case 21:
                    return true;
            }
        }

        /// <summary>
        /// NaN means "not set" and falls back to 300 DPI, so callers always get a usable number.
        /// Any other value, including zero or negative, is returned unchanged.
        /// </summary>
        public static double GetResolvedDpiX(this IImageSettings @this)
        {
            double dpiX = @this.DpiX;
            return !double.IsNaN(dpiX) ? dpiX : 300.0;
        }

        public static double GetResolvedDpiY(this IImageSettings @this)
        {
            double dpiY = @this.DpiY;
            return !double.IsNaN(dpiY) ? dpiY : 300.0;
        }

        /// <summary>
        /// Returns a pixelFormat index that fits the output Format. The indices use
        /// WpfBitmapWriter's pixelFormats table, and the format codes use its encoder table.
        /// Formats 0 (Bmp) and 2 (Jpeg) lose alpha: Default, Bgra32 and Pbgra32 become Bgr32 (3),
        /// the 128-bit float alpha formats become Rgb128Float (17), and the 64-bit alpha formats
        /// become Rgb48 (19).
        /// </summary>
        public static int GetResolvedPixelFormat(this IBitmapSettings @this, int pixelFormat)
        {
            switch (@this.Format)
            {
                default:
                    return pixelFormat;

                case 0:
                case 2:
                    switch (pixelFormat)
                    {
                        default:
                            return pixelFormat;

                        case 0:
                        case 6:
                        case 14:
                            return 3;

                        case 15:
                        case 20:
                            return 17;

                        case 16:
                        case 21:
                            return 19;
                    }

                // For Tiff (format 4), the TiffCompression values 2 and 3 cast to
                // TiffCompressOption Ccitt3 and Ccitt4. Both force BlackWhite (7) whatever was
                // requested.
                case 4:
                    switch (@this.TiffCompression)
                    {
                        default:
                            return pixelFormat;

                        case 2:
                        case 3:
                            return 7;
                    }
            }
        }

        /// <summary>
        /// A non-null stream wins over path; path is used only when stream is null.
        /// </summary>
        public static void WriteToStream(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, Stream stream, string path)
        {
            if (stream != null)
            {
                Write(writer, documentPaginator, stream);
            }
            else
            {
                Write(writer, documentPaginator, path);
            }
        }

        /// <summary>
        /// The file is created, or truncated if it exists, and is disposed once the writer returns.
        /// The writer receives both the path and the open stream.
        /// </summary>
        public static void Write(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, string path)
        {
            using (FileStream stream = File.Create(path))
            {
                writer.Write(documentPaginator, path, stream);
            }
        }

        /// <summary>
        /// The caller keeps ownership of the stream, and the writer is given a null path.
        /// </summary>
        public static void Write(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, Stream stream)
        {
            writer.Write(documentPaginator, null, stream);
        }

        /// <summary>
        /// The cast throws if the paginator returns an object of another type.
        /// </summary>
        public static TContext GetContext<TContext>(this IDocumentPaginator source)
        {
            return (TContext)source.GetContext(typeof(TContext));
        }

        /// <summary>
        /// toMaxPage is inclusive. For example, fromPage 2 and toMaxPage 5 give a count of 5 - 2 +
        /// 1 = 4 pages (2 to 5). If toMaxPage is one below fromPage, the count is 0 and GetSegment
        /// throws ArgumentException; lower values give a negative count and throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        public static IDocumentPaginator GetSegmentFromTo(this IDocumentPaginator source, int fromPage = 0, int toMaxPage = 2147483647)
        {
            return GetSegment(source, fromPage, toMaxPage == 2147483647 ? 2147483647 : toMaxPage - fromPage + 1);
        }

        public static IDocumentPaginator GetSegment(this IDocumentPaginator source, int pageOffset = 0, int maxPageCount = 2147483647)
        {
            if (pageOffset < 0)
            {
                throw new ArgumentOutOfRangeException("pageOffset");
            }

            if (maxPageCount < 0)
            {
                throw new ArgumentOutOfRangeException("maxPageCount");
            }

            int pageCount = source.PageCount;

            // The count is clamped to the pages left after the offset. For example, a 10-page
            // source with offset 8 and max 5 gives Math.Min(2, 5) = 2, so the segment covers
            // source pages 8 and 9.
            int resolvedPageCount = Math.Min(pageCount - pageOffset, maxPageCount);
            // An offset at or past the end, or a max count of zero, leaves no pages and is
            // rejected.
            if (resolvedPageCount <= 0)
            {
                throw new ArgumentException();
            }

            // A segment covering the whole source returns the source itself, so no wrapper is
            // added.
            if (pageOffset == 0 && resolvedPageCount == pageCount)
            {
                return source;
            }

            return new DocumentPaginatorSegment(source, pageOffset, resolvedPageCount);
        }

        /// <summary>
        /// Shows source pages pageOffset to pageOffset + pageCount - 1 as pages 0 to pageCount - 1.
        /// Only page-numbered calls are remapped. Source, Properties and GetContext go straight to
        /// the source.
        /// </summary>
        private sealed class DocumentPaginatorSegment : IDocumentPaginator
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly IDocumentPaginator sourceDocumentPaginator;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly int pageOffset;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly int pageCount;

            internal DocumentPaginatorSegment(IDocumentPaginator sourceDocumentPaginator, int pageOffset, int pageCount)
            {
                this.sourceDocumentPaginator = sourceDocumentPaginator;
                this.pageOffset = pageOffset;
                this.pageCount = pageCount;
            }

            public IDocumentPaginatorSource Source
            {
                get { return sourceDocumentPaginator.Source; }
            }

            public int PageCount
            {
                get { return pageCount; }
            }

            public IDocumentPaginatorProperties Properties
            {
                get { return sourceDocumentPaginator.Properties; }
            }

            public RalsaLin.Drawing.Size GetPageSize(int pageNumber)
            {
                return sourceDocumentPaginator.GetPageSize(GetSourcePageNumber(pageNumber));
            }

            public RalsaLin.Drawing.Thickness GetPageContentPadding(int pageNumber, object rendererContext)
            {
                return sourceDocumentPaginator.GetPageContentPadding(GetSourcePageNumber(pageNumber), rendererContext);
            }

            public void RenderPage(int pageNumber, object targetSurface, object rendererContext)
            {
                sourceDocumentPaginator.RenderPage(GetSourcePageNumber(pageNumber), targetSurface, rendererContext);
            }

            public IPageSetup GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
            {
                return sourceDocumentPaginator.GetPageSetup(GetSourcePageNumber(pageNumber), currentPageSetup);
            }

            public object GetContext(Type contextType)
            {
                return sourceDocumentPaginator.GetContext(contextType);
            }

            /// <summary>
            /// Checks the page number against the segment's own count, not the source's. This
            /// rejects pages outside the window before they reach the source.
            /// </summary>
            private int GetSourcePageNumber(int pageNumber)
            {
                if (pageNumber < 0 || pageNumber >= this.pageCount)
                {
                    throw new ArgumentOutOfRangeException("pageNumber");
                }

                return pageOffset + pageNumber;
            }
        }
    }
}
