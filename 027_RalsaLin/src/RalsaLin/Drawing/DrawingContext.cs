/*
 * Declares an abstract drawing target with shape, text, image, clip, transform, hyperlink,
 * bookmark and signature operations. It also has a null implementation that keeps page and line
 * numbers but discards all output. DrawText hands the work to FormattedText.Draw, which receives
 * this context. The default MeasureString adds up glyph advances from the font's descriptor
 * without drawing anything. DrawingRendererContext carries rendering options and the page and line
 * counters, and it creates a context for a given target surface.
 */
using System;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Formatting;
using StringFormat = RalsaLin.Drawing.Legacy.StringFormat;

namespace RalsaLin.Drawing
{
    abstract class DrawingContext : IDisposable
    {
        #region Public members

        #region Instance members

        public abstract int PageNumber { get; }
        /// <summary>
        /// NullDrawingContext keeps its own copy of this value, so setting it there does not reach
        /// the wrapped context.
        /// </summary>
        public abstract int LineNumber { get; set; }

        #region Close

        public abstract void Close();

        #endregion

        #region Clear

        public abstract void Clear(Color color);

        #endregion

        #region DrawLine

        public abstract void DrawLine(Pen pen, Point point0, Point point1);

        #endregion

        #region DrawRectangle

        public abstract void DrawRectangle(Color color, Pen pen, Rect rectangle);

        #endregion

        #region DrawRoundedRectangle

        public abstract void DrawRoundedRectangle(Color color, Pen pen, Rect rectangle, Size radius);

        #endregion

        #region DrawEllipse

        public abstract void DrawEllipse(Color color, Pen pen, Point center, Size radius);

        #endregion

        #region DrawPolyline

        public abstract void DrawPolyline(Pen pen, Point[] points);

        #endregion

        #region DrawPolygon

        public abstract void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule);

        #endregion

        #region DrawPie

        public abstract void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle);

        #endregion

        #region DrawPath

        public abstract void DrawPath(Color color, Pen pen, Path path);

        #endregion

        #region DrawString

        /// <summary>
        /// The base implementation draws nothing.
        /// </summary>
        public virtual void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format)
        {
        }

        #endregion

        #region DrawText

        /// <summary>
        /// The formatted text draws itself into this context at the given origin and scale.
        /// </summary>
        public virtual void DrawText(FormattedText formattedText, Point origin, double scale = 1) => formattedText.Draw(this, origin, scale);

        #endregion

        #region MeasureString

        /// <summary>
        /// Adds up each code point's glyph advance in font units and scales the sum by font size
        /// over units per em. For example, 1000 units at size 12 with 2048 units per em gives about
        /// 5.86. The height is the font's height and is not measured from the glyphs. A font with
        /// no descriptor gives a zero size.
        /// </summary>
        static Size MeasureText(string text, Win32Font font)
        {
            var fontDescriptor = font.FontDescriptor;
            if (fontDescriptor == null)
                return default;

            int width = 0;
            for (int i = 0; i < text.Length;)
            {
                int charLen;
                // Combines a surrogate pair into one code point; a lone surrogate makes
                // char.ConvertToUtf32 throw ArgumentException.
                var character = char.ConvertToUtf32(text, i);
                checked
                {
                    // Code points above 0xFFFF take two UTF-16 chars, so the index advances by
                    // two.
                    charLen = character <= 0xFFFF ? 1 : 2;
                }

                var glyphIndex = fontDescriptor.CharCodeToGlyphIndex(character);
                width += fontDescriptor.GlyphIndexToWidth(glyphIndex);
                i += charLen;
            }
            return new Size(width * font.Size / fontDescriptor.UnitsPerEm, font.Height);
        }

        /// <summary>
        /// The default measures from the font descriptor alone, whatever the drawing target.
        /// </summary>
        public virtual Size MeasureString(string text, Win32Font font) => MeasureText(text, font);

        #endregion

        #region DrawGlyphRun

        public abstract void DrawGlyphRun(GlyphRun glyphRun, Point origin);

        #endregion

        #region DrawImage

        public abstract void DrawImage(IImageSource imageSource, Rect rectangle);

        #endregion

        #region Push

        public abstract void Push();

        #endregion

        #region Pop

        public abstract void Pop();

        #endregion

        #region PrependTransform

        public abstract void PrependTransform(Matrix value);

        #endregion

        #region IntersectClip

        public abstract void IntersectClip(Rect rectangle);
        public abstract void IntersectClip(Path path);

        #endregion

        #region BeginHyperlink

        public abstract void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip);

        #endregion

        #region EndHyperlink

        public abstract void EndHyperlink(Rect rectangle);

        #endregion

        #region IsSignatureAnnotation

        public abstract bool IsSignatureAnnotation(object drawingSource);

        #endregion

        #region CreateSignatureDrawingContext

        public abstract DrawingContext CreateSignatureDrawingContext(Rect rectangle);
        public abstract object SignatureDetached { get; }

        #endregion

        #region CreateBookmarksUsingHeadings

        public abstract bool CreateBookmarksUsingHeadings { get; }

        #endregion

        #region CreateBookmarksUsingBookmarks

        public abstract bool CreateBookmarksUsingBookmarks { get; }

        #endregion

        #region AddBookmark

        public abstract void AddBookmark(int level, string title);

        #endregion

        public abstract IImageSource GetImageSource(Size size);
        public abstract DrawingContext GetImageSourceDrawingContext(IImageSource imageSource);

        public abstract void WriteComment(string comment);

        /// <summary>
        /// Implemented explicitly, so a using block around a context calls Close.
        /// </summary>
        void IDisposable.Dispose() => Close();

        #endregion

        #region Null object pattern

        /// <summary>
        /// Lets callers and CreateNull detect the discarding implementation without a type check.
        /// </summary>
        public virtual bool IsNull => false;

        /// <summary>
        /// Discards every drawing call and reports no signatures or bookmarks, while keeping the
        /// page and line numbers of the wrapped context. Calls that return a context return this
        /// instance, so nested drawing is discarded too. GetImageSource alone reaches the wrapped
        /// context.
        /// </summary>
        sealed class NullDrawingContext : DrawingContext
        {
            DrawingContext drawingContext;

            /// <summary>
            /// Page and line numbers are copied once, and later changes on either side are not
            /// shared.
            /// </summary>
            public NullDrawingContext(DrawingContext drawingContext)
            {
                this.drawingContext = drawingContext;
                this.PageNumber = drawingContext.PageNumber;
                this.LineNumber = drawingContext.LineNumber;
            }

            public override int PageNumber { get; }
            public override int LineNumber { get; set; }

            public override void Close() { }
            public override void Clear(Color color) { }

            public override void DrawLine(Pen pen, Point point0, Point point1) { }

            public override void DrawRectangle(Color color, Pen pen, Rect rectangle) { }
            public override void DrawRoundedRectangle(Color color, Pen pen, Rect rectangle, Size radius) { }
            public override void DrawEllipse(Color color, Pen pen, Point center, Size radius) { }

            public override void DrawPolyline(Pen pen, Point[] points) { }
            public override void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule) { }
            public override void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle) { }
            public override void DrawPath(Color color, Pen pen, Path path) { }
            public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format) { }
            public override void DrawText(FormattedText formattedText, Point origin, double scale = 1) { }
            public override void DrawGlyphRun(GlyphRun glyphRun, Point origin) { }
            public override void DrawImage(IImageSource imageSource, Rect rectangle) { }

            public override void Push() { }
            public override void Pop() { }
            public override void PrependTransform(Matrix value) { }

            public override void IntersectClip(Rect rectangle) { }
            public override void IntersectClip(Path path) { }

            public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip) { }
            public override void EndHyperlink(Rect rectangle) { }

            public override bool IsSignatureAnnotation(object drawingSource) { return false; }
            public override DrawingContext CreateSignatureDrawingContext(Rect rectangle) { return this; }
            public override object SignatureDetached => null;

            public override bool CreateBookmarksUsingHeadings => false;
            public override bool CreateBookmarksUsingBookmarks => false;
            public override void AddBookmark(int level, string title) { }

            /// <summary>
            /// Image sources still come from the wrapped context, but anything drawn into them
            /// through this context is dropped.
            /// </summary>
            public override IImageSource GetImageSource(Size size) => drawingContext.GetImageSource(size);
            public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource) => this;

            public override void WriteComment(string comment) { }

            public override bool IsNull => true;
        }

        /// <summary>
        /// A null context is returned as is, so repeated calls never wrap one null context in
        /// another.
        /// </summary>
        public static DrawingContext CreateNull(DrawingContext drawingContext)
        {
            return drawingContext.IsNull ? drawingContext : new NullDrawingContext(drawingContext);
        }

        #endregion

        #endregion
    }

    /// <summary>
    /// Holds rendering options and the page and line counters, and creates a DrawingContext for a
    /// target surface passed as an object.
    /// </summary>
    abstract class DrawingRendererContext
    {
        public abstract DrawingContext CreateDrawingContext(object targetSurface);

        public BitmapCache BitmapCache { get; }
        public bool RenderContentOnly { get; }
        public bool RenderDefaultBackground { get; }
        public bool IsDrawingCentered { get; }

        internal int PageNumber { get; set; }
        /// <summary>
        /// Lines start counting at 1, while the page number starts at the int default of 0.
        /// </summary>
        internal int LineNumber { get; set; } = 1;

        protected DrawingRendererContext(BitmapCache bitmapCache, bool renderContentOnly, bool renderDefaultBackground, bool isDrawingCentered)
        {
            this.BitmapCache = bitmapCache;
            this.RenderContentOnly = renderContentOnly;
            this.RenderDefaultBackground = renderDefaultBackground;
            this.IsDrawingCentered = isDrawingCentered;
        }
    }
}
