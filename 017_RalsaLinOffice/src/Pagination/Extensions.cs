/*
 * Extension helpers for paginators, image and bitmap settings, and paginator writers. A private
 * segment type wraps a source paginator and exposes a contiguous window of its pages, adding an
 * offset to each zero-based page number before forwarding the call. GetSegment validates and
 * clamps the requested window, then returns either the source itself or a new segment.
 * GetSegmentFromTo turns an inclusive page range into an offset and a count for GetSegment. The
 * Write helpers pick between a stream and a path, and the path-based one creates the file before
 * handing both the path and the stream to the writer.
 */
using System;
using System.Diagnostics;
using System.IO;

using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Pagination
{
    internal static class Extensions
    {
        /// <summary>
        /// A read-only view of pageCount pages of another paginator, starting at pageOffset;
        /// page-specific calls are remapped, while source, properties and context come straight
        /// from the wrapped paginator.
        /// </summary>
        private sealed class DocumentPaginatorSegment : IDocumentPaginator
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly IDocumentPaginator sourceDocumentPaginator;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int pageOffset;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int pageCount;

            public IDocumentPaginatorSource Source => sourceDocumentPaginator.Source;

            /// <summary>
            /// The clamped window size computed by GetSegment, not the source's page count.
            /// </summary>
            public int PageCount => pageCount;

            public IDocumentPaginatorProperties Properties => sourceDocumentPaginator.Properties;

            /// <summary>
            /// No validation happens here; GetSegment checks the offset and count before
            /// constructing a segment.
            /// </summary>
            internal DocumentPaginatorSegment(IDocumentPaginator sourceDocumentPaginator, int pageOffset, int pageCount)
            {
                this.sourceDocumentPaginator = sourceDocumentPaginator;
                this.pageOffset = pageOffset;
                this.pageCount = pageCount;
            }

            public Size GetPageSize(int pageNumber)
            {
                return sourceDocumentPaginator.GetPageSize(GetSourcePageNumber(pageNumber));
            }

            public Thickness GetPageContentPadding(int pageNumber, object? rendererContext)
            {
                return sourceDocumentPaginator.GetPageContentPadding(GetSourcePageNumber(pageNumber), rendererContext);
            }

            public void RenderPage(int pageNumber, object? targetSurface, object? rendererContext)
            {
                sourceDocumentPaginator.RenderPage(GetSourcePageNumber(pageNumber), targetSurface, rendererContext);
            }

            public IPageSetup GetPageSetup(int pageNumber, IPageSetup? currentPageSetup)
            {
                return sourceDocumentPaginator.GetPageSetup(GetSourcePageNumber(pageNumber), currentPageSetup);
            }

            /// <summary>
            /// Context lookups carry no page number, so they are forwarded unchanged.
            /// </summary>
            public object? GetContext(Type? contextType)
            {
                return sourceDocumentPaginator.GetContext(contextType);
            }

            /// <summary>
            /// Maps a segment page to a source page, rejecting numbers outside the window. Example:
            /// offset 3 and count 2 map page 0 to 3 and page 1 to 4, and page 2 throws.
            /// </summary>
            private int GetSourcePageNumber(int pageNumber)
            {
                if (pageNumber < 0 || pageNumber >= pageCount)
                    throw new ArgumentOutOfRangeException(nameof(pageNumber));

                return pageOffset + pageNumber;
            }
        }

        /// <summary>
        /// True for a fixed set of pixel format codes. This is the same set that
        /// GetResolvedPixelFormat replaces for Bmp and Jpeg.
        /// </summary>
        public static bool IsTransparent(this IImageSettings @this)
        {
            return @this.PixelFormat switch
            {
                0 or
                6 or
                14 or
                15 or
                16 or
                20 or
                21 => true,
                _ => false,
            };
        }

        /// <summary>
        /// NaN counts as unset and falls back to 300. Any other value, including zero or negative
        /// ones, is returned as is.
        /// </summary>
        public static double GetResolvedDpiX(this IImageSettings @this)
        {
            double dpiX = @this.DpiX;
            return double.IsNaN(dpiX) ? 300d : dpiX;
        }

        public static double GetResolvedDpiY(this IImageSettings @this)
        {
            double dpiY = @this.DpiY;
            return double.IsNaN(dpiY) ? 300d : dpiY;
        }

        /// <summary>
        /// For Bmp and Jpeg, each code accepted by IsTransparent is swapped for another code. For
        /// Tiff with compression 2 or 3, the result is 7 whatever the input. Every other case
        /// returns the input unchanged.
        /// </summary>
        public static int GetResolvedPixelFormat(this IBitmapSettings @this, int pixelFormat)
        {
            switch (@this.Format)
            {
                case ImageFormat.Bmp:
                case ImageFormat.Jpeg:
                    switch (pixelFormat)
                    {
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
                        default:
                            return pixelFormat;
                    }
                case ImageFormat.Tiff:
                    {
                        int num = @this.TiffCompression;
                        return ((num == 2 || num == 3) ? 7 : pixelFormat);
                    }
                default:
                    return pixelFormat;
            }
        }

        /// <summary>
        /// Write the document.
        /// </summary>
        /// <param name="documentPaginator"> The DocumentPaginator to write to the path provided.</param>
        /// <param name="stream">The stream to write.</param>
        /// <param name="path">The path to the stream to write.</param>
        public static void WriteToStream(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, Stream? stream, string? path)
        {
            // A non-null stream wins, and the path is used only when no stream is given. The
            // null-forgiving path is not checked here.
            if (stream != null)
            {
                writer.Write(documentPaginator, stream);
            }
            else
            {
                writer.Write(documentPaginator, path!);
            }
        }

        /// <summary>
        /// Write the document.
        /// </summary>
        /// <param name="documentPaginator"> The DocumentPaginator to write to the path provided.</param>
        /// <param name="path">The path to the file in which the document is written.</param>
        public static void Write(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, string path)
        {
            using Stream foStream = File.Create(path);
            // The using declaration disposes the file stream only after the writer returns.
            // File.Create overwrites any existing file at that path.
            writer.Write(documentPaginator, path, foStream);
        }

        /// <summary>
        /// Write a Document in the specified writer format onto the stream.
        /// </summary>
        /// <param name="writer">Writer of type IDocumentPaginatorWriter.</param>
        /// <param name="documentPaginator">The DocumentPaginator to write to the path provided.</param>
        /// <param name="stream">The stream to write.</param>
        public static void Write(this IDocumentPaginatorWriter writer, IDocumentPaginator documentPaginator, Stream stream)
        {
            // No path is passed when writing straight to a caller-owned stream.
            writer.Write(documentPaginator, null, stream);
        }

        public static TContext GetContext<TContext>(this IDocumentPaginator source)
        {
            // Throws InvalidCastException if the returned object is of another type. A null result
            // cast to a non-nullable value type also throws.
            return (TContext)source.GetContext(typeof(TContext));
        }

        public static IDocumentPaginator GetSegment(this IDocumentPaginator source, int pageOffset = 0, int maxPageCount = int.MaxValue)
        {
            if (pageOffset < 0)
                throw new ArgumentOutOfRangeException(nameof(pageOffset));

            if (maxPageCount < 0)
                throw new ArgumentOutOfRangeException(nameof(maxPageCount));

            int sourcePageCount = source.PageCount;

            // The window is clamped to the pages that remain. Example: with 10 source pages,
            // offset 7 and max 5 give min(3, 5) = 3 pages. Offset 10 gives 0 pages and throws
            // below.
            int maximumPageCount = Math.Min(sourcePageCount - pageOffset, maxPageCount);

            if (maximumPageCount <= 0)
                throw new ArgumentException();

            // A window that covers the whole document returns the source itself, with no wrapper.
            if (pageOffset == 0 && maximumPageCount == sourcePageCount)
                return source;

            return new DocumentPaginatorSegment(source, pageOffset, maximumPageCount);
        }

        public static IDocumentPaginator GetSegmentFromTo(this IDocumentPaginator source, int fromPage = 0, int toMaxPage = int.MaxValue)
        {
            // The range is inclusive, so pages 2 to 4 give a count of 4 - 2 + 1 = 3. int.MaxValue
            // passes through as "no upper limit". A toMaxPage equal to fromPage - 1 gives count 0
            // and throws ArgumentException, while a smaller one gives a negative count and throws
            // ArgumentOutOfRangeException.
            return source.GetSegment(fromPage, toMaxPage == int.MaxValue ? toMaxPage : toMaxPage - fromPage + 1);
        }
    }
}
