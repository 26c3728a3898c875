using RalsaLin.Office.Collections;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing.Text.Formatting
{
    /// <summary>
    /// A formatted line made of elements in logical order, each holding a baseline origin relative
    /// to the line. Alignment and reordering replace those elements in place.
    /// </summary>
    internal sealed class TextLine : ITextLine, IEnumerable<TextLineElement>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TextLineElement[] elements;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly GlyphRun[] glyphRuns;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TextLineEmbeddedObject[] embeddedObjects;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextLineDecoration[] underlines;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextLineDecoration[] strikethroughs;

        // ---------------------------------------------------------------------

        /// <summary>
        /// The first character of the line.
        /// </summary>
        public int OffsetToFirstChar { get; }

        /// <summary>
        /// Total length of all text in line including text content added internally for the
        /// formatting result.
        /// </summary>
        public int Length { get; }

        /// <summary>
        /// The number of characters that constitute trailing whitespace.
        /// </summary>
        public int TrailingWhitespaceLength { get; }

        /// <summary>
        /// Length of newline characters of this line, could be 0 if not ended with
        /// paragraph break. The terminating newline length if there is one, otherwise zero.
        /// </summary> 
        public int NewlineLength { get; }

        /// <summary>
        /// Gets the horizontal extent of characters on a line. Width is defined
        /// for a horizontal text flow. This is the distance between the
        /// leftmost character origin to the rightmost character origin.
        /// </summary>
        /// <value>The text line width.</value>
        public double Width { get; private set; }

        /// <summary>
        /// The distance between the left-most origin of the character to the 
        /// right-most origin of the character disregarding any trailing whitespace
        /// characters of the line.
        /// </summary>
        /// <value>The typographic width of the content area of the laid out text.</value>
        public double TrailingWhitespaceWidth { get; }

        /// <summary>
        /// The height of the text content area of this line, taking into consideration only the
        /// glyph run content area and disregarding any paragraph properties rules such as
        /// line-height and leading.
        /// </summary>
        public double TextHeight { get; }

        /// <summary>
        /// The distance from the top of the line text content area to the baseline of the
        /// first line in this container.
        /// </summary>
        public double TextBaseline { get; }

        /// <summary>
        /// Gets the formatted height of a line. The height is the vertical
        /// distance between the topmost character top and the bottommost
        /// character bottom.
        /// </summary>
        /// <value>The text line height.</value>
        public double Height { get; }

        /// <summary>
        /// Gets the distance from the top of the line to the baseline.
        /// </summary>
        /// <value>The text line baseline position.</value>
        public double Baseline { get; }

        /// <summary>
        /// Gets the paragraph to which this text line belongs.
        /// </summary>
        /// <value>The text paragraph.</value>
        public TextParagraph Paragraph { get; }

        // ---------------------------------------------------------------------

        internal TextLine(int offsetToFirstChar, int length, int trailingWhitespaceLength, int newlineLength,
            double width, double trailingWhitespaceWidth, double textHeight, double textBaseline, double height, double baseline,
            TextParagraph paragraph, TextLineElement[] elements, GlyphRun[] glyphRuns, TextLineEmbeddedObject[] embeddedObjects)
        {
            this.OffsetToFirstChar = offsetToFirstChar;
            this.Length = length;
            this.TrailingWhitespaceLength = trailingWhitespaceLength;
            this.NewlineLength = newlineLength;
            this.Width = width;
            this.TrailingWhitespaceWidth = trailingWhitespaceWidth;
            this.TextHeight = textHeight;
            this.TextBaseline = textBaseline;
            this.Height = height;
            this.Baseline = baseline;
            this.Paragraph = paragraph;
            this.elements = elements;
            this.glyphRuns = glyphRuns;
            this.embeddedObjects = embeddedObjects;
        }

        // ---------------------------------------------------------------------

        /// <summary>
        /// The count of disjoint line elements making up this line.
        /// Note that this does not mean the count of possible breakpoints
        /// when trimming this line to fit within a given width constraint.
        /// </summary>
        public int ElementCount
        {
            get { return elements.Length; }
        }

        /// <summary>
        /// Gets a line element at the specified index, in the same order as
        /// text flows.  The index must be greater than or equal to 0 and less than <see cref="ElementCount"/>.
        /// </summary>
        /// <param name="index">The element index.</param>
        /// <returns>The line element at the specified index.</returns>
        public TextLineElement this[int index]
        {
            get { return elements[index]; }
        }

        // ---------------------------------------------------------------------

        public override string ToString()
        {
            // Throws if the line extends past the paragraph text.
            return Paragraph.Text.Substring(OffsetToFirstChar, Length);
        }

        // ---------------------------------------------------------------------

        internal void BidirectionalReorder()
        {
            double currentPosition = Paragraph.Properties.FlowDirection == FlowDirection.LeftToRight ? 0 : -TrailingWhitespaceWidth;

            foreach (int elementIndex in EnumerateVisuallyLeftToRight())
            {
                TextLineElement element = elements[elementIndex];

                bool isLeftToRight = element.FlowDirection == FlowDirection.LeftToRight;
                if (isLeftToRight)
                {
                    elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length,
                        element.ElementType, new Point(currentPosition, element.BaselineOrigin.Y),
                        element.Index, element.Line);
                }

                // A glyph element advances by its glyphs, an embedded object by its own width.
                currentPosition += element.ElementType == TextLineElementType.EmbeddedObject ? element.EmbeddedObject.EmbeddedObject.ComputeBoundingBox(!isLeftToRight).Width : element.Glyphs.Advance;

                if (!isLeftToRight)
                {
                    elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length,
                        element.ElementType, new Point(currentPosition, element.BaselineOrigin.Y),
                        element.Index, element.Line);
                }
            }
        }

        /// <summary>
        /// Must run after BidirectionalReorder, since it shifts the origins that reordering set.
        /// </summary>
        internal void Align(double paragraphWidth)
        {
            TextAlignment alignment = Paragraph.Properties.TextAlignment;
            FlowDirection flowDirection = Paragraph.Properties.FlowDirection;

            // Resolve left/right if needed.
            if (flowDirection == FlowDirection.RightToLeft)
            {
                switch (alignment)
                {
                    case TextAlignment.Left:
                        alignment = TextAlignment.Right;
                        break;
                    case TextAlignment.Right:
                        alignment = TextAlignment.Left;
                        break;
                }
            }

            // Don't justify the last line.
            if (alignment == TextAlignment.Justify
                && OffsetToFirstChar + Length == Paragraph.Text.Length)
            {
                alignment = flowDirection == FlowDirection.LeftToRight ? TextAlignment.Left : TextAlignment.Right;
            }

            if (alignment == TextAlignment.Left)
            {
                // No alignment to left.
                return;
            }

            // A line wider than paragraphWidth gives a negative shift, which moves right and
            // center aligned lines left.
            double shift = paragraphWidth - Width;
            if (shift == 0)
            {
                // No detectable difference to right or center alignment.
                return;
            }

            if (alignment == TextAlignment.Justify)
            {
                // Find the number of whitespace characters on the line.
                string text = Paragraph.Text;
                // Trailing whitespace is left out, so spaces at the end of the line do not take
                // any extra width.
                int lastIndex = OffsetToFirstChar + Length - TrailingWhitespaceLength;
                int whitespaceGaps = 0;
                // Steps by code point so that surrogate pairs count once and invalid sequences are
                // skipped.
                for (int i = OffsetToFirstChar; i < lastIndex;)
                {
                    int codePoint = UnicodeUtility.GetCodePoint(text, i, out int characterLength, out bool isValid);
                    if (isValid && UnicodeUtility.IsJustifyWhitespace(codePoint))
                        whitespaceGaps++;

                    i += characterLength;
                }

                if (whitespaceGaps == 0)
                    return;

                // Compute how much space should be added to whitespace characters.
                double incrementPerGap = shift / whitespaceGaps;
                double totalOffset = 0;

                // Visits elements in visual order so that the width already added pushes along
                // every element further right. Left-to-right elements shift before their own
                // growth, right-to-left elements after it, to match how their origins were set.
                foreach (int elementIndex in EnumerateVisuallyLeftToRight())
                {
                    TextLineElement element = elements[elementIndex];
                    bool isLeftToRight = element.FlowDirection == FlowDirection.LeftToRight;

                    // Shift the element by the accumulated offset so far.
                    if (isLeftToRight)
                        OffsetBaselineOrigin(elementIndex, new Vector(totalOffset, 0));

                    // Adjust advances of whitespace characters.
                    if (element.ElementType == TextLineElementType.GlyphRun)
                    {
                        GlyphRun glyphRun = element.Glyphs;
                        int charPosition = element.OffsetToFirstChar;
                        int glyphPosition = 0;
                        // Only the first glyph of each whitespace cluster gets the extra advance.
                        foreach (GlyphRunSize runSize in glyphRun.ClusterSizes)
                        {
                            // Break if beyond trailing whitespace.
                            if (charPosition >= lastIndex)
                                break;

                            int codePoint = UnicodeUtility.GetCodePoint(text, charPosition, out int charCount,
                                out bool characterIsValid);
                            if (characterIsValid && UnicodeUtility.IsJustifyWhitespace(codePoint))
                            {
                                glyphRun.IncrementAdvance(glyphPosition, 1, incrementPerGap);
                                totalOffset += incrementPerGap;
                            }

                            charPosition += runSize.CharCount;
                            glyphPosition += runSize.GlyphCount;
                        }
                    }

                    // Shift the element by the accumulated offset so far.
                    if (!isLeftToRight)
                        OffsetBaselineOrigin(elementIndex, new Vector(totalOffset, 0));
                }

                // After justification the line fills the paragraph width exactly.
                Width = paragraphWidth;
                return;
            }
            else
            {
                // Align center or right.
                Vector shiftVector = new Vector(shift / (alignment == TextAlignment.Right ? 1 : 2), 0);
                for (int i = 0; i < elements.Length; i++)
                    OffsetBaselineOrigin(i, shiftVector);
            }
        }

        /// <summary>
        /// Element origins are relative to the line's baseline, so each one is offset by the line
        /// origin plus Baseline.
        /// </summary>
        internal void Draw(DrawingContext drawingContext, Point origin)
        {
            // Draw the glyph runs.
            double baseline = origin.Y + Baseline;

            for (int i = 0; i < elements.Length; i++)
            {
                TextLineElement element = elements[i];

                Point elementOrigin = element.BaselineOrigin;
                elementOrigin.Offset(origin.X, baseline);

                if (element.ElementType == TextLineElementType.GlyphRun)
                    drawingContext.DrawGlyphRun(element.Glyphs, elementOrigin);
            }

            // Figure out where to draw underline.
            DrawUnderline(drawingContext, origin);
            DrawStrikethrough(drawingContext, origin);
        }

        /// <summary>
        /// Decorations are built once, on the first draw, and reused afterwards; a later Align or
        /// reorder will not rebuild them.
        /// </summary>
        private void DrawUnderline(DrawingContext drawingContext, Point origin)
        {
            if (underlines == null)
                underlines = TextLineDecorationBuilder.BuildUnderlines(this);

            if (underlines.Length != 0)
            {
                for (int i = 0; i < underlines.Length; i++)
                    underlines[i].Draw(drawingContext, origin);
            }
        }

        private void DrawStrikethrough(DrawingContext drawingContext, Point origin)
        {
            if (strikethroughs == null)
                strikethroughs = TextLineDecorationBuilder.BuildStrikethroughs(this);

            if (strikethroughs.Length != 0)
            {
                for (int i = 0; i < strikethroughs.Length; i++)
                    strikethroughs[i].Draw(drawingContext, origin);
            }
        }

        private void OffsetBaselineOrigin(int elementIndex, Vector offset)
        {
            TextLineElement element = elements[elementIndex];
            elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length,
                element.ElementType, element.BaselineOrigin + offset,
                element.Index, element.Line);
        }

        internal VisualLeftToRightEnumerator EnumerateVisuallyLeftToRight()
        {
            return new VisualLeftToRightEnumerator(this);
        }

        /// <summary>
        /// Yields element indices in visual left-to-right order. A run of two or more elements
        /// against the paragraph direction is emitted in reverse, and a single such element stays
        /// in place. Because this is a struct, GetEnumerator returns a copy, so each foreach starts
        /// from the state at the time of the call.
        /// </summary>
        internal struct VisualLeftToRightEnumerator : IEnumerable<int>, IEnumerator<int>
        {
            private readonly FlowDirection paragraphFlowDirection;
            private readonly TextLineElement[] elements;

            private int current;

            private int nextIndex;
            private int oppositeDirectionCount;
            private int nextOppositeDirectionIndex;

            internal VisualLeftToRightEnumerator(TextLine line)
            {
                paragraphFlowDirection = line.Paragraph.Properties.FlowDirection;
                elements = line.elements;
                current = -1;

                oppositeDirectionCount = 0;
                // A left-to-right paragraph is walked from the first element forward, and a
                // right-to-left paragraph from the last element backward.
                nextIndex = paragraphFlowDirection == FlowDirection.LeftToRight ? 0 : elements.Length - 1;
                nextOppositeDirectionIndex = nextIndex;
            }

            public VisualLeftToRightEnumerator GetEnumerator()
            {
                return this;
            }

            public int Current
            {
                get { return current; }
            }

            public bool MoveNext()
            {
                if (paragraphFlowDirection == FlowDirection.LeftToRight)
                {
                    //
                    // For LTR text flow:
                    //
                    // If there is no opposite direction element(run) at that
                    //      current point:
                    //
                    //   If the run is a LTR run:
                    //
                    //      As is we output the current run in the list
                    //      display order, update the next index, wait for
                    //      next time. 
                    //
                    //   If the run is a RTL run:
                    //
                    //      Scan forward to find out how many consecutive
                    //      RTL runs directly following the current run.
                    //      If ZERO then
                    //          Update next index and return current run.
                    //
                    //      If non-zero then:
                    //
                    //      1. Update next Opp-Index value, current index
                    //         plus the # of RTL runs minus one. 
                    //      2. Assign current to Opp-Index value, while
                    //         decrements Opp-Index value, return the
                    //         assigned current value
                    //
                    // Else If there *is* opposite direction element(run) at
                    //      that current point:
                    //
                    //   Check if it's the last RTL run. if so, then we go
                    //   backward from Opp-Index, assign current.  We also
                    //   update the current Index value (nextIndex +=
                    //   oppsiteDirectionCount), set oppositeDirectionCount
                    //   value to ZERO.
                    //
                    //  if it is not the last RTL run, then we go backward from
                    //  Opp-Index and assign current. We also decrement
                    //  Opp-Index.
                    //
                    //

                    if (nextIndex < elements.Length)
                    {
                        if (oppositeDirectionCount == 0)
                        {
                            // We are at a point where there is no RTL run on tentative
                            // LTR paragraph.
                            current = nextIndex;

                            if (elements[current].FlowDirection == FlowDirection.LeftToRight)
                            {
                                nextIndex++;
                            }
                            else
                            {
                                oppositeDirectionCount = 1;

                                // Scan forward to find out possible subsequential
                                // RTL runs that should be consumed (output) all
                                // at once. (RTL embedded in LTR paragraph)
                                for (int i = nextIndex + 1; i < elements.Length && elements[i].FlowDirection == FlowDirection.RightToLeft; i++)
                                {
                                    oppositeDirectionCount++;
                                }

                                if (oppositeDirectionCount == 1)
                                {
                                    //
                                    // The single RTL character should be treated as strong LTR character.
                                    //
                                    oppositeDirectionCount = 0;
                                    nextIndex++;
                                }
                                else
                                {
                                    // Time to switch over to consuming the opposite direction runs
                                    nextOppositeDirectionIndex = nextIndex + oppositeDirectionCount - 1;
                                    current = nextOppositeDirectionIndex;
                                    nextOppositeDirectionIndex--;
                                }
                            }
                        }
                        else
                        {
                            // We are at a "cross roads" which we just discovered.
                            current = nextOppositeDirectionIndex;

                            if (nextOppositeDirectionIndex == nextIndex)
                            {
                                // we are at the last RTL run, close the "cross roads"
                                nextIndex += oppositeDirectionCount;
                                oppositeDirectionCount = 0;
                            }
                            else
                            {
                                nextOppositeDirectionIndex--;
                            }
                        }
                    }
                    else
                    {
                        current = -1;
                        return false;
                    }
                }
                else  // RTL paragraph flow <- LTR paragraph on RTL flow, - Arabic Text
                {
                    //
                    // For RTL text flow:
                    //
                    // Pretty much the opposite direction of the LTR
                    // processing
                    //

                    if (nextIndex >= 0)
                    {
                        if (oppositeDirectionCount == 0)
                        {
                            current = nextIndex;

                            // RTL run as in the case of Hebrew and Arabic text
                            // We are at a point where there is no LTR run encountered
                            // yet in the RTL paragraph.
                            if (elements[current].FlowDirection == FlowDirection.RightToLeft)
                            {
                                // make sure that an RTL run composed by multiple
                                // characters like a word are not broken apart.
                                nextIndex--;
                            }
                            else
                            {
                                oppositeDirectionCount = 1; // LTR Run found.

                                // Scan backward to find out how many LTR
                                // runs immediate preceding this run. *[0101]*
                                for (int i = nextIndex - 1; i >= 0 && elements[i].FlowDirection == FlowDirection.LeftToRight; i--)
                                    oppositeDirectionCount++;

                                if (oppositeDirectionCount == 1)
                                {
                                    //
                                    // The single LTR character should be treated as strong RTL character, w10
                                    //
                                    // The directional behavior of a number that cannot support both directions will be the same
                                    // as the directional behavior of an adjacent letter.
                                    //
                                    oppositeDirectionCount--;
                                    nextIndex--;
                                }
                                else
                                {
                                    // Found LTR run in RTL paragraph
                                    nextOppositeDirectionIndex = nextIndex - oppositeDirectionCount + 1;
                                    current = nextOppositeDirectionIndex;
                                    nextOppositeDirectionIndex++;
                                }
                            }
                        }
                        else
                        {
                            // We are at a crossroads which we just found. ([0101])
                            current = nextOppositeDirectionIndex;

                            if (nextOppositeDirectionIndex == nextIndex)
                            {
                                // We are done, we have pass to the current LTR run
                                nextIndex -= oppositeDirectionCount;
                                oppositeDirectionCount = 0;
                            }
                            else
                            {
                                nextOppositeDirectionIndex++;
                            }
                        }
                    }
                    else
                    {
                        current = -1;
                        return false;
                    }
                }
                return true;
            }

            IEnumerator<int> IEnumerable<int>.GetEnumerator()
            {
                return this;
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this;
            }

            object IEnumerator.Current
            {
                get { return current; }
            }

            void IEnumerator.Reset()
            {
                current = -1;

                oppositeDirectionCount = 0;
                nextIndex = paragraphFlowDirection == FlowDirection.LeftToRight ? 0 : elements.Length - 1;
                nextOppositeDirectionIndex = nextIndex;
            }

            void IDisposable.Dispose()
            {
            }
        };

        // ---------------------------------------------------------------------

        public Collections.ArrayEnumerator<TextLineElement> GetEnumerator()
        {
            return new Collections.ArrayEnumerator<TextLineElement>(elements, elements.Length);
        }

        #region IEnumerable<TextLineElement> Members

        IEnumerator<TextLineElement> IEnumerable<TextLineElement>.GetEnumerator()
        {
            // This cast succeeds only if ArrayEnumerator implements the generic enumerator
            // interface.
            return (IEnumerator<TextLineElement>)GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return (System.Collections.IEnumerator)GetEnumerator();
        }

        #endregion

        #region ITextLine Members

        TextLine ITextLine.Line
        {
            get { return this; }
        }

        GlyphRun ITextLine.GetGlyphRun(int index)
        {
            return glyphRuns[index];
        }

        TextLineEmbeddedObject ITextLine.GetEmbeddedObject(int index)
        {
            return embeddedObjects[index];
        }

        #endregion
    }
}
