/*
 * Turns drawing calls into the text of one PDF content stream. Each draw, clip, image or text call
 * first brings the shared State up to date. Only operators that change the last emitted values are
 * appended to a single ContentBuilder, and PathContext writes path figures into that same buffer.
 * Saved states form a stack that mirrors the q/Q nesting: BeginPage pushes the default page matrix
 * on first use, and RealizeTransform pushes a world-space level above it. Streams switch between
 * graphic and text mode with ET/BT. Close ends any text object, pops every saved state and hands
 * the encoded bytes to the target surface.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using External.Pdf.Advanced;
using External.Pdf.Annotations;
using External.Pdf.Internal;
using RalsaLin.Office;
using RalsaLin.Office.Characters;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Legacy;
using RalsaLin.Office.Drawing.Text.Formatting;

namespace External.Pdf.Drawing
{
    /// <summary>
    /// Represents a <see cref="DrawingContext"/> for PDF.
    /// </summary>
    // DESIGN <PdfDrawingContext> Drawing context to render the content stream at once. Create sub-context to render form objects.
    internal sealed class PdfDrawingContext : DrawingContext
    {
        /// <summary>
        /// Initializes a new instance of the PdfDrawingContext class.
        /// </summary>
        public PdfDrawingContext(IPdfDrawingContextTargetSurface targetSurface, PdfDrawingRendererContext rendrerContext, bool shouldRealizeState = false)
        {
            // The surface is told drawing has begun and is given this context before anything is
            // written; its size is read once into a readonly field used later by Clear, BeginPage
            // and WorldToDefaultPage.
            this.targetSurface = targetSurface;
            this.targetSurface.BeginDrawing();
            this.targetSurface.DrawingContext = this;
            this.targetSurfaceSize = this.targetSurface.Size;
            this.rendererContext = rendrerContext;
            // The path context writes into the same ContentBuilder as this class, so path
            // operators and state operators appear in the stream in exactly the order the calls
            // are made.
            this.pathContext = new PathContext(content);
            colorSpace = targetSurface.Owner.Options.ColorSpace;
            // With shouldRealizeState set, the first pen and the first fill color are written in
            // full instead of being compared with the State defaults; GetImageSourceDrawingContext
            // passes true for form contexts.
            state = new State(this, shouldRealizeState);
        }

        #region PdfDrawingContext

        /// <summary>
        /// Read by DrawString to decide on marked content and by State.RealizeOpacity to decide
        /// whether transparency operators may be written.
        /// </summary>
        private PdfConformanceLevel ConformanceLevel
        {
            get { return targetSurface.Owner.ConformanceLevel; }
        }

        #endregion

        #region DrawingContext

        /// <summary>
        /// Gets the current page number.
        /// </summary>
        public override int PageNumber
        {
            get { return rendererContext.PageNumber; }
        }

        /// <summary>
        /// Gets or sets the current line number.
        /// </summary>
        public override int LineNumber
        {
            // The line number lives in the renderer context, so sub-contexts created with the same
            // renderer context see and change the same value.
            get { return rendererContext.LineNumber; }
            set { rendererContext.LineNumber = value; }
        }

        /// <summary>
        /// Closes the context.
        /// </summary>
        public override void Close()
        {
            // Setting targetSurface to null afterwards makes a second Close do nothing.
            if (targetSurface != null)
            {
                // GetContent must run first: it closes an open text object and writes a Q for
                // every saved state, so the stream handed to the surface has balanced BT/ET and
                // q/Q pairs.
                targetSurface.CreateStream(PdfEncoders.RawEncoding.GetBytes(GetContent()));
                targetSurface.Close();
                targetSurface = null;
            }
        }

        /// <summary>
        /// Composes and gets the PDF content.
        /// </summary>
        private string GetContent()
        {
            // EndPage changes the content, so the string is taken only after it has run.
            EndPage();
            return content.ToString();
        }

        /// <summary>
        /// Clears the context.
        /// </summary>
        public override void Clear(Color color)
        {
            // Paints a filled rectangle built from the surface size, with no stroke; earlier
            // content stays in the stream beneath it.
            DrawRectangle(color, Pen.Empty, new Rect(targetSurfaceSize));
        }

        /// <summary>
        /// Draws a line.
        /// </summary>
        public override void DrawLine(Pen pen, Point point0, Point point1)
        {
            // A temporary Path is built only to get stroke render bounds, and only when the pen
            // color is not solid, because those bounds feed the pattern transform in
            // State.UpdateColor; solid colors ignore bounds, so Rect.Empty is passed.
            Realize(pen, IsRenderBoundsRequired(pen) ? new Path().Open().AddLine(point0, point1).Close().GetRenderBounds(pen) : Rect.Empty);

            pathContext.AddLine(point0, point1);
            // Stroke only: a line has no interior, and Draw also resets the path context for the
            // next shape.
            pathContext.Draw(false, true);
        }

        /// <summary>
        /// Draws a rectangle.
        /// </summary>
        public override void DrawRectangle(Color color, Pen pen, Rect rectangle)
        {
            // Fill bounds are the rectangle itself, and stroke bounds are the rectangle inflated
            // by half the pen width because a stroke is centered on the outline; both are computed
            // only for non-solid colors.
            Realize(color, pen, rectangle, IsRenderBoundsRequired(pen) ? Rect.Inflate(rectangle, pen.Width / 2) : Rect.Empty);

            pathContext.AddRectangle(rectangle, true, true);
            // An empty color skips the fill and an empty pen skips the stroke; with both empty,
            // Draw ends the path with n and nothing is painted.
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Draws a rounded rectangle.
        /// </summary>
        public override void DrawRoundedRectangle(Color color, Pen pen, Rect rectangle, Size radius)
        {
            // Same bounds rule as a plain rectangle, so the rounded corners are covered by the
            // rectangle's box.
            Realize(color, pen, rectangle, IsRenderBoundsRequired(pen) ? Rect.Inflate(rectangle, pen.Width / 2) : Rect.Empty);

            pathContext.AddRoundedRectangle(rectangle, radius, true, true);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Draws an ellipse.
        /// </summary>
        public override void DrawEllipse(Color color, Pen pen, Point center, Size radius)
        {
            // The bounds are centered on center and take radius as their size, e.g. center (50,50)
            // and radius (20,10) give a rectangle at (40,45) sized 20×10.
            Rect rect = new Rect(new Point(center.X - radius.Width / 2, center.Y - radius.Height / 2), radius);
            Realize(color, pen, rect, IsRenderBoundsRequired(pen) ? Rect.Inflate(rect, pen.Width / 2) : Rect.Empty);

            pathContext.AddEllipse(center, radius, true, true);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Draws a polyline.
        /// </summary>
        public override void DrawPolyline(Pen pen, Point[] points)
        {
            // points.Length is passed as the count, so every point in the array is used, both for
            // the bounds path and for the emitted path.
            Realize(pen, IsRenderBoundsRequired(pen) ? new Path().Open().AddPolyline(points, points.Length).Close().GetRenderBounds(pen) : Rect.Empty);

            pathContext.AddPolyline(points, points.Length);
            pathContext.Draw(false, true);
        }

        /// <summary>
        /// Draws a polygon.
        /// </summary>
        public override void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule)
        {
            Rect bounds = Rect.Empty;
            Rect renderBounds = Rect.Empty;
            // Each kind of bounds is needed only for a non-solid (pattern) color: fill bounds for
            // the fill color and render bounds for the pen.
            bool isBoundsRequired = IsBoundsRequired(color);
            bool isRenderBoundsRequired = IsRenderBoundsRequired(pen);
            if (isBoundsRequired || isRenderBoundsRequired)
            {
                // One temporary path with the same fill rule and figures serves both bounds, so
                // the geometry is built at most once.
                Path polygonPath = new Path().Open().SetFillRule(fillRule).AddPolygon(points, points.Length, true, true).Close();
                if (isBoundsRequired)
                    bounds = polygonPath.Bounds;
                if (isRenderBoundsRequired)
                    renderBounds = polygonPath.GetRenderBounds(pen);
            }
            Realize(color, pen, bounds, renderBounds);

            // The fill rule must be set before every shape that needs it, because Draw resets it
            // to EvenOdd; shapes that never set it are drawn with EvenOdd.
            pathContext.SetFillRule(fillRule);
            pathContext.AddPolygon(points, points.Length, true, true);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Draws a pie.
        /// </summary>
        public override void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle)
        {
            Rect bounds = Rect.Empty;
            Rect renderBounds = Rect.Empty;
            bool isBoundsRequired = IsBoundsRequired(color);
            bool isRenderBoundsRequired = IsRenderBoundsRequired(pen);
            if (isBoundsRequired || isRenderBoundsRequired)
            {
                // Built only when a pattern color needs geometry, mirroring the figures added to
                // the path context just after.
                Path piePath = new Path().Open().AddPie(rect, startAngle, sweepAngle, true, true).Close();
                if (isBoundsRequired)
                    bounds = piePath.Bounds;
                if (isRenderBoundsRequired)
                    renderBounds = piePath.GetRenderBounds(pen);
            }
            Realize(color, pen, bounds, renderBounds);

            pathContext.AddPie(rect, startAngle, sweepAngle, true, true);
            pathContext.Draw(!color.IsEmpty, !pen.IsEmpty);
        }

        /// <summary>
        /// Draws a path.
        /// </summary>
        public override void DrawPath(Color color, Pen pen, Path path)
        {
            // The path supplies its own fill bounds and stroke render bounds, again only for
            // non-solid colors.
            Realize(color, pen,
                IsBoundsRequired(color) ? path.Bounds : Rect.Empty,
                IsRenderBoundsRequired(pen) ? path.GetRenderBounds(pen) : Rect.Empty);

            // The path's transform and fill rule are given to the path context before its figures
            // are added, so the emitted coordinates follow that transform.
            pathContext.BeginTransform(path.Transform).SetFillRule(path.FillRule).AddFigures(path);

            bool isFillRequested = !color.IsEmpty;
            bool isStrokeRequested = !pen.IsEmpty;
            // With a fill and a pen whose opacity is not 1, fill and stroke are written as two
            // separate painting operations, so the translucent stroke is painted over the finished
            // fill.
            if (isFillRequested && isStrokeRequested && pen.Color.PdfOpacity != 1)
            {
                pathContext.Draw(true, false);
                // Draw resets the path context, and a PDF painting operator also consumes the
                // current path, so the figures and transform have to be added again before
                // stroking.
                pathContext.BeginTransform(path.Transform).AddFigures(path);
                pathContext.Draw(false, true);
            }
            else
                pathContext.Draw(isFillRequested, isStrokeRequested);
        }

        /// <summary>
        /// Draws a string.
        /// </summary>
        public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format)
        {
            // An empty string returns before anything is realized, so no BT or font operator is
            // written for it.
            if (text.Length == 0)
                return;

            // The text is reordered and the font possibly swapped before realizing, so the
            // realized font, the measured width and the written characters all refer to the same
            // final text.
            text = RtlHelpers.ReverseRtlRuns(text);
            font = font.ToUnicodeIfNeeded(text);

            // Enters text mode (BT) if needed, then selects the fill color and font for this
            // string.
            Realize(font, color);

            double x = rectangle.X;
            double y = rectangle.Y;
            // Ratio that scales every cell metric used below (ascent, descent, underline and
            // strikeout values) to the font's line spacing.
            double lineSpace = font.LineSpacing / font.CellLineSpacing;
            var isUnderline = (font.Style & Win32FontStyle.Underline) != 0;
            var isStrikeout = (font.Style & Win32FontStyle.Strikeout) != 0;
            var isDoubleStrikeout = (font.Style & Win32FontStyle.DoubleStrikeout) != 0;
            // The width is measured only when alignment or a decoration line needs it; otherwise
            // it stays NaN and is never read, since every use is behind one of those same
            // conditions.
            double textWidth = format.Alignment != StringAlignment.Near || isUnderline || isStrikeout || isDoubleStrikeout ? MeasureString(text, font).Width : double.NaN;
            switch (format.Alignment)
            {
                case StringAlignment.Center:
                    // E.g. a 100-wide rectangle and 60-wide text move x by 20, centering the text.
                    x += (rectangle.Width - textWidth) / 2;
                    break;
                case StringAlignment.Far:
                    x += rectangle.Width - textWidth;
                    break;
            }
            // y starts at the rectangle top and is turned into a baseline position for the Tm/Td
            // operators below.
            switch (format.LineAlignment)
            {
                case LineAlignment.Near:
                    {
                        y += lineSpace * font.CellAscent;
                        break;
                    }
                case LineAlignment.Center:
                    {
                        double ascent = lineSpace * font.CellAscent;
                        // E.g. a scaled ascent of 16 and a rectangle height of 40 move the
                        // baseline by 16·3/4/2 + 20 = 26 below the top.
                        y += ascent * 3 / 4 / 2 + rectangle.Height / 2;
                        break;
                    }
                case LineAlignment.Far:
                    {
                        double descent = lineSpace * font.CellDescent;
                        // The baseline sits one scaled descent above the rectangle bottom.
                        y += -descent + rectangle.Height;
                        break;
                    }
            }

            // State.RealizeFont stored the PDF font obtained from the surface; the characters of
            // this string are recorded on it before they are written.
            PdfFont realizedFont = state.realizedFont;
            realizedFont.AddChars(text);
            FontDescriptor descriptor = realizedFont.FontDescriptor.descriptor;
            if (font.Unicode)
            {
                bool isMarkedContentNeeded = false;
                int outputSegmentStartIndex = content.Length;
                // Each code point is turned into a glyph index and written straight into the
                // content buffer as a char, so the glyph string is built in place before being cut
                // back out.
                for (int i = 0; i < text.Length;)
                {
                    int code = char.ConvertToUtf32(text, i);
                    // A code point above 65535 came from a surrogate pair, so two chars are
                    // consumed; char.ConvertToUtf32 throws on a lone or broken surrogate.
                    i += code > 65535 ? 2 : 1;

                    int glyphIndex = descriptor.CharCodeToGlyphIndex(code);
                    // The cast keeps the glyph index as a 16-bit char, one char per glyph in
                    // glyphText.
                    content.Append((char)glyphIndex);

                    // Only PDF/A-2a and PDF/A-3a output is checked, and the flag is set once at
                    // the first private-use code point.
                    if (ConformanceLevel.IsConformanceLevel2AOr3A() && !isMarkedContentNeeded && IsCodeInUnicodePUA(code))
                        isMarkedContentNeeded = true;
                }
                // glyphText holds glyph indices, while text keeps the characters. Restoring the length
                // leaves nothing of the scratch output in the stream.
                string glyphText = content.ToString(outputSegmentStartIndex, content.Length - outputSegmentStartIndex);
                content.Length = outputSegmentStartIndex;

                if (isMarkedContentNeeded)
                {
                    // The glyph run is wrapped in a Span marked-content sequence whose ActualText
                    // carries the original characters, because private-use code points carry no
                    // standard meaning of their own.
                    content.AppendLine("/Span <</ActualText " + PdfEncoders.ToStringLiteral(text, PdfStringEncoding.PDFDocEncoding, null) + ">>");
                    content.AppendLine("BDC");
                }
                #region Transform

                Point position = new Point(x, y);
                bool isRealizedTextPositionDefault;
                // The first string in a text object is placed with an absolute Tm that flips y
                // back upright against the flipped page matrix; later strings use Td offsets from
                // the previous one. E.g. (10,20) then (40,35) give "1 0 0 -1 10 20 Tm" then "30
                // -15 Td".
                AdjustTextMatrix(ref position, out isRealizedTextPositionDefault);
                if (isRealizedTextPositionDefault)
                    content.Append("1 0 0 -1 ").Append(position).Append(" Tm ");
                else
                    content.Append(position).Append(" Td ");

                #endregion
                // The glyph indices are encoded with RawUnicodeEncoding and written as a literal
                // string operand for Tj.
                content.Append(PdfEncoders.FormatStringLiteralIntoString(PdfEncoders.RawUnicodeEncoding.GetBytes(glyphText), false, false, null)).AppendLine(" Tj");


                // Closes the marked-content sequence opened before the text, keeping BDC/EMC
                // balanced.
                if (isMarkedContentNeeded)
                    content.AppendLine("EMC");
            }
            else
            {
                #region Transform

                Point position = new Point(x, y);
                bool isRealizedTextPositionDefault;
                // Same positioning rule as in the Unicode branch.
                AdjustTextMatrix(ref position, out isRealizedTextPositionDefault);
                if (isRealizedTextPositionDefault)
                    content.Append("1 0 0 -1 ").Append(position).Append(" Tm ");
                else
                    content.Append(position).Append(" Td ");

                #endregion
                // Non-Unicode fonts get the characters themselves, encoded as WinAnsi bytes.
                content.Append(PdfEncoders.ToStringLiteral(PdfEncoders.WinAnsiEncoding.GetBytes(text), null)).AppendLine(" Tj");
            }

            bool isUnderline1 = (font.Style & Win32FontStyle.Underline) != 0;
            if (isUnderline1)
                DrawRectangle(color, Pen.Empty, new Rect(x, y - lineSpace * realizedFont.FontDescriptor.descriptor.UnderlinePosition, textWidth, lineSpace * realizedFont.FontDescriptor.descriptor.UnderlineThickness));

            bool isStrikeout1 = (font.Style & Win32FontStyle.Strikeout) != 0;
            // A single strikeout wins: double strikeout is drawn only when the single style flag
            // is not set.
            if (isStrikeout1)
                DrawRectangle(color, Pen.Empty, new Rect(x, y - lineSpace * realizedFont.FontDescriptor.descriptor.StrikeoutPosition, textWidth, lineSpace * realizedFont.FontDescriptor.descriptor.StrikeoutSize));
            else
            {
                bool isDoubleStrikeout1 = (font.Style & Win32FontStyle.DoubleStrikeout) != 0;
                if (isDoubleStrikeout1)
                {
                    double position = lineSpace * realizedFont.FontDescriptor.descriptor.StrikeoutPosition;
                    double thickness = lineSpace * realizedFont.FontDescriptor.descriptor.StrikeoutSize;
                    // Two bars each one thickness high, one above and one below the single
                    // strikeout position. E.g. y 100, position 5 and thickness 1 give bars
                    // starting at y 94 and y 96.
                    DrawRectangle(color, Pen.Empty, new Rect(x, y - position - thickness, textWidth, thickness));
                    DrawRectangle(color, Pen.Empty, new Rect(x, y - position + thickness, textWidth, thickness));
                }
            }
        }

        public override void DrawGlyphRun(GlyphRun glyphRun, Point origin)
        {
            throw new TODOException("PdfSharpReplacement: implement this.");
        }

        /// <summary>
        /// Returns True if the given Unicode code point lies in a private use area.
        /// </summary>
        private static bool IsCodeInUnicodePUA(int ch)
        {
            // The three ranges are the BMP private use area and the two supplementary private use
            // planes; FFFFE, FFFFF, 10FFFE and 10FFFF fall outside them.
            if (0xe000 <= ch && ch <= 0xf8ff)
                return true;

            if (0xf0000 <= ch && ch <= 0xffffd)
                return true;

            if (0x100000 <= ch && ch <= 0x10fffd)
                return true;

            return false;
        }

        /// <summary>
        /// Draws an image.
        /// </summary>
        public override void DrawImage(IImageSource imageSource, Rect rectangle)
        {
            // Numbers are written with up to four decimals, trailing zeros dropped.
            const string formatter = "0.####";
            PdfDrawingImage? pdfDrawingImage = imageSource as PdfDrawingImage;
            if (pdfDrawingImage != null)
            {
                // A form image is realized first to get its resource name; BeginPage is called
                // again after that, which does nothing once the page matrix is in place.
                string imageName = Realize(pdfDrawingImage);
                BeginPage();
                targetSurface.Owner.FormTable.GetForm(pdfDrawingImage);

                // Forms have their own size, so the scale maps image units onto the rectangle.
                // E.g. a 100×50 image in rectangle (10,20,200,100) writes "q 2 0 0 -2 10 120 cm
                // <name> Do Q".
                double scaleWidth = rectangle.Width / imageSource.Width;
                double scaleHeight = rectangle.Height / imageSource.Height;
                // A zero scale in either direction writes nothing at all for this image.
                if (scaleWidth != 0 && scaleHeight != 0)
                    content.Append("q ").Append(scaleWidth, "0.####").Append(" 0 0 ").Append(-scaleHeight, "0.####").
                        Append(' ').Append(rectangle.X, formatter).Append(' ').Append(rectangle.Y + rectangle.Height, formatter).
                        Append(" cm ").Append(imageName).AppendLine(" Do Q");
            }
            else
            {
                IBitmapSource? bitmapSource = imageSource as IBitmapSource;
                if (bitmapSource != null)
                {
                    // Bitmaps are looked up in the renderer context cache; a null entry or a
                    // missing name skips the image without writing anything.
                    Bitmap bitmap = rendererContext.BitmapCache[bitmapSource];
                    if (bitmap != null)
                    {
                        string? imageName = Realize(bitmap);
                        if (imageName != null)
                        {
                            // A PDF image XObject fills the unit square, so the rectangle's width
                            // and height are themselves the scale factors.
                            content.Append("q ").Append(rectangle.Width, formatter).Append(" 0 0 ").Append(-rectangle.Height, formatter).
                                Append(' ').Append(rectangle.X, formatter).Append(' ').Append(rectangle.Y + rectangle.Height, formatter).
                                Append(" cm ").Append(imageName).AppendLine(" Do Q");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Pushes the current state on a stack of states.
        /// </summary>
        public override void Push()
        {
            // q is not allowed inside a text object, so graphic mode comes first, and the pending
            // transform is realized so the saved state holds it.
            BeginGraphic();
            RealizeTransform();
            SaveState();
        }

        /// <summary>
        /// Pops the last saved state from the stack and restores it.
        /// </summary>
        public override void Pop()
        {
            // Restores whatever state is on top of the stack, together with its recorded pen,
            // color, font and transform values.
            BeginGraphic();
            RestoreState();
        }

        /// <summary>
        /// Modifies this context’s transformation matrix by applying the specified matrix as a prepend operation.
        /// </summary>
        public override void PrependTransform(Matrix value)
        {
            // The full world transform is kept in the public transform field, and assigning it to
            // the Transform property works out the change still to be written as cm.
            state.transform.Prepend(value);
            state.Transform = state.transform;
        }

        /// <summary>
        /// Specifies that all subsequent drawing occur only within the clipping region.
        /// </summary>
        public override void IntersectClip(Rect rectangle)
        {
            // The rectangle is written as an re figure and then ended with a clip operator instead
            // of a painting operator.
            IntersectClipPrepare();
            pathContext.AddRectangle(rectangle, true, true);
            pathContext.Clip();
        }

        /// <summary>
        /// Specifies that all subsequent drawing occur only within the clipping region.
        /// </summary>
        public override void IntersectClip(Path path)
        {
            IntersectClipPrepare();
            // The path's own transform and fill rule decide the clip shape and the W or W*
            // operator.
            pathContext.BeginTransform(path.Transform).SetFillRule(path.FillRule).AddFigures(path);
            pathContext.Clip();
        }

        /// <summary>
        /// Must be called before the first clip path is set.
        /// </summary>
        private void IntersectClipPrepare()
        {
            // Below level 2 the world-space state has not been pushed yet, so it is entered before
            // the clip, keeping the clip inside the world-space q.
            if (state.Level < 2)
                RealizeTransform();

            // Remembers the state level at which the first clip was set; later clips leave it
            // unchanged.
            if (clipLevel == 0)
                clipLevel = state.Level;

            BeginGraphic();
            // The clip path is written in current user space, so any pending transform is emitted
            // first.
            state.RealizeCtm();
        }

        /// <summary>
        /// Begins a hyperlink context.
        /// </summary>
        public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip)
        {
            // When the surface cannot take links, currentLinkAnnotation stays null and the
            // matching EndHyperlink does nothing.
            if (targetSurface.CanAddLink)
            {
                currentLinkAnnotation = targetSurface.AddLink(path, isFile, pageNumber);
                if (!string.IsNullOrEmpty(screenTip))
                    currentLinkAnnotation.Elements["/Contents"] = new PdfString(screenTip, PdfStringEncoding.Unicode);
            }
        }

        /// <summary>
        /// Ends the current hyperlink context.
        /// </summary>
        public override void EndHyperlink(Rect rectangle)
        {
            if (currentLinkAnnotation != null)
            {
                // Annotation rectangles use the page's upward y axis, so the world rectangle is
                // flipped against the page height before being stored.
                currentLinkAnnotation.Rectangle = new PdfRectangle(WorldToDefaultPage(rectangle, true));
                currentLinkAnnotation = null;
            }
        }

        /// <summary>
        /// Indicates whether the drawing source is an existing signature annotation.
        /// </summary>
        public override bool IsSignatureAnnotation(object drawingSource)
        {
            return rendererContext.SignatureSource != null && drawingSource == rendererContext.SignatureSource;
        }

        /// <summary>
        /// Creates a drawing context for an existing signature annotation.
        /// </summary>
        public override DrawingContext CreateSignatureDrawingContext(Rect rectangle)
        {
            // The rectangle is given to the renderer context in default page coordinates without
            // flipping y.
            return rendererContext.CreateSignatureDrawingContext(WorldToDefaultPage(rectangle, false));
        }

        /// <summary>
        /// Gets a value indicating whether the target drawing context is detached from an existing signature annotation.
        /// </summary>
        public override object SignatureDetached
        {
            get { return rendererContext.SignatureDetached; }
        }

        /// <summary>
        /// Set to indicate that the <see cref="AddBookmark(int,string)"/> method should be called automatically based on PDF content headings. Default value is <value>false</value>.
        /// </summary>
        public override bool CreateBookmarksUsingHeadings
        {
            get { return rendererContext.CreateBookmarksUsingHeadings; }
        }

        /// <summary>
        /// Set to indicate that the <see cref="AddBookmark(int,string)"/> method should be called automatically based on PDF content outline items. Default value is <value>false</value>.
        /// </summary>
        public override bool CreateBookmarksUsingBookmarks
        {
            get { return rendererContext.CreateBookmarksUsingBookmarks; }
        }

        /// <summary>
        /// Adds a bookmark.
        /// </summary>
        public override void AddBookmark(int level, string title)
        {
            rendererContext.AddBookmark(level, title);
        }

        /// <summary>
        /// Creates an image source of the given size that can be imaged repeatedly on the surface.
        /// </summary>
        public override IImageSource GetImageSource(Size size)
        {
            PdfDrawingImage result = new PdfDrawingImage(targetSurface.Owner, size);
            // The form gets an identity /Matrix, so its content is not transformed again when it
            // is drawn.
            result.PdfForm.Elements.SetMatrix("/Matrix", Matrix.Identity);
            return result;
        }

        /// <summary>
        /// Creates a drawing context that can be used to draw into the image source.
        /// </summary>
        public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource)
        {
            // A separate context draws into the form's own stream but shares the renderer context,
            // so page and line numbers carry over.
            return new PdfDrawingContext((PdfDrawingImage)imageSource, rendererContext, true);
        }

        /// <summary>
        /// Adds the given comment to the underlying page content stream.
        /// </summary>
        public override void WriteComment(string comment)
        {
            // Every newline is followed by "% ", so each line of a multi-line comment stays a PDF
            // comment.
            content.Append("% ").AppendLine(comment.Replace("\n", "\n% "));
        }

        #endregion

        #region Page and state

        /// <summary>
        /// Sets up the default page transformation on first use.
        /// </summary>
        private void BeginPage()
        {
            // Runs only at level 0, the first time anything is drawn; afterwards at least one
            // state is saved and the level is never 0 again until Close.
            if (state.Level == stackLevelInitial)
            {
                defaultViewMatrix = Matrix.Identity;
                // Trim margins enlarge the height used for the flip and shift the origin by the
                // left and top margins.
                double pageHeight = targetSurfaceSize.Height;
                Point trimOffset = new Point();
                TrimMargins trimMargins = targetSurface.TrimMargins;
                if (trimMargins != null && trimMargins.AreSet)
                {
                    pageHeight += trimMargins.Top + trimMargins.Bottom;
                    trimOffset = new Point(trimMargins.Left, trimMargins.Top);
                }

                if (targetSurface.Rotate == 90)
                {
                    defaultViewMatrix.RotatePrepend(90);
                    defaultViewMatrix.ScalePrepend(1, -1);
                }
                else
                {
                    // Prepending the scale after the translation applies the flip first: (x, y)
                    // goes to (x, −y) and then to (x, height − y). E.g. a height of 792 writes "1
                    // 0 0 −1 0 792 cm".
                    defaultViewMatrix.TranslatePrepend(0, pageHeight);
                    defaultViewMatrix.ScalePrepend(1, -1);
                }

                if (trimOffset != new Point())
                    defaultViewMatrix.TranslatePrepend(trimOffset.X, trimOffset.Y);

                // The matrix is written inside the first q, which raises the level to 1 (page
                // space); EndPage's final Q removes it.
                SaveState();
                content.Append(defaultViewMatrix, "0.###").AppendLine(" cm");
            }
        }

        /// <summary>
        /// Closes any open text object and restores all saved states.
        /// </summary>
        private void EndPage()
        {
            // A text object left open is closed before unwinding, because Q may not appear inside
            // BT/ET.
            if (streamMode == StreamMode.Text)
            {
                content.DecrementIndentAppendLine("ET");
                streamMode = StreamMode.Graphic;
            }

            // One Q per entry left on the stack balances every q written by BeginPage,
            // RealizeTransform and Push.
            while (stateStack.Count != 0)
                RestoreState();
        }

        /// <summary>
        /// Switches the stream to graphic mode.
        /// </summary>
        private void BeginGraphic()
        {
            // Called before any q, cm or path operator, since those may not appear inside a text
            // object.
            if (streamMode != StreamMode.Graphic)
            {
                content.DecrementIndentAppendLine("ET");
                streamMode = StreamMode.Graphic;
            }
        }

        private void Realize(Color color, Pen pen, Rect bounds, Rect renderBounds)
        {
            // The order matters: the page matrix must precede everything, graphic mode is needed
            // for path and state operators, and the world-space q and pending cm come before the
            // color operators so those colors belong to the saved world state.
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

            // The pen is always realized here; callers use this overload only for shapes that are
            // stroked and never filled.
            state.RealizePen(pen, colorSpace, renderBounds);
        }

        private void Realize(Win32Font font, Color color)
        {
            BeginPage();
            // A pending cm is written before BT, since cm is not allowed inside a text object;
            // RealizeTransform may itself write ET to get out of text mode.
            RealizeTransform();

            if (streamMode != StreamMode.Text)
            {
                streamMode = StreamMode.Text;
                content.AppendLineIncrementIndent("BT");
                // A new text object starts with the identity text matrix, so clearing the last
                // position makes the next string use an absolute Tm.
                state.realizedTextPosition = null;
            }

            state.RealizeFont(font, color);
        }

        /// <summary>
        /// Converts the position into a text position relative to the last realized one.
        /// </summary>
        private void AdjustTextMatrix(ref Point pos, out bool isRealizedTextPositionDefault)
        {
            // No recorded position means the text matrix is still at its start, so the absolute
            // position is kept for Tm and remembered.
            isRealizedTextPositionDefault = !state.realizedTextPosition.HasValue;
            if (isRealizedTextPositionDefault)
            {
                state.realizedTextPosition = pos;
                return;
            }

            Point absolutePosition = pos;
            Point lastPosition = state.realizedTextPosition.GetValueOrDefault();
            pos.X = absolutePosition.X - lastPosition.X;
            // The y difference is reversed because the Tm written first flips the text y axis
            // relative to the world space.
            pos.Y = lastPosition.Y - absolutePosition.Y;
            state.realizedTextPosition = absolutePosition;
        }

        /// <summary>
        /// Realizes the image and gets its resource name.
        /// </summary>
        private string? Realize(Image image)
        {
            BeginPage();
            BeginGraphic();
            RealizeTransform();

            // Bitmaps become image resources and form images become form resources; any other
            // image yields null and is skipped by the caller.
            Bitmap? bitmap = image as Bitmap;
            if (bitmap != null)
                return targetSurface.GetImageName(bitmap);

            PdfDrawingImage? drawingImage = image as PdfDrawingImage;
            if (drawingImage != null)
                return targetSurface.GetFormName(drawingImage);

            return null;
        }

        /// <summary>
        /// Makes sure the world space is entered and the current transformation is realized.
        /// </summary>
        private void RealizeTransform()
        {
            BeginPage();

            // At level 1 only the page matrix is saved, so one more q is pushed to hold world
            // transforms, keeping them separable from the page matrix.
            if (state.Level == stackLevelPageSpace)
            {
                BeginGraphic();
                SaveState();
            }

            // Transforms are written lazily: PrependTransform only records them, and they reach
            // the stream here just before something is drawn.
            if (state.MustRealizeCtm)
            {
                BeginGraphic();
                state.RealizeCtm();
            }
        }

        private static bool IsBoundsRequired(Color color)
        {
            // Only non-solid (pattern) colors need shape bounds; solid colors ignore them.
            return !color.IsEmpty && !color.Space.IsSolid;
        }

        private static bool IsRenderBoundsRequired(Pen pen)
        {
            // An empty pen, or a pen with an empty or solid color, needs no render bounds.
            return !pen.IsEmpty && !pen.Color.IsEmpty && !pen.Color.Space.IsSolid;
        }

        private void SaveState()
        {
            // The current object goes on the stack and drawing continues on a copy, so changes
            // made after the q vanish on Q when the saved object is popped back; Level equals the
            // number of open q operators.
            stateStack.Push(state);
            state = state.Clone();
            state.Level = stateStack.Count;
            content.AppendLineIncrementIndent("q");
        }

        private void RestoreState()
        {
            // The popped state carries its old realized values, so it matches the graphics state
            // PDF restores with Q.
            state = stateStack.Pop();
            content.DecrementIndentAppendLine("Q");
        }

        /// <summary>
        /// Transforms a world rectangle into the bounding rectangle on the default page.
        /// </summary>
        private Rect WorldToDefaultPage(Rect rect, bool isPageDirectionUpwards)
        {
            // The four corners go through the world transform, so rotated or skewed rectangles
            // still get a covering box.
            Point topLeft = state.transform.Transform(rect.TopLeft);
            Point topRight = state.transform.Transform(rect.TopRight);
            Point bottomLeft = state.transform.Transform(rect.BottomLeft);
            Point bottomRight = state.transform.Transform(rect.BottomRight);

            if (isPageDirectionUpwards)
            {
                double pageHeight = targetSurfaceSize.Height;
                // Flips y against the page height for coordinates that grow upwards. E.g.
                // rectangle (0,0,100,20) with a height of 792 becomes (0,772,100,20).
                topLeft.Y = pageHeight - topLeft.Y;
                topRight.Y = pageHeight - topRight.Y;
                bottomLeft.Y = pageHeight - bottomLeft.Y;
                bottomRight.Y = pageHeight - bottomRight.Y;
            }

            // The axis-aligned box around the four transformed corners is returned.
            double left = Math.Min(Math.Min(topLeft.X, topRight.X), Math.Min(bottomLeft.X, bottomRight.X));
            double top = Math.Min(Math.Min(topLeft.Y, topRight.Y), Math.Min(bottomLeft.Y, bottomRight.Y));
            double right = Math.Max(Math.Max(topLeft.X, topRight.X), Math.Max(bottomLeft.X, bottomRight.X));
            double bottom = Math.Max(Math.Max(topLeft.Y, topRight.Y), Math.Max(bottomLeft.Y, bottomRight.Y));
            return new Rect(left, top, right - left, bottom - top);
        }

        #endregion

        /// <summary>
        /// Wraps a StringBuilder; numbers are always formatted with the invariant culture, so the
        /// decimal separator is a point as PDF syntax requires. The indent variants only append a
        /// line.
        /// </summary>
        class ContentBuilder
        {
            public int Length
            {
                get { return content.Length; }
                // Setting Length truncates the buffer; DrawString uses this to remove its
                // temporary glyph chars.
                set { content.Length = value; }
            }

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

            public ContentBuilder Append(double value, string format = "0.####")
            {
                content.Append(value.ToString(format, NumberFormatInfo.InvariantInfo));
                // "0.####" rounds to four decimals and drops trailing zeros, e.g. 1.23456 becomes
                // "1.2346" and 2.0 becomes "2".
                return this;
            }

            public ContentBuilder Append(Point value)
            {
                return Append(value.X, "0.####").Append(' ').Append(value.Y, "0.####");
            }

            public ContentBuilder Append(Color value)
            {
                // Color operands are formatted by PdfEncoders directly into the underlying buffer.
                PdfEncoders.Append(content, value);
                return this;
            }

            public ContentBuilder Append(Matrix value, string format)
            {
                // Writes the six matrix values in the order of a PDF cm operand: a b c d e f.
                return Append(value.M11, format).Append(' ').Append(value.M12, format)
                    .Append(' ').Append(value.M21, format).Append(' ').Append(value.M22, format)
                    .Append(' ').Append(value.OffsetX, format).Append(' ').Append(value.OffsetY, format);
            }

            public string ToString(int startIndex, int length)
            {
                return content.ToString(startIndex, length);
            }

            public override string ToString()
            {
                return content.ToString();
            }

            readonly StringBuilder content = new StringBuilder();
        }

        /// <summary>
        /// Graphic is 0, so a new context starts in graphic mode, outside any text object.
        /// </summary>
        enum StreamMode
        {
            Graphic = 0,
            Text = 1
        }

        /// <summary>
        /// Turns path figure callbacks into PDF construction operators (m, l, c, re, h) and,
        /// through Draw or Clip, ends each path with one painting or clipping operator.
        /// </summary>
        sealed class PathContext : Path.BezierFlattenContext
        {
            public PathContext(ContentBuilder content)
            {
                this.content = content;
            }

            public override Path.Context SetFillRule(FillRule value)
            {
                fillRule = value;
                return this;
            }

            public override Path.Context BeginFigure(Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;

                // A figure that asked to be closed gets its h only when the next figure starts, or
                // from Draw or Clip when the path ends.
                if (this.isClosed)
                    content.AppendLine("h");

                this.isClosed = isClosed;

                content.Append(currentPoint).AppendLine(" m");
                return this;
            }

            public override Path.Context CloseFigure()
            {
                currentPoint = new Point();
                this.isClosed = false;

                // An explicit close writes h at once and clears the pending-close flag, so it is
                // not written twice.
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

            public override Path.Context AddRectangle(Rect rect, bool isFilled = true, bool isStroked = true)
            {
                // A stroked rectangle is written as a single re operator; other rectangles are
                // handed to the base class.
                if (isStroked)
                {
                    currentPoint = rect.TopLeft;
                    content.Append(rect.X, "0.####").Append(' ').Append(rect.Y, "0.####").Append(' ').
                        Append(rect.Width, "0.####").Append(' ').Append(rect.Height, "0.####").AppendLine(" re");
                }
                else
                    base.AddRectangle(rect, isFilled, isStroked);
                return this;
            }

            public void Draw(bool fill, bool stroke)
            {
                // Closed figures use the closing variants b, b* and s; open ones use B, B* and S.
                // The starred forms select even-odd filling.
                if (fill && stroke)
                {
                    content.AppendLine(
                        fillRule == FillRule.Nonzero ?
                        (isClosed ? "b" : "B") :
                        (isClosed ? "b*" : "B*"));
                }
                else if (fill)
                {
                    // f has no closing variant, so h is written first for a closed figure.
                    content.Append(isClosed ? "h " : string.Empty).AppendLine(
                        fillRule == FillRule.Nonzero ? "f" : "f*");
                }
                else if (stroke)
                {
                    content.AppendLine(isClosed ? "s" : "S");
                }
                else
                {
                    // With neither fill nor stroke, n ends the path without painting.
                    content.Append(isClosed ? "h " : string.Empty).AppendLine("n");
                }
                // Fill rule, current point and closed flag are cleared, so nothing carries over
                // into the next shape.
                Reset();
            }

            public void Clip()
            {
                // W or W* sets the clip and n ends the path without painting it.
                content.Append(isClosed ? "h " : string.Empty).
                    Append(fillRule == FillRule.Nonzero ? "W" : "W*").Append(' ').AppendLine("n");

                Reset();
            }

            private void Reset()
            {
                currentPoint = new Point();
                fillRule = FillRule.EvenOdd;
                isClosed = false;
            }

            private readonly ContentBuilder content;
            private FillRule fillRule;
            private bool isClosed;
        }

        /// <summary>
        /// Records the pen, fill color, font, text position and transform last written to the
        /// stream, so operators are emitted only when a value changes; a copy is made at each q and
        /// restored at each Q.
        /// </summary>
        sealed class State : ICloneable
        {
            public State(PdfDrawingContext renderer, bool shouldRealizeState = false)
            {
                this.renderer = renderer;
                // When false, the first pen and color are compared with the defaults below, which
                // match PDF's initial black color, width 1 and miter limit 10.
                this.shouldRealizePen = this.shouldRealizeColor = shouldRealizeState;
            }

            public void RealizePen(Pen pen, SolidColorSpace solidColorSpace, Rect renderBounds)
            {
                Color color = UpdateColor(pen.Color, solidColorSpace, renderBounds);
                PenLineCap lineCap = pen.LineCap;
                PenLineJoin lineJoin = pen.LineJoin;
                // The miter limit is taken from the pen only for miter joins; other joins keep the
                // realized limit so no needless M is written.
                double miterLimit = lineJoin == PenLineJoin.Miter ? pen.MiterLimit : realizedPenMiterLimit;
                // The dash pattern written to d is the pen's DashStyle multiplied by its width.
                DashStyle dashStyle = pen.DashStyle * pen.Width;

                if (shouldRealizePen)
                {
                    shouldRealizePen = false;
                    RealizeColor(color, true);
                    RealizeOpacity(color.PdfOpacity, true);
                    // Full realization writes width, cap, join and miter limit; cap and join go
                    // out as the enum's integer values.
                    renderer.content.Append(pen.Width, "0.###").AppendLine(" w").
                        Append((int)lineCap).AppendLine(" J").Append((int)lineJoin).AppendLine(" j").
                        Append(miterLimit, "0.###").AppendLine(" M");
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
                    // The color and its opacity are checked separately: a changed color may keep
                    // its opacity, and an unchanged color may still need a new gs.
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
            private void RealizeDashStyle(DashStyle dashStyle)
            {
                ContentBuilder content = renderer.content;
                content.Append('[');
                // Writes "[d0 d1 …] offset d" with up to three decimals; an empty dash array
                // writes "[]".
                for (int i = 0, dashesCount = dashStyle.DashesCount; i < dashesCount; i++)
                {
                    if (i > 0)
                        content.Append(' ');
                    content.Append(dashStyle[i], "0.###");
                }
                content.Append(']').Append(dashStyle.Offset, "0.###").AppendLine(" d");
            }

            public void RealizeFillColor(Color color, SolidColorSpace solidColorSpace, Rect bounds)
            {
                // The fill color is converted or given its pattern transform before comparing, so
                // the stored value is the one actually written.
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

            void RealizeColor(Color color, bool isStroke)
            {
                // Solid colors write their components followed by the device color operator for
                // stroke or fill.
                if (color.Space.IsSolid)
                    renderer.content.Append(color).Append(' ').AppendLine(isStroke ? ColorSpaceHelper.ToStrokeDeviceColorOperator(color.Space) : ColorSpaceHelper.ToFillDeviceColorOperator(color.Space));
                else if (color.Space is GradientColorSpace gradietColorSpace)
                {
                    // Each realization creates a new shading pattern, adds it to the resources and
                    // selects it through the Pattern color space; other non-solid spaces write
                    // nothing.
                    PdfShadingPattern shadingPattern = new PdfShadingPattern(renderer.targetSurface.Owner);
                    shadingPattern.SetupFromColorSpace(gradietColorSpace);
                    renderer.content.AppendLine(isStroke ? "/Pattern CS" : "/Pattern cs").Append(renderer.targetSurface.Resources.AddPattern(shadingPattern)).AppendLine(isStroke ? " SCN" : " scn");
                }
            }

            void RealizeOpacity(double opacity, bool isStroke)
            {
                // Opacity needs a PDF version of at least 1.4 and is not written for PDF/A-1
                // output; otherwise nothing is written.
                if (renderer.targetSurface.Owner.Version >= 14 && !renderer.ConformanceLevel.IsConformanceLevel1())
                {
                    renderer.content.Append(renderer.targetSurface.Resources.AddExtGState(isStroke ? renderer.targetSurface.Owner.ExtGStateTable.GetExtGStateStroke(opacity) : renderer.targetSurface.Owner.ExtGStateTable.GetExtGStateNonStroke(opacity))).AppendLine(" gs");
                    // Any opacity below 1 marks the surface as using transparency.
                    if (opacity < 1)
                        renderer.targetSurface.TransparencyUsed = true;
                }
            }

            public void RealizeFont(Win32Font font, Color color)
            {
                // Text is painted with the fill color, so it is realized first with no bounds.
                RealizeFillColor(color, renderer.colorSpace, Rect.Empty);
                realizedFont = null;
                string? name = renderer.targetSurface.GetFontName(font, out realizedFont);
                // Tf is written only when the resource name or the size differs from the last
                // realized font.
                if (name != realizedFontName || realizedFontSize != font.Size)
                {
                    renderer.content.Append(name).Append(' ').Append(font.Size, "0.###").AppendLine(" Tf");
                    realizedFontName = name;
                    realizedFontSize = font.Size;
                }
            }

            /// <summary>
            /// Gets or sets the state current transformation.
            /// </summary>
            public Matrix Transform
            {
                // The effective transform is the written CTM with the pending change prepended.
                get
                {
                    if (MustRealizeCtm)
                    {
                        Matrix result = realizedCtm;
                        result.Prepend(unrealizedCtm);
                        return result;
                    }
                    else
                        return realizedCtm;
                }
                // Stores only the difference between the new matrix and the realized CTM: value ×
                // inverse(realized), which, once prepended to the realized CTM, yields value.
                set
                {
                    Matrix transform = realizedCtm;
                    transform.Invert();
                    transform.Prepend(value);

                    this.unrealizedCtm = transform;
                    // An identity difference means nothing needs to be written.
                    this.MustRealizeCtm = !unrealizedCtm.IsIdentity;
                }
            }


            /// <summary>
            /// Realizes the state current transformation.
            /// </summary>
            public void RealizeCtm()
            {
                // The pending difference is written as cm with six decimals and folded into the
                // realized CTM, so it is never written twice.
                if (MustRealizeCtm)
                {
                    renderer.content.Append(unrealizedCtm, "0.######").AppendLine(" cm");
                    realizedCtm.Prepend(unrealizedCtm);
                    unrealizedCtm = Matrix.Identity;
                    MustRealizeCtm = false;
                }
            }

            private Color UpdateColor(Color color, SolidColorSpace solidColorSpace, Rect bounds)
            {
                // Solid colors are only converted into the context's target color space.
                if (color.Space.IsSolid)
                    return color.To(solidColorSpace);
                else
                {
                    Matrix transform = renderer.defaultViewMatrix;
                    transform.Prepend(Transform);
                    // The pattern's unit square is mapped onto the bounds, then through the world
                    // transform and the default page matrix. E.g. bounds (10,20,100,50) send the
                    // unit point (1,1) to (110,70) before the other two transforms.
                    transform.Prepend(new Matrix(bounds.Width, 0, 0, bounds.Height, bounds.Left, bounds.Top));
                    return color.SetPatternTransform(transform);
                }
            }

            public State Clone()
            {
                // A member-wise copy: every field is copied and the renderer reference is shared.
                return (State)MemberwiseClone();
            }

            object ICloneable.Clone()
            {
                return Clone();
            }

            readonly PdfDrawingContext renderer;

            /// <summary>
            /// Equals the stack depth when the state was saved; 0 before BeginPage.
            /// </summary>
            public int Level;

            Color realizedPenColor = Colors.Black;
            double realizedPenWidth = 1;
            PenLineCap realizedPenLineCap;
            PenLineJoin realizedPenLineJoin;
            double realizedPenMiterLimit = 10;
            DashStyle realizedPenDashStyle = DashStyles.Solid;
            bool shouldRealizePen;

            Color realizedColor = Colors.Black;
            bool shouldRealizeColor;

            /// <summary>
            /// Null means the next string must use an absolute Tm instead of a Td offset.
            /// </summary>
            public Point? realizedTextPosition;
            public PdfFont? realizedFont;
            string realizedFontName = string.Empty;
            double realizedFontSize;


            /// <summary>
            /// The world transform built by PrependTransform, used by WorldToDefaultPage; it is
            /// kept apart from the realized and pending CTM below.
            /// </summary>
            public Matrix transform;
            Matrix realizedCtm;
            Matrix unrealizedCtm;
            public bool MustRealizeCtm = false;
        }

        // ----------------------------------------------------------------------------------------

        private const int stackLevelInitial = 0;
        /// <summary>
        /// Level 1 holds only the default page matrix from BeginPage; level 2 is pushed by
        /// RealizeTransform for world transforms.
        /// </summary>
        private const int stackLevelPageSpace = 1;
        private const int stackLevelWorldSpace = 2;

        /// <summary>
        /// Set to null by Close.
        /// </summary>
        private IPdfDrawingContextTargetSurface? targetSurface;
        private readonly Size targetSurfaceSize;
        private readonly PdfDrawingRendererContext? rendererContext;

        /// <summary>
        /// One entry per q that is currently open in the stream.
        /// </summary>
        private readonly Stack<State> stateStack = new Stack<State>();
        private State state;

        private readonly PathContext pathContext;

        // ----------------------------------------------------------------------------------------

        private readonly SolidColorSpace colorSpace;
        private StreamMode streamMode;
        /// <summary>
        /// Set once by BeginPage and used in UpdateColor to place pattern colors on the page.
        /// </summary>
        private Matrix defaultViewMatrix;
        private readonly ContentBuilder content = new ContentBuilder();

        /// <summary>
        /// The state level at which the first clip was applied; 0 until then.
        /// </summary>
        private int clipLevel;

        /// <summary>
        /// Set between BeginHyperlink and EndHyperlink while a link is being drawn.
        /// </summary>
        private PdfLinkAnnotation? currentLinkAnnotation;
    }
}
