/*
 * Models a paragraph as a container of line visuals with spacing, indent and alignment settings,
 * set directly or copied from a ParagraphPartition. SetSpaceIndent infers one alignment from where
 * the lines sit inside the available bounds and applies it to every line, and Normalize lays the
 * lines out again from a zero origin.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed class ParagraphVisual : ContainerVisual<LineVisual>, IBlockVisual
    {
        public LineSpaceType LineSpacingType { get; private set; }
        public double LineSpacing { get; private set; }
        public Align Alignment { get; private set; }
        public double SpecialIndent { get; private set; }
        public double LeftIndent { get; private set; }
        public double RightIndent { get; private set; }
        public double SpaceBefore { get; private set; }
        public double SpaceAfter { get; private set; }
        /// <summary>
        /// Reads true whatever is assigned, because the private setter discards its value.
        /// </summary>
        public bool IsManualLineBreak
        {
            get { return true; }
            private set { }
        }
        public ParagraphVisual(LineSpaceType lineSpacingType, double lineSpacing,
            Align alignment, double specialIdent, double leftIndent, double rightIndent,
            double spaceBefore, double spaceAfter)
        {
            this.LineSpacingType = lineSpacingType;
            this.LineSpacing = lineSpacing;
            this.Alignment = alignment;
            this.SpecialIndent = specialIdent;
            this.LeftIndent = leftIndent;
            this.RightIndent = rightIndent;
            this.SpaceBefore = spaceBefore;
            this.SpaceAfter = spaceAfter;
        }

        public ParagraphVisual(ParagraphPartition partition)
            : this(partition.LineSpacingType, partition.LineSpacing, partition.Alignment,
            partition.SpecialIndent, partition.LeftIndent, partition.RightIndent,
            partition.SpaceBefore, partition.SpaceAfter)
        {
            
        }

        public override VisualType VisualType
        {
            get { return VisualType.Paragraph; }
        }

        public override double MinimumHeight
        {
            // SpaceBefore and SpaceAfter are always added, but an infinite _minimumHeight is left
            // out: content 12 with spacing 3 and 2 gives 17, and infinity gives 5.
            get { return double.IsInfinity(_minimumHeight) ? SpaceBefore + SpaceAfter : _minimumHeight + SpaceBefore + SpaceAfter; }
        }

        public void SetSpaceIndent(Rectangle availableBounds)
        {
            // Compares the leftmost and rightmost line edges with the indented text range, so
            // InnerLines must not be empty for Min and Max to succeed.
            this.Alignment = ParagraphVisual.CalculateAlignment(availableBounds.Left + LeftIndent + SpecialIndent, availableBounds.Right - RightIndent,
                InnerLines.Min(l => l.Left), InnerLines.Max(l => l.Right), InnerLines.Count);
            foreach (var line in InnerLines)
            {
                line.Alignment = this.Alignment;
            }
        }

        /// <summary>
        /// Exactly equal left edges with at most one line give Justify. Otherwise the left gap is
        /// weighed against the right gap within tolerance: equal gives Justify, a smaller left gap
        /// gives Left, and anything else gives Right. A range of 10..200 with lines at 10..150 over
        /// three lines gives gaps 0 and 50, so Left.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        private static Align CalculateAlignment(double totalLeft, double totalRight, double left, double right, int lineCount)
        {
            if (totalLeft == left && lineCount <= 1)
            {
                return Align.Justify;
            }
            else
            {
                if (ToleranceCompare.DefaultCompare.IsNullOrEqual(left - totalLeft, totalRight - right))
                {
                    return Align.Justify;
                }
                else if (ToleranceCompare.DefaultCompare.LessThanOrEqual(left - totalLeft, totalRight - right))
                {
                    return Align.Left;
                }
                else
                {
                    return Align.Right;
                }
            }
        }

        public void ClearSpaceAfter()
        {
            SpaceAfter = 0.0;
        }

        /// <summary>
        /// Needs at least one line, since Last throws on an empty sequence.
        /// </summary>
        public void AppendWhitespace()
        {
            InnerLines.Last().Value.AddWhitespace();
        }

        /// <summary>
        /// Only the first line receives SpecialIndent. The top grows by each line's own
        /// LineSpacing, so spacings 12 and 14 pass top 26 to the third line. The left follows the
        /// previous line's Right plus the largest spacing.
        /// </summary>
        public override void Normalize()
        {
            double minLeft = 0.0;
            double lineSpacing = InnerLines.Max(l => l.LineSpacing);
            double minTop = 0.0;
            bool isFirstLine = true;
            foreach (var line in InnerLines)
            {
                line.SetSpaceIndent(new Rectangle(minLeft, minTop, isFirstLine ? SpecialIndent : 0.0, 0.0));
                minLeft = line.Right + lineSpacing;
                minTop += line.LineSpacing;
                isFirstLine = false;
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public bool IsWithPrevious(ParagraphVisual previousPara)
        {
            return previousPara.Alignment == this.Alignment && ToleranceCompare.DefaultCompare.IsNullOrEqual(previousPara.Bottom, this.Top);
        }
    }
}
