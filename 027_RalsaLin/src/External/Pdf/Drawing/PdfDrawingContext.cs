/*
 * Turns abstract drawing calls into the text of a PDF content stream, builds it in memory, and on
 * Close encodes it and hands it to the target surface. Each draw call goes through a Realize
 * overload, which opens the page transform, leaves or enters text mode and emits only the pen,
 * fill, font and transform operators that differ from what the current State records. State
 * objects are kept on a stack that mirrors the q/Q operators written, so Push/Pop, clipping and
 * the page/world levels stay balanced. PathContext writes path construction and painting operators
 * into the same shared buffer. Close must be called to flush the stream; it closes any open text
 * object and pops every saved state first.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using External.Pdf.Advanced;
using External.Pdf.Annotations;
using External.Pdf.Internal;
using RalsaLin;
using RalsaLin.Characters;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Text.Formatting;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;

namespace External.Pdf.Drawing
{
    /// <summary>
    /// PDF drawing context that writes operators straight into a content buffer. The stream mode,
    /// the q/Q stack depth and the pending transform all persist between calls.
    /// </summary>
    internal sealed class PdfDrawingContext : DrawingContext
    {
        /// <summary>
        /// The constructor starts drawing on the surface and registers this context with it. The
        /// content field initializer has already run, so pathContext shares that same buffer. With
        /// shouldRealizeState true, the first pen and fill colors are written even if they equal
        /// the State defaults.
        /// </summary>
        public PdfDrawingContext(IPdfDrawingContextTargetSurface targetSurface, PdfDrawingRendererContext rendrerContext, bool shouldRealizeState = false)
        {
            this.targetSurface = targetSurface;
            this.targetSurface.BeginDrawing();
            this.targetSurface.DrawingContext = this;
            targetSurfaceSize = targetSurface.Size;

            rendererContext = rendrerContext;

            pathContext = new PathContext(content);

            colorSpace = targetSurface.Owner.Options.ColorSpace;

            state = new State(this, shouldRealizeState);
        }

        /// <summary>
        /// Read through the surface owner on every access. It decides whether PUA text gets
        /// ActualText spans and whether opacity operators may be written.
        /// </summary>
        private PdfConformanceLevel ConformanceLevel
        {
            get { return targetSurface.Owner.ConformanceLevel; }
        }

        public override int PageNumber
        {
            get { return rendererContext.PageNumber; }
        }

        /// <summary>
        /// Passes straight through to the shared renderer context, so every context built on it
        /// sees the same value.
        /// </summary>
        public override int LineNumber
        {
            get
            {
                return rendererContext.LineNumber;
            }
            set
            {
                rendererContext.LineNumber = value;
            }
        }

        /// <summary>
        /// GetContent ends the page before encoding, so the stream handed over has balanced BT/ET
        /// and q/Q. Nulling targetSurface makes a repeated Close a no-op.
        /// </summary>
        public override void Close()
        {
            if (targetSurface != null)
            {
                targetSurface.CreateStream(PdfEncoders.RawEncoding.GetBytes(GetContent()));
                targetSurface.Close();
                targetSurface = null;
            }
        }

        /// <summary>
        /// Not a pure getter: EndPage appends ET and Q operators to content and empties the state
        /// stack.
        /// </summary>
        private string GetContent()
        {
            EndPage();
            return content.ToString();
        }

        /// <summary>
        /// Fills the whole cached surface size with the color and draws no outline, using the
        /// normal rectangle path.
        /// </summary>
        public override void Clear(RalsaLin.Drawing.Color color)
        {
            DrawRectangle(color, Pen.Empty, new Rect(targetSurfaceSize));
        }

        /// <summary>
        /// Render bounds are needed only for a pattern pen. A throwaway Path measures them because
        /// pathContext writes straight into content. The line is then stroked only.
        /// </summary>
        public override void DrawLine(Pen pen, Point point0, Point point1)
        {
            Realize(pen, IsRenderBoundsRequired(pen) ? new Path().Open().AddLine(point0, point1).Close().GetRenderBounds(pen) : Rect.Empty);
            pathContext.AddLine(point0, point1);
            pathContext.Draw(false, true);
        }

        /// <summary>
        /// The stroke straddles the edge, so render bounds grow by half the pen width on every
        /// side. For example, rectangle (0,0,10,10) with a 2-wide pen gives (-1,-1,12,12). Fill and
        /// stroke are each painted only when the color or pen is non-empty.
        /// </summary>
        public override void DrawRectangle(RalsaLin.Drawing.Color color, Pen pen, Rect rectangle)
        {
            Realize(color, pen, rectangle, IsRenderBoundsRequired(pen) ? Rect.Inflate(rectangle, pen.Width / 2) : Rect.Empty);
            pathContext.AddRectangle(rectangle);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        public override void DrawRoundedRectangle(RalsaLin.Drawing.Color color, Pen pen, Rect rectangle, Size radius)
        {
            Realize(color, pen, rectangle, IsRenderBoundsRequired(pen) ? Rect.Inflate(rectangle, pen.Width / 2) : Rect.Empty);
            pathContext.AddRoundedRectangle(rectangle, radius);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// The bounds rectangle starts half a radius left of and above the centre, with size
        /// radius. For example, centre (10,10) and radius (4,6) give (8,7,4,6). The ellipse figures
        /// themselves come from the unshown AddEllipse.
        /// </summary>
        public override void DrawEllipse(RalsaLin.Drawing.Color color, Pen pen, Point center, Size radius)
        {
            Rect rect = new Rect(new Point(center.X - radius.Width / 2, center.Y - radius.Height / 2), radius);
            Realize(color, pen, rect, IsRenderBoundsRequired(pen) ? Rect.Inflate(rect, pen.Width / 2) : Rect.Empty);
            pathContext.AddEllipse(center, radius);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Same shape as DrawLine. points.Length is read directly, so a null array throws before
        /// anything is written.
        /// </summary>
        public override void DrawPolyline(Pen pen, Point[] points)
        {
            Realize(pen, IsRenderBoundsRequired(pen) ? new Path().Open().AddPolyline(points, points.Length).Close().GetRenderBounds(pen) : Rect.Empty);
            pathContext.AddPolyline(points, points.Length);
            pathContext.Draw(false, true);
        }

        /// <summary>
        /// Fill bounds (for a pattern fill color) and render bounds (for a pattern pen) are
        /// computed independently. The temporary path is built only if at least one is needed. The
        /// fill rule must be set on pathContext again for every shape, because Draw resets it to
        /// EvenOdd.
        /// </summary>
        public override void DrawPolygon(RalsaLin.Drawing.Color color, Pen pen, Point[] points, FillRule fillRule)
        {
            Rect bounds = Rect.Empty, renderBounds = Rect.Empty;
            bool isBoundsRequired = IsBoundsRequired(color), isRenderBoundsRequired = IsRenderBoundsRequired(pen);
            if (isBoundsRequired || isRenderBoundsRequired)
            {
                Path path = new Path().Open().SetFillRule(fillRule).AddPolygon(points, points.Length, true).Close();
                if (isBoundsRequired)
                    bounds = path.Bounds;
                if (isRenderBoundsRequired)
                    renderBounds = path.GetRenderBounds(pen);
            }
            Realize(color, pen, bounds, renderBounds);
            pathContext.SetFillRule(fillRule).AddPolygon(points, points.Length, true);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        public override void DrawPie(RalsaLin.Drawing.Color color, Pen pen, Rect rect, double startAngle, double sweepAngle)
        {
            Rect bounds = Rect.Empty, renderBounds = Rect.Empty;
            bool isBoundsRequired = IsBoundsRequired(color), isRenderBoundsRequired = IsRenderBoundsRequired(pen);
            if (isBoundsRequired || isRenderBoundsRequired)
            {
                Path path = new Path().Open().AddPie(rect, startAngle, sweepAngle).Close();
                if (isBoundsRequired)
                    bounds = path.Bounds;
                if (isRenderBoundsRequired)
                    renderBounds = path.GetRenderBounds(pen);
            }
            Realize(color, pen, bounds, renderBounds);
            pathContext.AddPie(rect, startAngle, sweepAngle);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// When both fill and stroke are painted and the pen opacity is not 1, the fill and the
        /// stroke are written as two separate paint operators. The figures are added a second time
        /// because Draw resets the path context after painting.
        /// </summary>
        public override void DrawPath(RalsaLin.Drawing.Color color, Pen pen, Path path)
        {
            Realize(color, pen, IsBoundsRequired(color) ? path.Bounds : Rect.Empty, IsRenderBoundsRequired(pen) ? path.GetRenderBounds(pen) : Rect.Empty);
            pathContext.BeginTransform(path.Transform).SetFillRule(path.FillRule).AddFigures(path);
            bool fill = !color.IsEmpty, stroke = !pen.IsEmpty;
            if (fill && stroke)
            {
                if (pen.Color.PdfOpacity != 1)
                {
                    pathContext.Draw(true, false);
                    pathContext.BeginTransform(path.Transform).AddFigures(path);
                    pathContext.Draw(false, true);
                    return;
                }
            }
            pathContext.Draw(fill, stroke);
        }

        /// <summary>
        /// Empty text writes nothing at all, not even font or mode changes. Otherwise the text is
        /// reordered for RTL runs and the font may be replaced before Realize opens a text object.
        /// </summary>
        public override void DrawString(string text, Win32Font font, RalsaLin.Drawing.Color color, Rect rectangle, RalsaLin.Drawing.Legacy.StringFormat format)
        {
            if (text.Length == 0) return;

            text = RtlHelpers.ReverseRtlRuns(text);

            font = font.ToUnicodeIfNeeded(text);

            Realize(font, color);

            double x = rectangle.X, baselineY = rectangle.Y;
            // Ratio between the font's line spacing and its cell line spacing. It scales the cell
            // ascent, descent and decoration metrics into drawing units.
            double lineSpacing = font.LineSpacing / font.CellLineSpacing;
            bool isUnderline = (font.Style & Win32FontStyle.Underline) != 0,
                 isStrikeout = (font.Style & Win32FontStyle.Strikeout) != 0,
                 isDoubleStrikeout = (font.Style & Win32FontStyle.DoubleStrikeout) != 0;
            // Width is measured only when centring, right-aligning or drawing a decoration needs
            // it; otherwise it stays NaN and is never read.
            double textWidth = (format.Alignment == RalsaLin.Drawing.Legacy.StringAlignment.Center
                || format.Alignment == RalsaLin.Drawing.Legacy.StringAlignment.Far || isUnderline || isStrikeout
                || isDoubleStrikeout) ? MeasureString(text, font).Width : double.NaN;

            switch (format.Alignment)
            {
                case RalsaLin.Drawing.Legacy.StringAlignment.Center:
                    x += (rectangle.Width - textWidth) / 2;
                    break;
                case RalsaLin.Drawing.Legacy.StringAlignment.Far:
                    x += rectangle.Width - textWidth;
                    break;
            }

            // Near puts the baseline one scaled ascent below the top, and Far puts it one scaled
            // descent above the bottom. Center adds three eighths of the ascent plus half the
            // height; with ascent 8 and height 20 that is 3 + 10 = 13. Any other value leaves the
            // baseline at rectangle.Y.
            switch (format.LineAlignment)
            {
                case RalsaLin.Drawing.Legacy.LineAlignment.Near:
                    double cellAscent = lineSpacing * font.CellAscent;
                    baselineY += cellAscent;
                    break;
                case RalsaLin.Drawing.Legacy.LineAlignment.Center:
                    cellAscent = lineSpacing * font.CellAscent;
                    baselineY += cellAscent * 3 / 4 / 2 + rectangle.Height / 2;
                    break;
                case RalsaLin.Drawing.Legacy.LineAlignment.Far:
                    double cellDescent = lineSpacing * font.CellDescent;
                    baselineY += -cellDescent + rectangle.Height;
                    break;
            }

            // The realized font set by Realize collects the characters used here, and its
            // descriptor supplies the glyph mapping and the decoration metrics.
            PdfFont realizedFont = state.realizedFont;
            realizedFont.AddChars(text);
            RalsaLin.Drawing.Legacy.FontDescriptor descriptor = realizedFont.FontDescriptor.descriptor;
            if (font.Unicode)
            {
                bool isUnicode = false;
                // Content is used as a scratch buffer. Glyph indices are appended as chars, copied
                // out into glyphText, then cut off again by resetting Length.
                int startIndex = content.Length;
                int i = 0;
                while (i < text.Length)
                {
                    // ConvertToUtf32 joins a surrogate pair into one code point, so the index
                    // advances by 2 for code points above 0xFFFF. A lone surrogate makes it throw
                    // ArgumentException.
                    int codepoint = Char.ConvertToUtf32(text, i);
                    int glyphIndex = descriptor.CharCodeToGlyphIndex(codepoint);
                    content.Append((char)glyphIndex);
                    if (ConformanceLevel.IsConformanceLevel2AOr3A() && !isUnicode && IsCodeInUnicodePUA(codepoint))
                        isUnicode = true;
                    i += (codepoint < 0x10000) ? 1 : 2;
                }
                string glyphText = content.ToString(startIndex, content.Length - startIndex);
                content.Length = startIndex;
                // For conformance levels 2A and 3A, text containing private-use code points is
                // wrapped in a /Span marked-content sequence, with the original text as
                // ActualText, between BDC and EMC.
                if (isUnicode)
                {
                    content.AppendLine("/Span <</ActualText " + PdfEncoders.ToStringLiteral(text, PdfStringEncoding.PDFDocEncoding) + ">>");
                    content.AppendLine("BDC");
                }
                Point pos = new Point(x, baselineY);
                bool isRealizedTextPositionDefault;
                AdjustTextMatrix(ref pos, out isRealizedTextPositionDefault);
                // The first show in a text object sets an absolute text matrix that flips y back
                // upright. Later shows move relative to the previous position with Td.
                if (isRealizedTextPositionDefault)
                    content.Append("1 0 0").Append(" -1 ").Append(pos).Append(" Tm ");
                else
                    content.Append(pos).Append(" Td ");
                content.Append(PdfEncoders.FormatStringLiteralIntoString(PdfEncoders.RawUnicodeEncoding.GetBytes(glyphText), false, false)).AppendLine(" Tj");
                if (isUnicode)
                    content.AppendLine("EMC");
            }
            else
            {
                Point pos = new Point(x, baselineY);
                bool isRealizedTextPositionDefault;
                AdjustTextMatrix(ref pos, out isRealizedTextPositionDefault);
                if (isRealizedTextPositionDefault)
                    content.Append("1 0 0 -1 ").Append(pos).Append(" Tm ");
                else
                    content.Append(pos).Append(" Td ");
                // The non-Unicode path writes the text as WinAnsi bytes in a PDF string literal,
                // with no glyph mapping.
                content.Append(PdfEncoders.ToStringLiteral(PdfEncoders.WinAnsiEncoding.GetBytes(text))).AppendLine(" Tj");
            }

            // Decorations are filled rectangles. DrawRectangle goes through BeginGraphic, which
            // closes the text object, so the next DrawString opens a new BT.
            if (isUnderline)
                DrawRectangle(color, Pen.Empty, new Rect(x, baselineY - lineSpacing * descriptor.UnderlinePosition, textWidth, lineSpacing * descriptor.UnderlineThickness));

            if (isStrikeout)
                DrawRectangle(color, Pen.Empty, new Rect(x, baselineY - lineSpacing * descriptor.StrikeoutPosition, textWidth, lineSpacing * descriptor.StrikeoutSize));
            else if (isDoubleStrikeout)
            {
                // Two bars of strikeout height are placed one height above and one height below
                // the single-strikeout position. For example, baseline 20, offset 3 and size 1
                // give bars at y 16 to 17 and 18 to 19.
                double strikeoutOffset = lineSpacing * descriptor.StrikeoutPosition, strikeoutSize = lineSpacing * descriptor.StrikeoutSize;
                DrawRectangle(color, Pen.Empty, new Rect(x, baselineY - strikeoutOffset - strikeoutSize, textWidth, strikeoutSize));
                DrawRectangle(color, Pen.Empty, new Rect(x, baselineY - strikeoutOffset + strikeoutSize, textWidth, strikeoutSize));
            }
        }
        
        public override void DrawGlyphRun(GlyphRun glyphRun, Point origin)
        {
            throw new TODOException("PdfSharpReplacement: implement this.");
        }

        /// <summary>
        /// Matches the BMP private use area and the two supplementary private use planes (15 and
        /// 16, excluding their last two code points).
        /// </summary>
        private static bool IsCodeInUnicodePUA(int ch) => ch >= 0xE000 && ch <= 0xF8FF || ch >= 0xF0000 && ch <= 0xFFFFD || ch >= 0x100000 && ch <= 0x10FFFD;

        public override void DrawImage(IImageSource imageSource, Rect rectangle)
        {
            // A PdfDrawingImage is a form XObject sized in its own units, so the cm matrix scales
            // by rectangle size over image size. A zero scale on either axis writes nothing.
            PdfDrawingImage pdfDrawingImage = imageSource as PdfDrawingImage;
            if (pdfDrawingImage != null)
            {
                string key = Realize(pdfDrawingImage);
                BeginPage();
                targetSurface.Owner.FormTable.GetForm(pdfDrawingImage);
                // The negative y scale and the bottom-edge translation flip the image upright in
                // the y-down world space. For example, rectangle (10,20,100,50) over a 200x100
                // image writes "q 0.5 0 0 -0.5 10 70 cm /Name Do Q".
                double sx = rectangle.Width / imageSource.Width, sy = rectangle.Height / imageSource.Height;
                if (sx != 0 && sy != 0)
                    content.Append("q ").Append(sx, "0.####")
                        .Append(" 0 0 ").Append(-sy, "0.####").Append(' ')
                        .Append(rectangle.X, "0.####").Append(' ').Append(rectangle.Y + rectangle.Height, "0.####")
                        .Append(" cm ").Append(key).AppendLine(" Do Q");
            }
            else
            {
                // A bitmap is looked up in the shared cache and drawn as a unit-square image
                // XObject, so it is scaled by the rectangle size itself. A missing bitmap or image
                // name leaves the stream untouched.
                IBitmapSource bitmapSource = imageSource as IBitmapSource;
                if (bitmapSource != null)
                {
                    Bitmap bitmap = rendererContext.BitmapCache[bitmapSource];
                    if (bitmap != null)
                    {
                        string key = Realize(bitmap);
                        if (key != null)
                            content.Append("q ").Append(rectangle.Width, "0.####")
                                .Append(" 0 0 ").Append(-rectangle.Height, "0.####").Append(' ')
                                .Append(rectangle.X, "0.####").Append(' ').Append(rectangle.Y + rectangle.Height, "0.####")
                                .Append(" cm ").Append(key).AppendLine(" Do Q");
                    }
                }
            }
        }

        /// <summary>
        /// q is not allowed inside a text object, so graphics mode comes first. RealizeTransform
        /// writes any pending cm before the save, so the saved state includes it.
        /// </summary>
        public override void Push()
        {
            BeginGraphic();
            RealizeTransform();
            SaveState();
        }

        /// <summary>
        /// Returns to the State that was current before the matching Push, and writes Q. With
        /// nothing saved, Stack.Pop throws InvalidOperationException.
        /// </summary>
        public override void Pop()
        {
            BeginGraphic();
            RestoreState();
        }

        /// <summary>
        /// Only the matrix bookkeeping changes here. The Transform setter records the difference
        /// from the already emitted CTM, and the cm is written later by RealizeTransform or
        /// RealizeCtm.
        /// </summary>
        public override void PrependTransform(Matrix value)
        {
            state.transform.Prepend(value);
            state.Transform = state.transform;
        }

        /// <summary>
        /// Adds the rectangle to the clip with W n; no paint operator is written.
        /// </summary>
        public override void IntersectClip(Rect rectangle)
        {
            IntersectClipPrepare();
            pathContext.AddRectangle(rectangle);
            pathContext.Clip();
        }

        public override void IntersectClip(Path path)
        {
            IntersectClipPrepare();
            pathContext.BeginTransform(path.Transform).SetFillRule(path.FillRule).AddFigures(path);
            pathContext.Clip();
        }

        /// <summary>
        /// Below level 2, RealizeTransform first raises the stack to world space. That way the clip
        /// is saved above the page level and a later Q can undo it.
        /// </summary>
        private void IntersectClipPrepare()
        {
            if (state.Level < 2)
                RealizeTransform();
            if (clipLevel == 0) clipLevel = state.Level;
            BeginGraphic();
            state.RealizeCtm();
        }

        /// <summary>
        /// Nothing happens if the surface cannot add links. EndHyperlink then finds no current
        /// annotation and also does nothing.
        /// </summary>
        public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip)
        {
            if (targetSurface.CanAddLink)
            {
                currentLinkAnnotation = targetSurface.AddLink(path, isFile, pageNumber);
                if (!string.IsNullOrEmpty(screenTip))
                    currentLinkAnnotation.Elements["/Contents"] = new PdfString(screenTip, PdfStringEncoding.Unicode);
            }
        }

        /// <summary>
        /// The rectangle goes through the current world transform and is flipped to an upward y
        /// axis, because annotation rectangles use the default page space.
        /// </summary>
        public override void EndHyperlink(Rect rectangle)
        {
            if (currentLinkAnnotation != null)
            {
                currentLinkAnnotation.Rectangle = new PdfRectangle(WorldToDefaultPage(rectangle, true));
                currentLinkAnnotation = null;
            }
        }

        /// <summary>
        /// Uses reference equality, since both operands are typed as object, and returns false when
        /// no signature source is set.
        /// </summary>
        public override bool IsSignatureAnnotation(object drawingSource)
        {
            return rendererContext.SignatureSource != null && drawingSource == rendererContext.SignatureSource;
        }

        /// <summary>
        /// The rectangle is converted to page space without flipping y, unlike the hyperlink case.
        /// </summary>
        public override DrawingContext CreateSignatureDrawingContext(Rect rectangle)
        {
            return rendererContext.CreateSignatureDrawingContext(WorldToDefaultPage(rectangle, false));
        }

        public override object SignatureDetached
        {
            get { return rendererContext.SignatureDetached; }
        }

        public override bool CreateBookmarksUsingHeadings
        {
            get { return rendererContext.CreateBookmarksUsingHeadings; }
        }

        public override bool CreateBookmarksUsingBookmarks
        {
            get { return rendererContext.CreateBookmarksUsingBookmarks; }
        }

        public override void AddBookmark(int level, string title)
        {
            rendererContext.AddBookmark(level, title);
        }

        public override IImageSource GetImageSource(Size size)
        {
            // Creates a form-backed image of the given size and sets its /Matrix entry to
            // identity.
            PdfDrawingImage result = new PdfDrawingImage(targetSurface.Owner, size);
            result.PdfForm.Elements.SetMatrix("/Matrix", Matrix.Identity);
            return result;
        }

        /// <summary>
        /// The cast throws InvalidCastException for any other image source. The new context sets
        /// shouldRealizeState so the first pen and fill are written out in full into the form
        /// stream.
        /// </summary>
        public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource)
        {
            return new PdfDrawingContext((PdfDrawingImage)imageSource, rendererContext, true);
        }

        /// <summary>
        /// Each embedded newline is followed by "% ", so every line of a multi-line comment stays a
        /// PDF comment.
        /// </summary>
        public override void WriteComment(string comment)
        {
            content.Append("% ").AppendLine(comment.Replace("\n", "\n% "));
        }

        /// <summary>
        /// Runs its work only at level 0, the first time anything is drawn. It saves state and sets
        /// the default view matrix, which maps the y-down coordinates used here onto the PDF page.
        /// </summary>
        private void BeginPage()
        {
            if (state.Level == 0)
            {
                defaultViewMatrix = Matrix.Identity;
                double height = targetSurfaceSize.Height;
                Point margin = new Point();
                TrimMargins trimMargins = targetSurface.TrimMargins;
                // Trim margins enlarge the height used for the flip by top plus bottom, and shift
                // the origin by left and top. For example, height 792 with top and bottom margins
                // of 10 translates by 812.
                if (trimMargins != null && trimMargins.AreSet)
                {
                    height += trimMargins.Top + trimMargins.Bottom;
                    margin = new Point(trimMargins.Left, trimMargins.Top);
                }
                // A 90 rotation replaces the height translation with a rotation followed by the
                // same y flip.
                if (targetSurface.Rotate == 90)
                {
                    defaultViewMatrix.RotatePrepend(90);
                    defaultViewMatrix.ScalePrepend(1, -1);
                }
                else
                {
                    defaultViewMatrix.TranslatePrepend(0, height);
                    defaultViewMatrix.ScalePrepend(1, -1);
                }
                if (margin != new Point())
                {
                    defaultViewMatrix.TranslatePrepend(margin.X, margin.Y);
                }
                // The q comes before the cm, so the final Q in EndPage also undoes the view
                // matrix.
                SaveState();
                content.Append(defaultViewMatrix, "0.###").AppendLine(" cm");
            }
        }

        /// <summary>
        /// Closes an open text object, then writes Q for every saved state until the stack is
        /// empty, so q and Q are balanced.
        /// </summary>
        private void EndPage()
        {
            if (streamMode == StreamMode.Text)
            {
                content.DecrementIndentAppendLine("ET");
                streamMode = StreamMode.Graphic;
            }
            while (stateStack.Count > 0)
                RestoreState();
        }

        /// <summary>
        /// Ends the text object if one is open. q, Q, cm and path operators are written only in
        /// graphics mode.
        /// </summary>
        private void BeginGraphic()
        {
            if (streamMode != StreamMode.Graphic)
            {
                content.DecrementIndentAppendLine("ET");
                streamMode = StreamMode.Graphic;
            }
        }

        /// <summary>
        /// Order matters: the page matrix, graphics mode and pending transform are settled first,
        /// so the color and pen operators follow them.
        /// </summary>
        private void Realize(RalsaLin.Drawing.Color color, Pen pen, Rect bounds, Rect renderBounds)
        {
            BeginPage();
            BeginGraphic();
            RealizeTransform();
            if (!color.IsEmpty)
                state.RealizeFillColor(color, colorSpace, bounds);
            if (!pen.IsEmpty)
                state.RealizePen(pen, colorSpace, renderBounds);
        }

        private void Realize(Pen pen, Rect renderBounds)
        {
            BeginPage();
            BeginGraphic();
            RealizeTransform();

            state.RealizePen(pen, colorSpace, renderBounds);
        }

        /// <summary>
        /// RealizeTransform runs first and leaves text mode itself if it must emit q or cm; BT is
        /// then reopened here. Clearing realizedTextPosition makes the first show in the new text
        /// object use an absolute Tm.
        /// </summary>
        private void Realize(Win32Font font, RalsaLin.Drawing.Color color)
        {
            BeginPage();
            RealizeTransform();

            if (streamMode != StreamMode.Text)
            {
                streamMode = StreamMode.Text;
                content.AppendLineIncrementIndent("BT");
                state.realizedTextPosition = null;
            }
            state.RealizeFont(font, color);
        }

        /// <summary>
        /// Td moves relative to the previous line start in a text matrix with y flipped. The offset
        /// is therefore new minus old in x and old minus new in y. For example, previous (10,20)
        /// and new (40,35) give Td 30 -15.
        /// </summary>
        private void AdjustTextMatrix(ref Point pos, out bool isRealizedTextPositionDefault)
        {
            isRealizedTextPositionDefault = state.realizedTextPosition == null;
            if (isRealizedTextPositionDefault)
            {
                state.realizedTextPosition = pos;
                return;
            }
            var subtrahend = pos;
            var minuend = state.realizedTextPosition.GetValueOrDefault();
            pos.X = subtrahend.X - minuend.X;
            pos.Y = minuend.Y - subtrahend.Y;
            state.realizedTextPosition = subtrahend;
        }

        /// <summary>
        /// Returns the resource name registered on the surface: an image name for a Bitmap, a form
        /// name for a PdfDrawingImage, and null for anything else.
        /// </summary>
        private string Realize(RalsaLin.Drawing.Imaging.Image image)
        {
            BeginPage();
            BeginGraphic();
            RealizeTransform();
            Bitmap bitmap = image as Bitmap;
            PdfDrawingImage pdfDrawingImage;
            return (bitmap != null) ? targetSurface.GetImageName(bitmap) : (((pdfDrawingImage = image as PdfDrawingImage) != null) ? targetSurface.GetFormName(pdfDrawingImage) : null);
        }

        /// <summary>
        /// Level 1 is the page space set up by BeginPage. One more save gives level 2, so world
        /// transforms can later be undone back to the page matrix.
        /// </summary>
        private void RealizeTransform()
        {
            BeginPage();
            if (state.Level == 1)
            {
                BeginGraphic();
                SaveState();
            }
            if (state.MustRealizeCtm)
            {
                BeginGraphic();
                state.RealizeCtm();
            }
        }

        /// <summary>
        /// Only a non-empty, non-solid color needs shape bounds, which UpdateColor uses to place
        /// its pattern.
        /// </summary>
        private static bool IsBoundsRequired(RalsaLin.Drawing.Color color)
        {
            return !color.IsEmpty && !color.Space.IsSolid;
        }

        /// <summary>
        /// Render bounds matter only for a non-empty pen whose color is a non-solid pattern.
        /// </summary>
        private static bool IsRenderBoundsRequired(Pen pen)
        {
            return !(pen.IsEmpty || pen.Color.IsEmpty || pen.Color.Space.IsSolid);
        }

        /// <summary>
        /// The current State is pushed and work continues on a shallow clone, so later changes do
        /// not alter the saved copy. Level always equals the stack depth after a save.
        /// </summary>
        private void SaveState()
        {
            stateStack.Push(state);
            state = state.Clone();
            state.Level = stateStack.Count;
            content.AppendLineIncrementIndent("q");
        }

        private void RestoreState()
        {
            state = stateStack.Pop();
            content.DecrementIndentAppendLine("Q");
        }

        /// <summary>
        /// Takes the axis-aligned bounding box of the four transformed corners, so rotated
        /// rectangles still produce a valid box. With the upward flip, a y range of 100 to 150 on a
        /// height-800 surface becomes 650 to 700.
        /// </summary>
        private Rect WorldToDefaultPage(Rect rect, bool isPageDirectionUpwards)
        {
            Point p1 = state.transform.Transform(rect.TopLeft), p2 = state.transform.Transform(rect.TopRight), p3 = state.transform.Transform(rect.BottomLeft), p4 = state.transform.Transform(rect.BottomRight);
            if (isPageDirectionUpwards)
            {
                double height = targetSurfaceSize.Height;
                p1.Y = height - p1.Y;
                p2.Y = height - p2.Y;
                p3.Y = height - p3.Y;
                p4.Y = height - p4.Y;
            }
            double x0 = Math.Min(Math.Min(p1.X, p2.X), Math.Min(p3.X, p4.X)), y0 = Math.Min(Math.Min(p1.Y, p2.Y), Math.Min(p3.Y, p4.Y));
            double x1 = Math.Max(Math.Max(p1.X, p2.X), Math.Max(p3.X, p4.X)), y1 = Math.Max(Math.Max(p1.Y, p2.Y), Math.Max(p3.Y, p4.Y));
            return new Rect(x0, y0, x1 - x0, y1 - y0);
        }

        /// <summary>
        /// Fluent wrapper over StringBuilder. Numbers are formatted with the invariant culture, so
        /// the decimal separator is always a dot.
        /// </summary>
        private sealed class ContentBuilder
        {
            private readonly StringBuilder content = new StringBuilder();
            /// <summary>
            /// The setter truncates; DrawString uses it to discard its scratch glyph text.
            /// </summary>
            public int Length { get { return content.Length; } set { content.Length = value; } }
            public ContentBuilder Append(char value)
            {
                content.Append(value);
                return this;
            }
            public ContentBuilder Append(string value)
            {
                content.Append(value);
                return this;
            }
            public ContentBuilder AppendLine(string value)
            {
                content.Append(value);
                content.Append('\n');
                return this;
            }
            /// <summary>
            /// Like AppendLineIncrementIndent, this only appends the line and a newline character.
            /// </summary>
            public ContentBuilder DecrementIndentAppendLine(string value)
            {
                AppendLine(value);
                return this;
            }
            public ContentBuilder AppendLineIncrementIndent(string value)
            {
                AppendLine(value);
                return this;
            }
            public ContentBuilder Append(int value)
            {
                content.Append(value.ToString(NumberFormatInfo.InvariantInfo));
                return this;
            }
            /// <summary>
            /// "0.####" rounds to at most four decimals and drops trailing zeros, so 1.50000 prints
            /// as "1.5" and 2.0 as "2".
            /// </summary>
            public ContentBuilder Append(double value, string format = "0.####")
            {
                content.Append(value.ToString(format, NumberFormatInfo.InvariantInfo));
                return this;
            }
            public ContentBuilder Append(Point value)
            {
                return this.Append(value.X, "0.####").Append(' ').Append(value.Y, "0.####");
            }
            public ContentBuilder Append(RalsaLin.Drawing.Color value)
            {
                PdfEncoders.Append(content, value);
                return this;
            }
            /// <summary>
            /// Writes the six entries in the a b c d e f order that the cm operator expects.
            /// </summary>
            public ContentBuilder Append(Matrix value, string format)
            {
                return Append(value.M11, format).Append(' ').Append(value.M12, format).Append(' ').Append(value.M21, format).Append(' ').Append(value.M22, format).Append(' ').Append(value.OffsetX, format).Append(' ').Append(value.OffsetY, format);
            }
            public string ToString(int startIndex, int length)
            {
                return content.ToString(startIndex, length);
            }
            public override string ToString()
            {
                return content.ToString();
            }
        }

        /// <summary>
        /// Path callback that writes PDF path construction operators into the shared content.
        /// isClosed holds a closepath request that Draw or the next BeginFigure still has to
        /// honour.
        /// </summary>
        private sealed class PathContext : Path.BezierFlattenContext
        {
            private readonly ContentBuilder content;
            private FillRule fillRule;
            private bool isClosed;

            public PathContext(ContentBuilder content)
            {
                this.content = content;
            }

            public override Path.Context SetFillRule(FillRule value)
            {
                fillRule = value;
                return this;
            }

            /// <summary>
            /// If the previous figure asked to be closed, its h is written before the new m starts.
            /// </summary>
            public override Path.Context BeginFigure(Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;
                if (this.isClosed)
                    content.AppendLine("h");
                this.isClosed = isClosed;
                content.Append(currentPoint).AppendLine(" m");
                return this;
            }

            public override Path.Context CloseFigure()
            {
                currentPoint = new Point();
                isClosed = false;
                content.AppendLine("h");
                return this;
            }

            public override Path.Context LineTo(Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                content.Append(currentPoint).AppendLine(" l");
                return this;
            }

            public override Path.Context BezierTo(Point controlPoint1, Point controlPoint2, Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                content.Append(controlPoint1).Append(' ').Append(controlPoint2).Append(' ').Append(currentPoint).AppendLine(" c");
                return this;
            }

            /// <summary>
            /// A stroked rectangle uses the compact re operator; otherwise construction is left to
            /// the base class.
            /// </summary>
            public override Path.Context AddRectangle(Rect rect, bool isFilled = true, bool isStroked = true)
            {
                if (isStroked)
                {
                    currentPoint = rect.TopLeft;
                    content.Append(rect.X, "0.####").Append(' ').Append(rect.Y, "0.####").Append(' ')
                        .Append(rect.Width, "0.####").Append(' ').Append(rect.Height, "0.####")
                        .AppendLine(" re");
                }
                else
                    base.AddRectangle(rect, isFilled, isStroked);
                return this;
            }

            /// <summary>
            /// Chooses the paint operator from fill, stroke, fill rule and pending close: B/B* or
            /// b/b* for both, f/f* (after h if closing) for fill, S or s for stroke, and n to end
            /// the path unpainted.
            /// </summary>
            public void Draw(bool fill, bool stroke)
            {
                if (fill && stroke)
                    content.AppendLine(fillRule == FillRule.Nonzero ? (isClosed ? "b" : "B") : (isClosed ? "b*" : "B*"));
                else if (fill)
                    content.Append(isClosed ? "h " : string.Empty)
                        .AppendLine(fillRule == FillRule.Nonzero ? "f" : "f*");
                else if (stroke)
                    content.AppendLine(isClosed ? "s" : "S");
                else
                    content.Append(isClosed ? "h " : string.Empty).AppendLine("n");
                Reset();
            }

            /// <summary>
            /// W or W* sets the clip from the current path, and n ends the path without painting
            /// it.
            /// </summary>
            public void Clip()
            {
                content.Append(isClosed ? "h " : string.Empty)
                    .Append(fillRule == FillRule.Nonzero ? "W" : "W*").Append(' ')
                    .AppendLine("n");
                Reset();
            }

            /// <summary>
            /// Runs after every paint or clip, so the fill rule reverts to EvenOdd and each shape
            /// has to set its own.
            /// </summary>
            private void Reset()
            {
                currentPoint = new Point();
                fillRule = FillRule.EvenOdd;
                isClosed = false;
            }
        }

        /// <summary>
        /// Record of what has already been written to the stream: pen, fill color, font, text
        /// position and transform. Unchanged values produce no operators. Level is the stack depth
        /// at which this State was saved.
        /// </summary>
        private sealed class State : ICloneable
        {
            private readonly PdfDrawingContext renderer;
            internal int Level;
            /// <summary>
            /// Black, width 1 and miter limit 10 match PDF's initial graphics state, so the first
            /// pen equal to them writes nothing unless forced.
            /// </summary>
            private Color realizedPenColor = Colors.Black;
            private double realizedPenWidth = 1, realizedPenMiterLimit = 10;
            private PenLineCap realizedPenLineCap;
            private PenLineJoin realizedPenLineJoin;
            private DashStyle realizedPenDashStyle = DashStyles.Solid;
            private bool shouldRealizePen, shouldRealizeColor;
            public Point? realizedTextPosition;
            internal PdfFont realizedFont;
            private Color realizedColor = Colors.Black;
            private string realizedFontName = string.Empty;
            private double realizedFontSize;
            internal Matrix transform;
            private Matrix realizedCtm, unrealizedCtm;
            public bool MustRealizeCtm;

            public State(PdfDrawingContext renderer, bool shouldRealizeState = false)
            {
                this.renderer = renderer;
                shouldRealizePen = shouldRealizeState;
                shouldRealizeColor = shouldRealizeState;
            }

            /// <summary>
            /// A miter limit is taken from the pen only with a miter join; otherwise the realized
            /// value stays and no M operator is written. Dash lengths are multiplied by the pen
            /// width.
            /// </summary>
            public void RealizePen(Pen pen, SolidColorSpace solidColorSpace, Rect renderBounds)
            {
                Color color = UpdateColor(pen.Color, solidColorSpace, renderBounds);
                PenLineCap lineCap = pen.LineCap;
                PenLineJoin lineJoin = pen.LineJoin;
                double miterLimit = lineJoin == PenLineJoin.Miter ? pen.MiterLimit : realizedPenMiterLimit;
                DashStyle dashStyle = pen.DashStyle * pen.Width;

                // A forced first realization writes every pen parameter at once and records them.
                // Later calls write only the parameters that differ.
                if (shouldRealizePen)
                {
                    shouldRealizePen = false;
                    RealizeColor(color, true);
                    RealizeOpacity(color.PdfOpacity, true);
                    renderer.content.Append(pen.Width, "0.###").AppendLine(" w")
                        .Append((int)lineCap).AppendLine(" J")
                        .Append((int)lineJoin).AppendLine(" j")
                        .Append(miterLimit, "0.###").AppendLine(" M");
                    RealizeDashStyle(dashStyle);
                    realizedPenColor = color;
                    realizedPenWidth = pen.Width;
                    realizedPenLineCap = lineCap;
                    realizedPenLineJoin = lineJoin;
                    realizedPenMiterLimit = miterLimit;
                    realizedPenDashStyle = dashStyle;
                }
                else
                {
                    // Opacity is compared on its own even when the colors compare equal, and an
                    // ExtGState is written only when it differs.
                    if (!Color.Equals(color, realizedPenColor, true))
                    {
                        RealizeColor(color, true);
                        double opacity = color.PdfOpacity;
                        if (opacity != realizedPenColor.PdfOpacity)
                            RealizeOpacity(opacity, true);
                        realizedPenColor = color;
                    }
                    else
                    {
                        double opacity = color.PdfOpacity;
                        if (opacity != realizedPenColor.PdfOpacity)
                        {
                            RealizeOpacity(opacity, true);
                            realizedPenColor = color;
                        }
                    }
                    if (pen.Width != realizedPenWidth)
                    {
                        renderer.content.Append(pen.Width, "0.###").AppendLine(" w");
                        realizedPenWidth = pen.Width;
                    }
                    if (lineCap != realizedPenLineCap)
                    {
                        renderer.content.Append((int)lineCap).AppendLine(" J");
                        realizedPenLineCap = lineCap;
                    }
                    if (lineJoin != realizedPenLineJoin)
                    {
                        renderer.content.Append((int)lineJoin).AppendLine(" j");
                        realizedPenLineJoin = lineJoin;
                    }
                    if (miterLimit != realizedPenMiterLimit)
                    {
                        renderer.content.Append(miterLimit, "0.###").AppendLine(" M");
                        realizedPenMiterLimit = miterLimit;
                    }
                    if (dashStyle != realizedPenDashStyle)
                    {
                        RealizeDashStyle(dashStyle);
                        realizedPenDashStyle = dashStyle;
                    }
                }
            }

            /// <summary>
            /// Writes the dash array and phase. For example, dashes 3 and 1 with offset 0 give "[3
            /// 1]0 d".
            /// </summary>
            private void RealizeDashStyle(DashStyle dashStyle)
            {
                var content = renderer.content;
                content.Append('[');
                for (int i = 0, count = dashStyle.DashesCount; i < count; i++)
                {
                    if (i > 0)
                        content.Append(' ');
                    content.Append(dashStyle[i], "0.###");
                }
                content.Append(']').Append(dashStyle.Offset, "0.###").AppendLine(" d");
            }

            /// <summary>
            /// Same pattern as RealizePen for the non-stroking color and its opacity.
            /// </summary>
            public void RealizeFillColor(RalsaLin.Drawing.Color color, SolidColorSpace solidColorSpace, Rect bounds)
            {
                color = UpdateColor(color, solidColorSpace, bounds);
                if (shouldRealizeColor)
                {
                    shouldRealizeColor = false;
                    RealizeColor(color, false);
                    RealizeOpacity(color.PdfOpacity, false);
                    realizedColor = color;
                }
                else
                {
                    if (!Color.Equals(color, realizedColor, true))
                    {
                        RealizeColor(color, false);
                        double opacity = color.PdfOpacity;
                        if (opacity != realizedColor.PdfOpacity)
                            RealizeOpacity(opacity, false);
                        realizedColor = color;
                    }
                    else
                    {
                        double opacity = color.PdfOpacity;
                        if (opacity != realizedColor.PdfOpacity)
                        {
                            RealizeOpacity(opacity, false);
                            realizedColor = color;
                        }
                    }
                }
            }

            /// <summary>
            /// A solid color writes its components followed by the space's stroke or fill operator.
            /// A gradient registers a new shading pattern as a resource and selects it. Other
            /// non-solid spaces write nothing.
            /// </summary>
            private void RealizeColor(RalsaLin.Drawing.Color color, bool isStroke)
            {
                if (color.Space.IsSolid)
                    renderer.content.Append(color).Append(' ').AppendLine(isStroke ? color.Space.ToStrokeDeviceColorOperator() : color.Space.ToFillDeviceColorOperator());
                else
                {
                    GradientColorSpace colorSpace = color.Space as GradientColorSpace;
                    if (colorSpace != null)
                    {
                        PdfShadingPattern pattern = new PdfShadingPattern(renderer.targetSurface.Owner);
                        pattern.SetupFromColorSpace(colorSpace);
                        renderer.content.AppendLine(isStroke ? "/Pattern CS" : "/Pattern cs")
                            .Append(renderer.targetSurface.Resources.AddPattern(pattern)).AppendLine(isStroke ? " SCN" : " scn");
                    }
                }
            }

            /// <summary>
            /// Opacity is written as an ExtGState only when the owner's Version is at least 14 and
            /// the conformance level is not level 1. Any opacity below 1 marks the surface as using
            /// transparency.
            /// </summary>
            private void RealizeOpacity(double opacity, bool isStroke)
            {
                if (renderer.targetSurface.Owner.Version >= 14 && !renderer.ConformanceLevel.IsConformanceLevel1())
                {
                    renderer.content.Append(renderer.targetSurface.Resources.AddExtGState(isStroke ?
                        renderer.targetSurface.Owner.ExtGStateTable.GetExtGStateStroke(opacity) :
                        renderer.targetSurface.Owner.ExtGStateTable.GetExtGStateNonStroke(opacity))).AppendLine(" gs");
                    if (opacity < 1)
                        renderer.targetSurface.TransparencyUsed = true;
                }
            }

            /// <summary>
            /// Text uses the fill color. The font resource name and the realized PdfFont come from
            /// the surface, and Tf is written only when the name or size changes.
            /// </summary>
            public void RealizeFont(Win32Font font, RalsaLin.Drawing.Color color)
            {
                RealizeFillColor(color, renderer.colorSpace, Rect.Empty);
                realizedFont = null;
                string fontName = renderer.targetSurface.GetFontName(font, out realizedFont);
                if (fontName != realizedFontName || realizedFontSize != font.Size)
                {
                    renderer.content.Append(fontName).Append(' ').Append(font.Size, "0.###").AppendLine(" Tf");
                    realizedFontName = fontName;
                    realizedFontSize = font.Size;
                }
            }

            /// <summary>
            /// The getter combines the emitted CTM with the pending part. The setter stores the
            /// pending part as the new matrix times the inverse of the emitted one. MustRealizeCtm
            /// is false when they already match.
            /// </summary>
            public Matrix Transform
            {
                get
                {
                    if (MustRealizeCtm)
                    {
                        Matrix result = realizedCtm;
                        result.Prepend(unrealizedCtm);
                        return result;
                    }
                    return realizedCtm;
                }
                set
                {
                    Matrix unrealizedCtm = realizedCtm;
                    unrealizedCtm.Invert();
                    unrealizedCtm.Prepend(value);
                    this.unrealizedCtm = unrealizedCtm;
                    this.MustRealizeCtm = !this.unrealizedCtm.IsIdentity;
                }
            }

            /// <summary>
            /// Writes the pending matrix as cm with six decimals and folds it into the emitted CTM,
            /// so the next Transform assignment is measured from the new value.
            /// </summary>
            public void RealizeCtm()
            {
                if (MustRealizeCtm)
                {
                    renderer.content.Append(unrealizedCtm, "0.######").AppendLine(" cm");
                    realizedCtm.Prepend(unrealizedCtm);
                    unrealizedCtm = Matrix.Identity;
                    MustRealizeCtm = false;
                }
            }

            /// <summary>
            /// Solid colors are converted to the output color space. A pattern color gets a
            /// transform that maps the unit square onto the bounds, then applies the current
            /// transform and then the default view matrix.
            /// </summary>
            private Color UpdateColor(Color color, SolidColorSpace solidColorSpace, Rect bounds)
            {
                if (color.Space.IsSolid)
                    return color.To(solidColorSpace);

                Matrix patternTransform = renderer.defaultViewMatrix;
                patternTransform.Prepend(Transform);
                patternTransform.Prepend(new Matrix(bounds.Width, 0, 0, bounds.Height, bounds.Left, bounds.Top));
                return color.SetPatternTransform(patternTransform);
            }

            /// <summary>
            /// MemberwiseClone is a shallow copy, so reference fields such as realizedFont are
            /// shared with the saved State.
            /// </summary>
            public State Clone()
            {
                return (State)MemberwiseClone();
            }
            object ICloneable.Clone()
            {
                return Clone();
            }
        }

        /// <summary>
        /// Graphic is the default value, so a new context starts outside any text object.
        /// </summary>
        private enum StreamMode
        {
            Graphic,
            Text
        }

        private const int stackLevelInitial = 0, stackLevelPageSpace = 1, stackLevelWorldSpace = 2;
        /// <summary>
        /// Set to null by Close.
        /// </summary>
        private IPdfDrawingContextTargetSurface targetSurface;
        private readonly PdfDrawingRendererContext rendererContext;
        /// <summary>
        /// Current state; the states pushed by SaveState sit below it on stateStack.
        /// </summary>
        private State state;
        private readonly PathContext pathContext;
        private readonly Stack<State> stateStack = new Stack<State>();
        private readonly ContentBuilder content = new ContentBuilder();
        private readonly SolidColorSpace colorSpace;
        private StreamMode streamMode;
        private RalsaLin.Drawing.Size targetSurfaceSize;
        /// <summary>
        /// Set by BeginPage and used by UpdateColor to place pattern colors in default page space.
        /// </summary>
        private Matrix defaultViewMatrix;
        private int clipLevel;
        /// <summary>
        /// Set between BeginHyperlink and EndHyperlink, and cleared once its rectangle is assigned.
        /// </summary>
        private PdfLinkAnnotation currentLinkAnnotation;
    }
}
