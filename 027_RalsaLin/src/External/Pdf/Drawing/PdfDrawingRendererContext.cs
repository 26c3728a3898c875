using System;
using System.Collections.Generic;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;

namespace External.Pdf.Drawing
{
    /// <summary>
    /// What every page's drawing context of one PDF save shares: the bookmark options and the
    /// bookmarks collected, the bitmap cache, the signature to place, and the page and line being
    /// drawn (the renderer sets the page number, as for every drawing renderer context).
    /// </summary>
    internal sealed class PdfDrawingRendererContext : DrawingRendererContext
    {
        private readonly List<KeyValuePair<int, string>> bookmarks = new List<KeyValuePair<int, string>>();
        private readonly List<int> bookmarkPages = new List<int>();

        public PdfDrawingRendererContext(bool createBookmarksUsingHeadings, bool createBookmarksUsingBookmarks, BitmapCache bitmapCache, object signatureSource, object signatureDetached)
            : base(bitmapCache, false, false, false)
        {
            CreateBookmarksUsingHeadings = createBookmarksUsingHeadings;
            CreateBookmarksUsingBookmarks = createBookmarksUsingBookmarks;
            SignatureSource = signatureSource;
            SignatureDetached = signatureDetached;
        }

        public bool CreateBookmarksUsingHeadings { get; }

        public bool CreateBookmarksUsingBookmarks { get; }

        /// <summary>The drawing (a signature line in the document) that stands for the signature; null when none.</summary>
        public object SignatureSource { get; }

        /// <summary>The signature drawing converted apart from the document, drawn on the signature line; null when none.</summary>
        public object SignatureDetached { get; }

        /// <summary>The renderer hands the page surface that the document writer made (a page or a form).</summary>
        public override DrawingContext CreateDrawingContext(object targetSurface)
            => targetSurface is IPdfDrawingContextTargetSurface surface ? new PdfDrawingContext(surface, this) : null;

        /// <summary>The bookmarks added so far, each with its level and title, in document order.</summary>
        public IList<KeyValuePair<int, string>> Bookmarks => bookmarks;

        /// <summary>The page of each bookmark, by the same index.</summary>
        public IList<int> BookmarkPages => bookmarkPages;

        public void AddBookmark(int level, string title)
        {
            bookmarks.Add(new KeyValuePair<int, string>(level, title));
            bookmarkPages.Add(PageNumber);
        }

        /// <summary>The page and rectangle (in default page space) where the signature goes; null until it is drawn.</summary>
        public Rect? SignatureRectangle { get; private set; }

        public int SignaturePageNumber { get; private set; }

        /// <summary>Makes the drawing context of the signature appearance; the document writer sets it.</summary>
        internal Func<Rect, DrawingContext> SignatureDrawingContextFactory { get; set; }

        public DrawingContext CreateSignatureDrawingContext(Rect rectangle)
        {
            SignatureRectangle = rectangle;
            SignaturePageNumber = PageNumber;
            if (SignatureDrawingContextFactory == null)
                throw new InvalidOperationException("The PDF writer sets no signature appearance to draw on.");
            return SignatureDrawingContextFactory(rectangle);
        }
    }

    /// <summary>
    /// What a PDF drawing context draws on (a page or a form XObject): it takes the content
    /// stream and names the resources that the content uses.
    /// </summary>
    internal interface IPdfDrawingContextTargetSurface
    {
        PdfDocument Owner { get; }

        RalsaLin.Drawing.Size Size { get; }

        /// <summary>Degrees the page is turned (0 or 90).</summary>
        int Rotate { get; }

        TrimMargins TrimMargins { get; }

        PdfDrawingContext DrawingContext { get; set; }

        bool TransparencyUsed { get; set; }

        bool CanAddLink { get; }

        /// <summary>The resources that the content names.</summary>
        PdfResources Resources { get; }

        /// <summary>A link annotation on the surface, to the path or else to the page.</summary>
        PdfLinkAnnotation AddLink(string path, bool isFile, int pageNumber);

        /// <summary>The resource name of the font, with the document's font object for it.</summary>
        string GetFontName(Win32Font font, out PdfFont realizedFont);

        string GetImageName(Bitmap bitmap);

        string GetFormName(PdfDrawingImage image);

        void BeginDrawing();

        void CreateStream(byte[] content);

        void Close();
    }
}
