/*
 * Lays out and draws a text frame shape. FormatDrawing builds a ContentRenderer, which can be
 * split into columns. It picks a layout width, either the fixed text field width or a measured
 * natural width, and it can first fit the font size to the widest line. The elements are formatted
 * into the content array, and the shape is then grown to fit the text or its fonts are shrunk.
 * Every size change goes through the TextInternalBoundsSize setter. That setter writes the
 * geometry's text size and calls Reset, which clears the cached bounds and matrix so they are
 * rebuilt from the new geometry. RenderDrawing runs after formatting: it draws the geometry, then
 * paints the stored content inside the text bounds, under a rotate/flip transform when one
 * applies.
 */
using System;
using System.Linq;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Rtl;
using External.WordDocument.Layout;
using RalsaLin.Drawing;
using RalsaLin.ExRich;
using External.Rendering;
using FormattedText = External.Rendering.DocumentObjectModel.FormattedText;

namespace External.Rendering.Shapes
{
    internal sealed class FormattedTextFrame : FormattedShape<TextFrame>
    {
        /// <summary>
        /// Layout produced by FormatDrawing and read by ContentSize and RenderDrawing; it is null
        /// until the first format.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private RenderInfo[] content;

        /// <summary>
        /// Lazily computed TextInternalBounds; Reset clears it so it follows the current geometry.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Rect? textInternalBounds;

        /// <summary>
        /// Lazily computed RotateFlipTextMatrix, cleared by Reset like the bounds cache.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Matrix? rotateFlipTextMatrix;

        public FormattedTextFrame(TextFrame textFrame)
            : base(textFrame)
        { }

        /// <summary>
        /// Set only by the FitText shrinking loop in FormatDrawing; other branches leave it
        /// unchanged.
        /// </summary>
        internal double FontScale { get; private set; }

        internal RenderInfo[] Content { get { return this.content; } }

        protected override void Reset()
        {
            base.Reset();

            // Both caches derive from the geometry's bounds, so they must be dropped whenever the
            // geometry may have changed.
            this.textInternalBounds = null;
            this.rotateFlipTextMatrix = null;
        }

        private Thickness InternalMargin { get { return (Thickness)Drawing.Format.InternalMargin; } }

        /// <summary>
        /// Negative inflation by half the pen width pulls the text area inside the outline stroke.
        /// </summary>
        private Rect TextBounds { get { return Rect.Inflate(GeometryProvider.TextBounds, -PenThickness / 2); } }

        private Rect TextInternalBounds
        {
            get
            {
                if (this.textInternalBounds == null)
                {
                    // Shrinks by the internal margin. When text stays upright on a shape turned
                    // roughly a quarter turn, the rectangle is swapped about its centre. Example:
                    // (0,0,100,40) has centre (50,20) and becomes (30,-30,40,100).
                    var textInternalBounds = Rect.Inflate(TextBounds, -InternalMargin);

                    if (Drawing.Format.DoNotRotateText && IsRotatedMoreThanAHalf(Drawing.Transform.Rotation))
                    {
                        var halfWidth = textInternalBounds.Width / 2;
                        var centerX = textInternalBounds.X + halfWidth;
                        var halfHeight = textInternalBounds.Height / 2;
                        var centerY = textInternalBounds.Y + halfHeight;
                        textInternalBounds = new Rect(centerX - halfHeight, centerY - halfWidth, textInternalBounds.Height,
                            textInternalBounds.Width);
                    }


                    this.textInternalBounds = textInternalBounds;
                }

                return (Rect) this.textInternalBounds;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Matrix RotateFlipTextMatrix
        {
            get
            {
                if (this.rotateFlipTextMatrix == null)
                {
                    double angle;
                    bool flipHorizontal, flipVertical;
                    // Exactly one flip is folded into the angle and both flags are cleared. A
                    // horizontal flip mirrors the angle, so 30 becomes 330. A vertical flip gives
                    // 180 - Rotation, so 30 becomes 150. With no flip or both flips, the values
                    // pass through unchanged.
                    if (FlipHorizontal != FlipVertical)
                    {
                        if (FlipHorizontal)
                            angle = 360 - Rotation;
                        else if (FlipVertical)
                            angle = 180 - Rotation;
                        else
                            angle = Rotation;
                        flipHorizontal = flipVertical = false;
                    }
                    else
                    {
                        angle = Rotation;
                        flipHorizontal = FlipHorizontal;
                        flipVertical = FlipVertical;
                    }

                    // The matrix is built around the shape's Bounds and its position.
                    this.rotateFlipTextMatrix = CreateRotateFlipMatrix(Bounds, angle, flipHorizontal, flipVertical, LeftShapePosition, TopShapePosition);
                }

                return (Matrix) this.rotateFlipTextMatrix;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Size TextInternalBoundsSize
        {
            get
            {
                return this.TextInternalBounds.Size;
            }
            // Inverts the getter. It first undoes the quarter-turn swap, then adds back the
            // internal margin and half the pen width to get the geometry text size.
            set
            {
                if (Drawing.Format.DoNotRotateText && IsRotatedMoreThanAHalf(Drawing.Transform.Rotation))
                    value = new Size(value.Height, value.Width);
                var textSize = Rect.Inflate(Rect.Inflate(new Rect(value), InternalMargin), PenThickness / 2).Size;

                GeometryProvider.TextSize = textSize;

                // Clears the caches so the next TextInternalBounds read reflects the new text
                // size.
                Reset();
            }
        }

        private Size ContentSize
        {
            // Sums across the laid-out content, so it is only meaningful after a Format call has
            // filled content.
            get { return new Size(RenderInfo.GetTotalWidth(this.content), RenderInfo.GetTotalHeight(this.content)); }
        }

        private bool IsContentEmpty
        {
            get
            {
                return this.content == null || this.content.Length == 0;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override Rect ContentBox
        {
            get
            {
                var bounds = Bounds;
                var rect = TextInternalBounds;

                return new Rect(rect.Left - bounds.Left, rect.Top - bounds.Top, rect.Width, rect.Height);
            }
        }

        protected override Thickness? GeometryMargin
        {
            get
            {
                var externalMargin = Drawing.Format.ExternalMargin;

                // Absent external margin yields null; otherwise it is converted through Padding to
                // Thickness.
                return externalMargin == null ? (Thickness?)null : (Thickness)(Padding)externalMargin;
            }
        }

        /// <summary>
        /// Applies the same pen and margin shrinking as TextInternalBounds to the largest text
        /// bounds the geometry allows in the given area, without the quarter-turn swap.
        /// </summary>
        private Rect GetMaxTextInternalBounds(Rect maxBounds)
        {
            var maxTextBounds = GeometryProvider.CalculateTextBounds(maxBounds);
            var maxTextInternalBounds = Rect.Inflate(Rect.Inflate(maxTextBounds, -PenThickness / 2), -InternalMargin);
            return maxTextInternalBounds;
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            var contentRenderer = new ContentRenderer(fieldInfos, documentRenderer);
            var textFrame = DrawingObject as TextFrame;
            // Equal column widths after removing the gaps. Example: width 300, 3 columns and
            // spacing 15 give (300 - 30) / 3 = 90.
            if (textFrame !=null && textFrame.Format.ColumnNumber > 1)
            {
                var columnNumber = textFrame.Format.ColumnNumber;
                var spacing = textFrame.Format.ColumnSpacing;
                double columnWidth = (textFrame.Size.Width - (columnNumber - 1) * spacing) / columnNumber;
                var columns = Enumerable.Range(0, columnNumber).Select(
                    x => new TextColumn(columnWidth, spacing)).ToArray();
                contentRenderer.textColumns = columns;
                contentRenderer.parentHeight = textFrame.Size.Height;
            }

            var format = Drawing.Format;

            // This has to run before the size is read below, because FitTextToWidth itself resets
            // the text field size.
            if (format.PreciselyFitFontSize)
            {
                FitTextToWidth(documentRenderer);
            }

            var sizeOfTextField = TextInternalBoundsSize;
            var minTextHeight = area.Height;
            double minTextWidth;
            // && binds tighter than ||: text wraps when WrapTextInShape is set, or when overflow
            // is allowed and neither resizing nor font fitting is requested.
            var isContentInTextFrameWrapped = format.WrapTextInShape || format.AllowOverflow && !format.ResizeShapeToFitText && !format.FitText;
            if (!Drawing.IsWidthAuto && isContentInTextFrameWrapped)
            {
                // Text running Up lays out along the field's height, so the height becomes the
                // line width.
                minTextWidth = (int) format.TextDirection == (int) TextDirection.Up
                    ? sizeOfTextField.Height
                    : sizeOfTextField.Width;
            }
            else
            {
                var areaWidth = area.Width;
                if (Drawing.IsWidthAuto)
                {
                    // An unbounded width lets the measurement report the natural width of the
                    // content; the real width is restored below.
                    area.Width = Double.MaxValue;   
                }

                double minTextHeightOfChildren;
                bool hasToBeCut;
                contentRenderer.FormatMinMaxWidth(
                    Drawing.Elements,
                    isMinMaxMode ? Double.MaxValue : area.Width,
                    area.Height,
                    null,
                    prevRenderInfo,
                    out minTextHeightOfChildren,
                    out minTextWidth,
                    out hasToBeCut
                );

                if (Drawing.IsWidthAuto)
                {
                    area.Width = areaWidth;

                    // Natural width is clamped to the available width when it is too wide or when
                    // content has to be cut.
                    if (minTextWidth > areaWidth | hasToBeCut)
                    {
                        minTextWidth = areaWidth;
                    }
                }

                var maxTextInternalBounds = GetMaxTextInternalBounds(area);
                // For Up text, the width limit comes from the maximum bounds' height and the
                // height limit comes from the field's width. The Size is then built with its axes
                // swapped.
                if ((int) format.TextDirection == (int) TextDirection.Up)
                {
                    minTextWidth = Math.Min(minTextWidth, maxTextInternalBounds.Height);
                    minTextHeight = Math.Min(minTextHeight, sizeOfTextField.Width);
                    sizeOfTextField = new Size(minTextHeight, minTextWidth);
                }
                else
                {
                    minTextWidth = Math.Min(minTextWidth, maxTextInternalBounds.Width);
                    minTextHeight = Math.Min(minTextHeight, sizeOfTextField.Height);
                    sizeOfTextField = new Size(minTextWidth, minTextHeight);
                }

                // Resizes the geometry to the measured text size before the final format.
                TextInternalBoundsSize = sizeOfTextField;
            }

            var isFloatingTableContainer = Drawing.IsFloatingTableContainer;

            // Floating table containers format into a full width-and-height box with the previous
            // render info; other content formats against the width alone.
            content = Drawing.IsFloatingTableContainer ?
                        contentRenderer.Format(Drawing.Elements, new Size(minTextWidth, minTextHeight), prevRenderInfo, null) :
                        contentRenderer.Format(Drawing.Elements, minTextWidth, null);

            if (format.ResizeShapeToFitText)
            {
                // Content decides the line-direction extent, while the other side keeps the field
                // size. Floating table containers may only grow that side.
                var textFrameSize = (int) format.TextDirection == (int) TextDirection.Up
                    ? new Size(ContentSize.Width, isFloatingTableContainer ? Math.Max(sizeOfTextField.Height, ContentSize.Height) : sizeOfTextField.Height)
                    : new Size(isFloatingTableContainer ? Math.Max(sizeOfTextField.Width, ContentSize.Width) : sizeOfTextField.Width, ContentSize.Height);
                TextInternalBoundsSize = textFrameSize;
            }
            else if (format.FitTextHeight && (sizeOfTextField.Height < ContentSize.Height))
            {
                // Only grows the height, and only when content overflows; the width is kept.
                TextInternalBoundsSize = new Size(sizeOfTextField.Width, ContentSize.Height);
            }
            else if (format.FitText && ContentSize.Height > sizeOfTextField.Height)
            {
                // Line spacing is reduced once, then the font scale drops by 0.075 per pass
                // (0.925, 0.85, …), reformatting each time. The loop stops when overflow is 2
                // units or less, or when the scale reaches 0.25 or below.
                Drawing.Elements.ReduceLineSpacing(0.2);
                FontScale = 1;
                do
                {
                    FontScale -= 0.075;
                    Drawing.Elements.ScaleFont(FontScale);
                    content = contentRenderer.Format(Drawing.Elements, minTextWidth, null);
                } while (ContentSize.Height - sizeOfTextField.Height > 2 && FontScale > 0.25);
            }

            // Reports the final shape height after any resizing above.
            if (Drawing.HeightSetter != null)
                Drawing.HeightSetter(Bounds.Height);
        }

        private void FitTextToWidth(DocumentRenderer documentRenderer)
        {
            // Only the first element is examined; the method quietly does nothing if it is not a
            // paragraph or holds no formatted text.
            var paragraph = Drawing.Elements.FirstOrDefault() as Paragraph;
            if (paragraph == null)
            {
                return;
            }

            var initialFormattedText = ParagraphTextHelper.TraverseFormattedTexts(paragraph).FirstOrDefault();
            if (initialFormattedText == null)
            {
                return;
            }

            // Width is taken before any resizing; only the height is changed at the end.
            var availableWidth = TextInternalBounds.Width;

            double txtHeight;
            var fontSize = FindFittingFontSize(
                documentRenderer, 
                initialFormattedText.Font, 
                paragraph, 
                initialFormattedText.Font.Name, 
                availableWidth, 
                out txtHeight
            );

            foreach (var formattedText in ParagraphTextHelper.TraverseFormattedTexts(paragraph))
            {
                // Every run gets a clone of the first run's font at the fitted size, so mixed
                // sizes in the paragraph become uniform.
                formattedText.Font = initialFormattedText.Font.Clone(fontSize);
            }

            TextInternalBoundsSize = new Size(TextInternalBounds.Width, txtHeight);
        }

        private double FindFittingFontSize(DocumentRenderer documentRenderer, Font font,
            Paragraph paragraph, string fontName, double availableWidth, out double resultHeight)
        {
            // Binary search over whole sizes from 0 to 200. The longest line is measured at the
            // middle size: if it is too wide, the upper bound drops, otherwise the lower bound
            // rises. When the bounds are adjacent, the lower one is the result. The longest line
            // is chosen once, using the original font.
            int left = 0;
            int right = 200;
            var size = Size.Empty;
            string longestLine = GetLongestLine(paragraph, documentRenderer, FontHandler.FontToWin32Font(font, documentRenderer.TypefaceCache));
            while (right - left > 1)
            {
                int mid = (left + right) / 2;

                Win32Font fontToCheck = FontHandler.FontToWin32Font(font.Clone(fontName, mid), documentRenderer.TypefaceCache);

                size = documentRenderer.MeasuringContext.MeasureString(longestLine, fontToCheck);

                if (size.Width > availableWidth)
                {
                    right = mid;
                }
                else
                {
                    left = mid;
                }
            }

            var count = paragraph.Elements.Count(element =>
            {
                var character = element as Character;
                return character != null && character.SymbolName == SymbolName.LineBreak;
            });
            // Line count is line breaks plus one. Example: 2 breaks, measured height 12 and line
            // spacing 2 give 3 × 12 + 3 × 2 = 42.
            count = count + 1;


            resultHeight = (size.Height * count) + (count * paragraph.Format.LineSpacing);

            return left;
        }

        /// <summary>
        /// Joins text runs between line breaks and keeps the widest piece. The text after the last
        /// break is compared as well.
        /// </summary>
        private static string GetLongestLine(Paragraph paragraph, DocumentRenderer documentRenderer, Win32Font font)
        {
            // Only Text directly inside FormattedText contributes. Elements other than
            // FormattedText and line breaks are skipped, and lines are compared by measured width,
            // not character count.
            string longestLine = "";
            string currentText = "";
            foreach (ParagraphElement element in paragraph.Elements)
            {
                var text = element as FormattedText;
                if (text != null)
                {
                    foreach (ParagraphElement child in text.Elements)
                    {
                        var mostInnerText = child as Text;
                        if (mostInnerText != null)
                        {
                            currentText += mostInnerText.Content;
                        }
                    }
                }
                else
                {
                    var character = element as Character;

                    if (character != null && character.SymbolName == SymbolName.LineBreak)
                    {
                        if (documentRenderer.MeasuringContext.MeasureString(currentText, font).Width >
                            documentRenderer.MeasuringContext.MeasureString(longestLine, font).Width)
                        {
                            longestLine = currentText;
                        }

                        currentText = "";
                    }
                }
            }
            // The text after the last break never reaches the comparison inside the loop, so it is
            // compared here.
            return documentRenderer.MeasuringContext.MeasureString(currentText, font).Width >
                   documentRenderer.MeasuringContext.MeasureString(longestLine, font).Width
                ? currentText
                : longestLine;
        }

        private static bool IsRotatedMoreThanAHalf(double rotation)
        {
            // Inclusive degree ranges around 90 and 270. Example: 45, 90 and 300 return true; 30,
            // 180 and 316 return false.
            return (rotation >= 45 && rotation <= 135) || (rotation >= 225 && rotation <= 315);
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            // Geometry is painted first so the text lands on top of the fill and outline.
            RenderGeometry(drawingContext, true, true);

            if (!IsContentEmpty)
            {
                var applyRotation = false;
                var format = Drawing.Format;
                // The transform applies only when text follows the shape's rotation and the matrix
                // is not identity. Push and Pop bracket it so it does not affect later drawing.
                if (!format.DoNotRotateText)
                {
                    var rotateFlipTextMatrix = RotateFlipTextMatrix;
                    if (!rotateFlipTextMatrix.IsIdentity)
                    {
                        applyRotation = true;
                        drawingContext.Push();
                        drawingContext.PrependTransform(rotateFlipTextMatrix);
                    }
                }

                var contentRenderer = new ContentRenderer(fieldInfos, documentRenderer);

                // ContentSize and the vertical alignment place the content inside
                // TextInternalBounds, using the frame's margin and text direction.
                contentRenderer.Render(drawingContext, this.content, ContentSize,
                  TextInternalBounds, (Thickness)format.Margin,
                  format.VerticalAlignment, format.TextDirection, format.FitText, true);

                if (applyRotation)
                {
                    drawingContext.Pop();
                }
            }
        }
    }
}
