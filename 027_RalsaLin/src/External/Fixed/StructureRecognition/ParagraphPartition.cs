/*
 * Scores a run of consecutive lines as a candidate paragraph and records the line spacing,
 * alignment and first-line indent that would make it one. Scoring goes through Value, which runs
 * CalculateValue once. CalculateValue first classifies the vertical rhythm of the lines, then
 * requires each inner line to be "full", meaning the next line's first item would not have fitted
 * after it. It then looks for an alignment and checks the first line against the indent that
 * alignment implies. A passing partition scores the reciprocal of its smallest baseline gap, and a
 * failing one scores zero. ParagraphVisual also calls the static indent and fullness helpers when
 * it settles the final paragraph geometry.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using External.Fixed.Structure;
using RalsaLin.Collections;

namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// The spacing, alignment and indent properties keep their defaults until Value has been read,
    /// because only CalculateValue sets them.
    /// </summary>
    internal sealed class ParagraphPartition : Partition<LineVisual, ParagraphPartition>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const double multipleLineSpacingEpsilon = 0.02;

        /// <summary>
        /// Null when there are fewer than two lines or when no spacing mode fits every pair;
        /// LineSpacing is NaN in that case.
        /// </summary>
        public LineSpaceType? LineSpacingType
        {
            get;
            private set;
        }
        public double LineSpacing
        {
            get;
            private set;
        }
        /// <summary>
        /// Null when no alignment test passes. Only partitions of at most two lines can be
        /// unaligned and still score above zero.
        /// </summary>
        public Align? Alignment
        {
            get;
            private set;
        }
        /// <summary>
        /// Left unset when Alignment is null.
        /// </summary>
        public double? SpecialIndent
        {
            get;
            private set;
        }

        private ParagraphPartition(IList<LineVisual> lines) : base(lines)
        {
        }
        private ParagraphPartition(ParagraphPartition parent, int offset, int count) : base(parent, offset, count)
        {
        }

        /// <summary>
        /// Covers the whole list. Children share that same list and are addressed by offsets
        /// counted from its start.
        /// </summary>
        public static ParagraphPartition Root(IList<LineVisual> lines)
        {
            return new ParagraphPartition(lines);
        }
        public override ParagraphPartition CreateChildPartition(int offset, int count)
        {
            return new ParagraphPartition(this, offset, count);
        }
        protected override double CalculateValue()
        {
            IList<LineVisual> lines = Items;
            double lineSpacingValue;
            // A non-null type implies at least two lines, so the reads of lines[1] below have an
            // element to read.
            LineSpacingType = CalculateLineSpacing(lines, out lineSpacingValue);
            LineSpacing = lineSpacingValue;

            if (LineSpacingType.HasValue)
            {
                // Leaves out the first line, which may be indented or outdented.
                double maxLineWidth = CalculateMaxLineWidth(lines, false);
                if (lines.Count > 2 && !AreParagraphLines(lines, double.NaN, maxLineWidth))
                {
                    return 0.0;
                }
                Alignment = CalculateAlignment(lines);
                if (lines.Count > 2 && !Alignment.HasValue)
                {
                    return 0.0;
                }
                if (Alignment.HasValue)
                {
                    SpecialIndent = CalculateSpecialIndent(lines, Alignment.Value);
                    // The first line must still be full once its indent is added to its width.
                    if (!IsParagraphLineWithNext(lines[0], lines[1], SpecialIndent.Value, maxLineWidth))
                    {
                        return 0.0;
                    }
                }
                // Example: baselines 100, 112 and 126 give gaps of 12 and 14, so the score is
                // 1/12. Tighter spacing scores higher.
                return 1.0 / CalculateMinimalLineSpacing(lines).Value;
            }

            return 0.0;
        }

        /// <summary>
        /// Walks consecutive pairs of lines. The first pair fixes a candidate value for each of
        /// three modes, and each later pair drops any mode it does not match. Multiple compares
        /// height ratios within 0.02. Exactly compares baseline gaps. AtLeast compares the
        /// distances between descent lines, but only for pairs not at single spacing, so
        /// single-spaced pairs never rule it out. Multiple wins over Exactly, which wins over
        /// AtLeast. Fewer than two lines, or no surviving mode, gives null and NaN.
        /// </summary>
        private static LineSpaceType? CalculateLineSpacing(IEnumerable<LineVisual> lines, out double value)
        {
            LineVisual currentLine = null;
            bool isFirst = true;
            bool isMultiple = true;
            bool isExactly = true;
            bool isAtLinest= true;
            double multipleLineSpacing = 0.0;
            double exactlyLineSpacing = 0.0;
            double atLeastLineSpacing = double.NaN;

            // In each pass currentLine is the earlier line of the pair and lastLine the later one.
            foreach (LineVisual lastLine in lines)
            {
                if (currentLine != null)
                {
                    if (isFirst)
                    {
                        multipleLineSpacing = CalculateMultipleLineHeight(currentLine, lastLine);
                        if (multipleLineSpacing <= 0.0)
                        {
                            isMultiple = false;
                        }

                        exactlyLineSpacing = CalculateExactlyLineHeight(currentLine, lastLine);
                        if (exactlyLineSpacing <= 0.0)
                        {
                            isExactly = false;
                        }

                        // A single-spaced first pair leaves atLeastLineSpacing as NaN, so the
                        // first later pair that is not single-spaced supplies it.
                        if (!DoubleComparer.Equals(1.0, multipleLineSpacing, multipleLineSpacingEpsilon))
                        {
                            atLeastLineSpacing = CalculateAtLeastLineHeight(currentLine, lastLine);
                            if (atLeastLineSpacing <= 0.0)
                            {
                                isAtLinest = false;
                            }
                        }

                        isFirst = false;
                    }
                    else
                    {
                        // NaN marks that this pair's Multiple ratio was not computed, so the
                        // AtLeast test below computes it itself instead of reusing it.
                        double lineSpacing = double.NaN;
                        if (isMultiple)
                        {
                            if (!DoubleComparer.Equals(multipleLineSpacing, lineSpacing = CalculateMultipleLineHeight(currentLine, lastLine), multipleLineSpacingEpsilon))
                            {
                                isMultiple = false;
                            }
                        }
                        if (isExactly)
                        {
                            if (!DoubleComparer.Equals(exactlyLineSpacing, CalculateExactlyLineHeight(currentLine, lastLine)))
                            {
                                isExactly = false;
                            }
                        }
                        if (isAtLinest)
                        {
                            if (!DoubleComparer.Equals(1.0, double.IsNaN(lineSpacing) ? CalculateMultipleLineHeight(currentLine, lastLine) : lineSpacing, multipleLineSpacingEpsilon))
                            {
                                if (double.IsNaN(atLeastLineSpacing))
                                {
                                    atLeastLineSpacing = CalculateAtLeastLineHeight(currentLine, lastLine);
                                    if (atLeastLineSpacing <= 0.0)
                                    {
                                        isAtLinest = false;
                                    }
                                }
                                else if (!DoubleComparer.Equals(atLeastLineSpacing, CalculateAtLeastLineHeight(currentLine, lastLine)))
                                {
                                    isAtLinest = false;
                                }
                            }
                        }
                    }

                    // Stops early once no mode can still win.
                    if (!isMultiple && !isExactly && !isAtLinest)
                    {
                        break;
                    }
                }
                currentLine = lastLine;
            }

            // isFirst still being true means fewer than two lines were seen.
            if (isFirst)
            {
                value = double.NaN;
                return null;
            }
            if (isMultiple)
            {
                value = multipleLineSpacing;
                return LineSpaceType.Multiple;
            }
            if (isExactly)
            {
                value = exactlyLineSpacing;
                return LineSpaceType.Exactly;
            }
            if (isAtLinest)
            {
                value = atLeastLineSpacing;
                return LineSpaceType.AtLeast;
            }

            value = double.NaN;
            return null;
        }
        /// <summary>
        /// The top of a line is Baseline minus ascent, so y grows downward. The ratio is the
        /// top-to-top distance over the earlier line's ascent plus descent. Example: baseline 100,
        /// ascent 8, descent 2, then next baseline 112 with ascent 8. The tops are 92 and 104, 12
        /// apart, and the height is 10, so the ratio is 1.2. If the tops are closer than one font
        /// height, the ratio is the baseline gap over the earlier line's descent plus the later
        /// line's ascent. A non-positive height returns 0, which rules out Multiple.
        /// </summary>
        private static double CalculateMultipleLineHeight(LineVisual currentLine, LineVisual nextLine)
        {
            double currentAscent = currentLine.TextAscent;
            double currentFirstBaselineToTop = currentLine.Baseline - currentAscent;
            double nextAscent = nextLine.TextAscent;
            double nextFirstBaselineToTop = nextLine.Baseline - nextAscent;
            double currentDescent = currentLine.TextDescent;
            double currentFontHeight = currentAscent + currentDescent;
            double lineSpacing = nextFirstBaselineToTop - currentFirstBaselineToTop;
            if (lineSpacing < currentFontHeight)
            {
                currentFontHeight = currentDescent + nextAscent;
                lineSpacing = nextLine.Baseline - currentLine.Baseline;
            }
            return currentFontHeight > 0.0 ? lineSpacing / currentFontHeight : 0.0;
        }
        private static double CalculateExactlyLineHeight(LineVisual currentLine, LineVisual nextLine)
        {
            return nextLine.Baseline - currentLine.Baseline;
        }
        /// <summary>
        /// Distance between the two descent lines. It differs from the baseline gap only when the
        /// descents differ.
        /// </summary>
        private static double CalculateAtLeastLineHeight(LineVisual currentLine, LineVisual nextLine)
        {
            return nextLine.Baseline + nextLine.TextDescent - (currentLine.Baseline + currentLine.TextDescent);
        }
        /// <summary>
        /// Smallest gap between consecutive baselines, or null for fewer than two lines.
        /// </summary>
        private static double? CalculateMinimalLineSpacing(IList<LineVisual> lines)
        {
            if (lines.Count <= 1)
            {
                return null;
            }

            double value = lines[1].Baseline - lines[0].Baseline;
            for (int i = 2; i < lines.Count; i++)
            {
                double size = lines[i].Baseline - lines[i - 1].Baseline;
                if (DoubleComparer.Compare(size, value) < 0)
                {
                    value = size;
                }
            }
            return value;
        }
        /// <summary>
        /// Justify is tested first because justified lines would also pass the left-edge test.
        /// Every test fails for fewer than two lines.
        /// </summary>
        private static Align? CalculateAlignment(IList<LineVisual> lines)
        {
            if (IsJustifyAligned(lines))
            {
                return Align.Justify;
            }
            if (IsCenterAligned(lines))
            {
                return Align.Center;
            }
            if (IsRightAligned(lines))
            {
                return Align.End;
            }
            if (IsLeftAligned(lines))
            {
                return Align.Start;
            }

            return null;
        }
        private static bool IsLeftAligned(IList<LineVisual> lines)
        {
            if (lines.Count <= 1)
            {
                return false;
            }

            if (lines.Count == 2)
            {
                return DoubleComparer.Equals(lines[0].Bounds.Left, lines[1].Bounds.Left);
            }

            double left = lines[1].Bounds.Left;
            for (int i = 2; i < lines.Count; i++)
            {
                if (!DoubleComparer.Equals(lines[i].Bounds.Left, left))
                {
                    return false;
                }
            }

            return true;
        }
        /// <summary>
        /// Every line, the first included, must share the same right edge.
        /// </summary>
        private static bool IsRightAligned(IList<LineVisual> lines)
        {
            if (lines.Count <= 1)
            {
                return false;
            }

            double left = lines[0].Bounds.Right;
            for (int i = 1; i < lines.Count; i++)
            {
                if (!DoubleComparer.Equals(lines[i].Bounds.Right, left))
                {
                    return false;
                }
            }

            return true;
        }
        /// <summary>
        /// Same rule as the left-edge test, applied to horizontal centres.
        /// </summary>
        private static bool IsCenterAligned(IList<LineVisual> lines)
        {
            if (lines.Count <= 1)
            {
                return false;
            }

            if (lines.Count == 2)
            {
                return DoubleComparer.Equals(lines[0].Bounds.CenterX, lines[1].Bounds.CenterX);
            }
            
            double centerX = lines[1].Bounds.CenterX;
            for (int i = 2; i < lines.Count; i++)
            {
                if (!DoubleComparer.Equals(lines[i].Bounds.CenterX, centerX))
                {
                    return false;
                }
            }

            return true;
        }
        private static bool IsJustifyAligned(IList<LineVisual> lines)
        {
            if (lines.Count <= 1)
            {
                return false;
            }

            if (lines.Count == 2)
            {
                return DoubleComparer.Equals(lines[0].Bounds.Left, lines[1].Bounds.Left) && DoubleComparer.Equals(lines[0].Bounds.Right, lines[1].Bounds.Right);
            }

            double left = lines[1].Bounds.Left;
            double right = lines[1].Bounds.Right;
            if (!DoubleComparer.Equals(lines[0].Bounds.Right, right))
            {
                return false;
            }
            for (int i = 2; i < lines.Count - 1; i++)
            {
                Rectangle bounds = lines[i].Bounds;
                if (!DoubleComparer.Equals(bounds.Left, left) || !DoubleComparer.Equals(bounds.Right, right))
                {
                    return false;
                }
            }
            if (!DoubleComparer.Equals(lines[lines.Count - 1].Bounds.Left, left))
            {
                return false;
            }

            return true;
        }
        public static double CalculateSpecialIndent(IList<LineVisual> lines, Align alignment)
        {
            switch (alignment)
            {
                case Align.Start:
                case Align.Justify:
                    return lines[0].Bounds.Left - lines[1].Bounds.Left;
                case Align.Center:
                    return lines[0].Bounds.CenterX - lines[1].Bounds.CenterX;
                case Align.End:
                    double size0 = lines[0].Bounds.Width;
                    double maxLineWidth = CalculateMaxLineWidth(lines, false);
                    return (DoubleComparer.Compare(size0, maxLineWidth) >= 0 || IsParagraphLineWithNext(lines[0], lines[1], maxLineWidth)) &&
                           (DoubleComparer.Compare(size0, maxLineWidth) <= 0 || IsParagraphLineWithPrevious(lines[1], lines[0], maxLineWidth)) ? 0 :
                           maxLineWidth - size0;
                default:
                    return 0;
            }
        }
        /// <summary>
        /// A NaN indent skips the first-pair check. Each line from index 1 up to the second-last
        /// must be full against its successor. The last line is never tested as the earlier one,
        /// and an empty or single-line list passes.
        /// </summary>
        public static bool AreParagraphLines(IList<LineVisual> lines, double specialIndent, double maxLineWidth)
        {
            if (!double.IsNaN(specialIndent) && lines.Count > 1 && !IsParagraphLineWithNext(lines[0], lines[1], specialIndent, maxLineWidth))
            {
                return false;
            }
            for (int i = 1; i < lines.Count - 1; i++)
            {
                if (!IsParagraphLineWithNext(lines[i], lines[i + 1], maxLineWidth))
                {
                    return false;
                }
            }

            return true;
        }
        public static bool IsParagraphLineWithNext(LineVisual line, LineVisual nextLine, double maxLineWidth)
        {
            return IsParagraphLineWithNext(line, nextLine, 0.0, maxLineWidth);
        }
        /// <summary>
        /// The line counts as full unless the next line's first item would have fitted after it.
        /// That item's width includes a space in the font of this line's last text item. Example: a
        /// whitespace advance of 0.25 at size 12 adds 3, so 170 + 0 + 20 + 3 = 193 &lt; 200 returns
        /// false. A next line with no items counts as full.
        /// </summary>
        private static bool IsParagraphLineWithNext(LineVisual line, LineVisual nextLine, double lineIndent, double maxLineWidth)
        {
            ContentVisual lastChild = line.Children.Last;
            ContentVisual nextFirstChild = nextLine.Children.First;
            if (nextFirstChild != null)
            {
                double nextFirstCharacterWidth = nextFirstChild.Bounds.Width;
                if (lastChild.VisualType == VisualType.Text)
                {
                    TextVisual lastText = (TextVisual)lastChild;
                    nextFirstCharacterWidth += lastText.Font.GetWhitespaceAdvanceWidth() * lastText.Size;
                }
                if (line.Bounds.Width + lineIndent + nextFirstCharacterWidth < maxLineWidth)
                {
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Mirror test: adds the previous line's last item, plus a trailing space if it is text, to
        /// this line's width. It fails if the total still falls short of the max; with no last item
        /// it passes.
        /// </summary>
        private static bool IsParagraphLineWithPrevious(LineVisual line, LineVisual previousLine, double maxLineWidth)
        {
            ContentVisual lastChild = previousLine.Children.Last;
            if (lastChild != null)
            {
                double lastCharacterWidth = lastChild.Bounds.Width;
                if (lastChild.VisualType == VisualType.Text)
                {
                    TextVisual lastText = (TextVisual)lastChild;
                    lastCharacterWidth += lastText.Font.GetWhitespaceAdvanceWidth() * lastText.Size;
                }
                if (line.Bounds.Width + lastCharacterWidth < maxLineWidth)
                {
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// With includeFirstLine false the scan starts at index 1, which needs at least two lines.
        /// Every caller here passes false, so the first line's indent never raises the max.
        /// </summary>
        private static double CalculateMaxLineWidth(IList<LineVisual> lines, bool includeFirstLine)
        {
            int i = includeFirstLine ? 0 : 1;
            double maxLineWidth = lines[i].Bounds.Width;
            for (i = i + 1; i < lines.Count; i++)
            {
                double lineWidth = lines[i].Bounds.Width;
                if (lineWidth > maxLineWidth)
                {
                    maxLineWidth = lineWidth;
                }
            }

            return maxLineWidth;
        }
    }
}
