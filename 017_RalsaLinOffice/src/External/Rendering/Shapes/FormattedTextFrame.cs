/*
 * Lays out and draws the text inside a shape. FormatDrawing chooses a text width, either from the
 * frame's current internal bounds or from the content's measured min/max width, and formats the
 * elements into content. It then resizes the frame, grows its height, or shrinks fonts step by
 * step, depending on the format flags. The internal text bounds and the rotate/flip matrix are
 * computed lazily and cached until Reset. Setting TextInternalBoundsSize writes a new text size to
 * the geometry provider and calls Reset, so later reads see the new size. RenderDrawing draws the
 * geometry, then renders the stored content inside the cached bounds, under the text matrix when
 * that matrix is not identity.
 */
using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Drawing;
using Ex = External.Rendering;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Rtl;
using Font = External.Rendering.DocumentObjectModel.Font;
using Padding = External.Rendering.DocumentObjectModel.Padding;
using Paragraph = External.Rendering.DocumentObjectModel.Paragraph;
using Rect = RalsaLin.Office.Drawing.Rect;
using TextColumn = External.Rendering.DocumentObjectModel.TextColumn;
using Thickness = RalsaLin.Office.Drawing.Thickness;
namespace External.Rendering.Shapes
{
    internal sealed class FormattedTextFrame : FormattedShape<TextFrame>
    {
        /// <summary>
        /// Formatted content produced by FormatDrawing and drawn by RenderDrawing. It is null until
        /// formatting has run, which IsContentEmpty treats as empty.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RenderInfo[] content;

        public FormattedTextFrame(TextFrame textFrame) : base(textFrame) {}

        internal RenderInfo[] Content => content;

        /// <summary>
        /// Clears both lazy caches along with the base state, so the next read of
        /// TextInternalBounds or RotateFlipTextMatrix recomputes from the current geometry and
        /// transform.
        /// </summary>
        protected override void Reset()
        {
            base.Reset();
            textInternalBounds = null;
            rotateFlipTextMatrix = null;
        }

        private Thickness InternalMargin => (Thickness)Drawing.Format.InternalMargin;

        /// <summary>
        /// The geometry's text rectangle is shrunk by half the pen thickness on every side, so a
        /// pen of width 2 takes 1 unit from each side.
        /// </summary>
        private Rect TextBounds => Rect.Inflate(GeometryProvider.TextBounds, -PenThickness / 2);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Rect? textInternalBounds;

        private Rect TextInternalBounds
        {
            get
            {
                if (textInternalBounds == null)
                {
                    // The internal margin is taken off the pen-adjusted text rectangle, and the
                    // result is cached until Reset.
                    var internalBounds = Rect.Inflate(TextBounds, -InternalMargin);

                    // When text must stay upright but the shape is turned 45 to 135 or 225 to 315
                    // degrees, width and height are swapped about the same centre. Example: a 100
                    // x 40 box at (0,0) has centre (50,20) and becomes a 40 x 100 box at (30,-30).
                    if (Drawing.Format.DoNotRotateText && IsRotatedMoreThanAHalf(Drawing.Transform.Rotation))
                    {
                        double horzToVert = internalBounds.Width / 2;
                        double horzToVertCenterX = internalBounds.X + horzToVert;
                        double vertToHorz = internalBounds.Height / 2;
                        double vertToHorzCenterY = internalBounds.Y + vertToHorz;

                        internalBounds = new Rect(horzToVertCenterX - vertToHorz, vertToHorzCenterY - horzToVert, internalBounds.Height, internalBounds.Width);
                    }

                    textInternalBounds = internalBounds;
                }
                return textInternalBounds.Value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Matrix? rotateFlipTextMatrix;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Matrix RotateFlipTextMatrix
        {
            get
            {
                if (rotateFlipTextMatrix == null)
                {
                    double effectiveRotation;
                    bool effectiveFlipHorizontal;
                    bool effectiveFlipVertical;
                    // A single flip is folded into the rotation and then cleared, while two flips
                    // or none are kept as given. Example: with Rotation 30, a horizontal flip
                    // gives 330 and a vertical flip gives 150, both with no flips.
                    if (FlipHorizontal != FlipVertical)
                    {
                        if (FlipHorizontal)
                            effectiveRotation = 360 - Rotation;
                        else if (FlipVertical)
                            effectiveRotation = 180 - Rotation;
                        else
                            effectiveRotation = Rotation;
                        effectiveFlipHorizontal = false;
                        effectiveFlipVertical = false;
                    }
                    else
                    {
                        effectiveRotation = Rotation;
                        effectiveFlipHorizontal = FlipHorizontal;
                        effectiveFlipVertical = FlipVertical;
                    }

                    // The matrix uses the shape bounds and position and is cached until Reset.
                    rotateFlipTextMatrix = CreateRotateFlipMatrix(Bounds, effectiveRotation, effectiveFlipHorizontal, effectiveFlipVertical, LeftShapePosition, TopShapePosition);
                }
                return rotateFlipTextMatrix.Value;
            }
        }

        /// <summary>
        /// Set only by the shrink loop in FormatDrawing, so it stays 0 until that loop has run and
        /// keeps its last value afterwards.
        /// </summary>
        internal double FontScale { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Size TextInternalBoundsSize 
        {
            get => TextInternalBounds.Size;
            set
            {
                // Works backwards from an internal size to the geometry's text size by adding the
                // internal margin and then half the pen thickness, the inverse of TextBounds and
                // TextInternalBounds. Reset then drops the cached bounds so the next read reflects
                // the new size.
                GeometryProvider.TextSize = Rect.Inflate(Rect.Inflate(new Rect(value), InternalMargin), PenThickness / 2).Size;
                Reset();
            }
        }
        /// <summary>
        /// Recomputed on every read, so it follows content after each reformat.
        /// </summary>
        private Size ContentSize => new Size(RenderInfo.GetTotalWidth(content), RenderInfo.GetTotalHeight(content));
        private bool IsContentEmpty => content == null || content.Length == 0;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Rect ContentBox
        {
            get
            {
                // Returns the internal text rectangle relative to the shape's top-left corner
                // rather than in absolute coordinates.
                var bounds = Bounds;
                var internalBounds = TextInternalBounds;

                return new Rect(internalBounds.Left - bounds.Left, internalBounds.Top - bounds.Top, internalBounds.Width, internalBounds.Height);
            }
        }         

        protected override Thickness? GeometryMargin => (Thickness?)Drawing.Format.ExternalMargin;

        private Rect GetMaxTextInternalBounds(Rect maxBounds)
        {
            // Computes the largest internal text rectangle that fits in maxBounds, using the same
            // pen and margin insets as TextInternalBounds.
            return Rect.Inflate(Rect.Inflate(GeometryProvider.CalculateTextBounds(maxBounds), -PenThickness / 2), -InternalMargin);
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            var contentRenderer = new ContentRenderer(fieldInfos, documentRenderer, null);

            var textFrame = DrawingObject as TextFrame;
            if (textFrame != null && textFrame.Format.ColumnNumber > 1)
            {
                // Each column gets an equal share of the frame width after the gaps. Example:
                // width 300, 3 columns and spacing 15 give (300 - 2*15) / 3 = 90 per column.
                var numColumns = textFrame.Format.ColumnNumber;
                var columnSpacing = textFrame.Format.ColumnSpacing;
                var columnWidth = (textFrame.Size.Width - (numColumns - 1) * columnSpacing) / numColumns;

                TextColumn[] columns = Enumerable.Range(0, numColumns)
                                    .Select(x => new TextColumn(width: columnWidth, spaceToRight: columnSpacing))
                                    .ToArray();

                contentRenderer.textColumns = columns;
                contentRenderer.parentHeight = textFrame.Size.Height;
            }

            var format = Drawing.Format;
            // Runs before the width is chosen because it replaces fonts and sets a new internal
            // height.
            if (format.PreciselyFitFontSize)
                FitTextToWidth(documentRenderer);

            double internalWidthMinMax;
            var internalBoundsSize = TextInternalBoundsSize;
            var internalHeight = area.Height;
            // Fixed-width frames that wrap, or that overflow without resizing or fitting, keep
            // their current internal width, using the height as line length for non-horizontal
            // text. Otherwise the width comes from measuring the content.
            if (!Drawing.IsWidthAuto && (format.WrapTextInShape || (format.AllowOverflow && !format.ResizeShapeToFitText && !format.FitText)))
            {
                internalWidthMinMax = format.TextDirection == TextDirection.Horizontal ? internalBoundsSize.Width : internalBoundsSize.Height;
            }
            else
            { 
                var areaWidth = area.Width;
                // Ignore the auto-width parent layout for now
                if (Drawing.IsWidthAuto) area.Width = double.MaxValue;
                // In min/max mode the content is measured against an unbounded width.
                contentRenderer.FormatMinMaxWidth(Drawing.Elements, isMinMaxMode ? double.MaxValue : area.Width, area.Height, null, prevRenderInfo, out var minWidth, out internalWidthMinMax, out var wasFittedToColumn);
                // The area width is restored for auto-width frames. The measured width is capped
                // to it when it is wider or when the content was fitted to a column.
                if (Drawing.IsWidthAuto)
                {
                    area.Width = areaWidth;
                    if (internalWidthMinMax > areaWidth || wasFittedToColumn)
                        internalWidthMinMax = areaWidth;
                }
                var internalBoundsMaxSize = GetMaxTextInternalBounds(area);
                // The measured width is capped by the largest possible bounds and the height by
                // the current internal height. For vertical text the two axes are swapped when
                // building the size.
                if (format.TextDirection == TextDirection.Horizontal)
                {
                    internalWidthMinMax = Math.Min(internalWidthMinMax, internalBoundsMaxSize.Width);
                    internalHeight = Math.Min(internalHeight, internalBoundsSize.Height);
                    internalBoundsSize = new Size(internalWidthMinMax, internalHeight);
                }
                else
                {
                    internalWidthMinMax = Math.Min(internalWidthMinMax, internalBoundsMaxSize.Height);
                    internalHeight = Math.Min(internalHeight, internalBoundsSize.Width);
                    internalBoundsSize = new Size(internalHeight, internalWidthMinMax);
                }
                // Writing the size updates the geometry and clears the caches before the content
                // is formatted.
                TextInternalBoundsSize = internalBoundsSize;
            }

            var isContentFloatingTable = Drawing.IsFloatingTableContainer;

            // Floating-table containers are formatted against both width and height, and other
            // content against the width only.
            content = Drawing.IsFloatingTableContainer ?
                contentRenderer.Format(Drawing.Elements, new Size(internalWidthMinMax, internalHeight), prevRenderInfo, null, null) :
                contentRenderer.Format(Drawing.Elements, internalWidthMinMax, null);

            if (format.ResizeShapeToFitText)
            {
                Size textInternalBoundsSize;
                // For horizontal text the frame takes the content height and keeps its width,
                // except that floating-table content may widen it to its own width. Vertical text
                // swaps these roles.
                if (format.TextDirection == TextDirection.Horizontal)
                    textInternalBoundsSize = new Size((!isContentFloatingTable) ? internalBoundsSize.Width : Math.Max(internalBoundsSize.Width, ContentSize.Width), ContentSize.Height);
                else
                    textInternalBoundsSize = new Size(ContentSize.Width, (!isContentFloatingTable) ? internalBoundsSize.Height : Math.Max(internalBoundsSize.Height, ContentSize.Height));

                TextInternalBoundsSize = textInternalBoundsSize;
            }
            else
            {
                // Without resizing, FitTextHeight only grows the height to the content and never
                // shrinks it.
                if (format.FitTextHeight && internalBoundsSize.Height < ContentSize.Height)
                {
                    TextInternalBoundsSize = new Size(internalBoundsSize.Width, ContentSize.Height);
                }
                else
                    if (format.FitText && ContentSize.Height > internalBoundsSize.Height) // shrink the text
                    {
                        // FitText shrinks the text instead. Line spacing is reduced once, then
                        // fonts are scaled by a factor lowered 0.075 per pass (0.925, 0.85, 0.775
                        // and so on), and the content is reformatted each time. The loop ends when
                        // the overflow is 2 units or less or the factor is no longer above 0.25.
                        Drawing.Elements.ReduceLineSpacing(0.2);
                        FontScale = 1;
                        do
                        {
                            FontScale -= 0.075;
                            Drawing.Elements.ScaleFont(FontScale);
                            content = contentRenderer.Format(Drawing.Elements, internalWidthMinMax, null);
                        }
                        while (ContentSize.Height - internalBoundsSize.Height > 2 && FontScale > 0.25);
                    }
            }

            // The final frame height is reported through the optional callback after any resize.
            Drawing.HeightSetter?.Invoke(Bounds.Height);
        }

        private void FitTextToWidth(DocumentRenderer documentRenderer)
        {
            // Sets one font size, based on the first formatted text's font, for every formatted
            // text of the first paragraph so that its longest line fills the internal width. It
            // then sets the internal height to the estimated height of the lines. It does nothing
            // if the first element is not a paragraph or the paragraph has no formatted text.
            var paragraph = Drawing.Elements.FirstOrDefault() as Paragraph;

            if(paragraph == null)
                return;

            var font = ParagraphTextHelper.TraverseFormattedTexts(paragraph).FirstOrDefault();

            if(font == null)
                return;

            var width = TextInternalBounds.Width;
            var fitFontSize = FindFittingFontSize(documentRenderer, font.Font, paragraph, font.Font.Name, availableWidth: width, out var availableHeight);

            foreach (var formattedText in ParagraphTextHelper.TraverseFormattedTexts(paragraph))
                formattedText.Font = font.Font.Clone(fitFontSize);

            TextInternalBoundsSize = new Size(TextInternalBounds.Width, availableHeight);
        }

        private double FindFittingFontSize(DocumentRenderer documentRenderer, Font font, Paragraph paragraph, string fontName, double availableWidth, out double resultHeight)
        {
            // Binary search over whole font sizes from 0 to 200. left holds a size whose longest
            // line fits (or 0, which is never measured), and right holds one too wide (or 200).
            // Example: if sizes up to 37 fit, mid runs 100, 50, 25, 37, 43, 40, 38 and ends with
            // left 37 and right 38.
            var left = 0;
            var right = 200;
            var measuredSize = Size.Empty;

            // The longest line is chosen once, by width in the original font, and only that line
            // is measured at each candidate size.
            var longestLine = GetLongestLine(paragraph, documentRenderer, FontHandler.FontToWin32Font(font, documentRenderer.TypefaceCache));

            while (right - left > 1) //binary search
            {
                var mid = (left + right) / 2;
                var currentFont = font.Clone(fontName, mid);

                measuredSize = documentRenderer.MeasuringContext.MeasureString(longestLine, FontHandler.FontToWin32Font(currentFont, documentRenderer.TypefaceCache));

                if (measuredSize.Width > availableWidth)
                    right = mid;
                else
                    left = mid;
            }

            // Line count is the number of line-break characters plus one, and the height adds one
            // line spacing per line. The height comes from the last measured mid, which may be one
            // size above or below the returned size.
            var lines = paragraph.Elements.Count(element => element is Ex::DocumentObjectModel.Character character && character.SymbolName == Ex::DocumentObjectModel.SymbolName.LineBreak) + 1;
            resultHeight = measuredSize.Height * lines + lines * paragraph.Format.LineSpacing;

            return left;
        }

        /// <summary>
        /// Joins the text runs of the paragraph into lines split at line-break characters and keeps
        /// the widest measured line. Other element kinds are skipped.
        /// </summary>
        private static string GetLongestLine(Paragraph paragraph, DocumentRenderer documentRenderer, Win32Font font)
        {
            var maxLine = "";
            var line = "";
            foreach (var abstractElement in paragraph.Elements)
            {
                switch (abstractElement)
                {
                    case Ex::DocumentObjectModel.FormattedText formattedText:
                    {
                        foreach (var element in formattedText.Elements)
                        {
                            if (element is Ex::DocumentObjectModel.Text text)
                                line += text.Content;
                        }
                        break;
                    }
                    case Ex::DocumentObjectModel.Character character:
                    {
                        if (character.SymbolName == Ex::DocumentObjectModel.SymbolName.LineBreak)
                        {
                            var lineWidth = documentRenderer.MeasuringContext.MeasureString(line, font).Width;
                            var maxLineWidth = documentRenderer.MeasuringContext.MeasureString(maxLine, font).Width;
                            if (lineWidth > maxLineWidth)
                                maxLine = line;
                            line = "";
                            break;
                        }
                        break;
                    }
                }
            }

            // The last line has no break after it, so it is compared here. When no earlier line
            // was kept, the last line is returned directly.
            return maxLine == "" || documentRenderer.MeasuringContext.MeasureString(line, font).Width > documentRenderer.MeasuringContext.MeasureString(maxLine, font).Width ? line : maxLine;
        }

        /// <summary>
        /// Angles outside 0 to 360, such as -90, fall in neither band and return false.
        /// </summary>
        private static bool IsRotatedMoreThanAHalf(double rotation)
        {
            return rotation >= 45 && rotation <= 135 || rotation >= 225 && rotation <= 315;
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            // The geometry is drawn even when there is no content; only the text is skipped.
            RenderGeometry(drawingContext, true, true);
            if (IsContentEmpty) return;

            bool hasTransform = false;

            var format = Drawing.Format;
            // With DoNotRotateText no matrix is applied, and the text is drawn upright in the
            // bounds that TextInternalBounds may already have swapped.
            if (!format.DoNotRotateText)
            {
                var rotateFlipTextMatrix = RotateFlipTextMatrix;

                hasTransform = !rotateFlipTextMatrix.IsIdentity;
                if (hasTransform)
                {
                    drawingContext.Push();
                    // The upper left corner of the drawing object might have moved during the measurments: thus the matrix
                    // should be prepended rather appended to the transform matrix.
                    drawingContext.PrependTransform(rotateFlipTextMatrix);
                }
            }
            var contentRenderer = new ContentRenderer(fieldInfos, documentRenderer, null);

            contentRenderer.Render(drawingContext, content, ContentSize, TextInternalBounds, (Thickness)format.Margin, format.VerticalAlignment, format.TextDirection, format.FitText, true, null);

            // Pop matches the Push above, which happens only when a transform was applied, so the
            // context returns to its earlier state.
            if (hasTransform)
                drawingContext.Pop();
        }
    }
}
