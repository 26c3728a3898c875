/*
 * Holds the lines of one recognised paragraph together with its formatting. It is built from a
 * ParagraphPartition, which supplies spacing, alignment and first-line indent or placeholders for
 * them. SetSpaceIndent measures the paragraph against the bounds it may occupy and sets the side
 * indents and the space before and after. It also re-derives alignment for one-line and some
 * two-line paragraphs and flags lines broken short as manual breaks. AppendWhitespace, Normalize
 * and IsWithPrevious read the values that SetSpaceIndent settles.
 */
using System;
using RalsaLin.Collections;

namespace External.Fixed.StructureRecognition
{
    using External.Fixed.Structure;

    internal sealed class ParagraphVisual : ContainerVisual<LineVisual>, IBlockVisual
    {
        public LineSpaceType LineSpacingType
        {
            get;
            private set;
        }
        public double LineSpacing
        {
            get;
            private set;
        }
        public Align Alignment
        {
            get;
            private set;
        }
        public double SpecialIndent
        {
            get;
            private set;
        }
        public double LeftIndent
        {
            get;
            private set;
        }
        public double RightIndent
        {
            get;
            private set;
        }
        public double SpaceBefore
        {
            get;
            private set;
        }
        public double SpaceAfter
        {
            get;
            private set;
        }
        public bool IsManualLineBreak
        {
            get;
            private set;
        }

        public ParagraphVisual(LineSpaceType lineSpacingType, double lineSpacing, Align alignment, double specialIdent, double leftIndent, double rightIndent, double spaceBefore, double spaceAfter)
        {
            LineSpacingType = lineSpacingType;
            LineSpacing = lineSpacing;
            Alignment = alignment;
            SpecialIndent = specialIdent;
            LeftIndent = leftIndent;
            RightIndent = rightIndent;
            SpaceBefore = spaceBefore;
            SpaceAfter = spaceAfter;
        }
        /// <summary>
        /// A partition without a spacing mode gives Multiple with NaN, a missing alignment gives
        /// Center, and a missing indent gives NaN. SetSpaceIndent treats that NaN as a cue to
        /// re-derive alignment for two lines. The last four values stay NaN until SetSpaceIndent
        /// runs.
        /// </summary>
        public ParagraphVisual(ParagraphPartition partition) : this(
            partition.LineSpacingType ?? LineSpaceType.Multiple, partition.LineSpacingType != null ? partition.LineSpacing : double.NaN, partition.Alignment ?? Align.Center, partition.SpecialIndent ?? double.NaN,
            double.NaN, double.NaN, double.NaN, double.NaN)
        {
        }

        public override VisualType VisualType
        {
            get { return VisualType.Paragraph; }
        }
        /// <summary>
        /// Height of the first line.
        /// </summary>
        public override double MinimumHeight
        {
            get { return Children.Count > 0 ? Children.First.Bounds.Height : base.MinimumHeight; }
        }

        public void SetSpaceIndent(Rectangle availableBounds)
        {
            // A single line takes its spacing from the room it has. Example: with a height of 20
            // and available 24, 23 fits, so the spacing is 1.15; with available 18 it is 0.9.
            if (Children.Count == 1)
            {
                if (availableBounds.Height < Bounds.Height)
                {
                    LineSpacing = availableBounds.Height / Bounds.Height;
                }
                else if (Bounds.Height * 1.15 <= availableBounds.Height)
                {
                    LineSpacing = 1.15;
                }
                else
                {
                    LineSpacing = 1.0;
                }

                // Resizes the line and rebuilds the bounds from it, so the gap measurements below
                // use the new height.
                Children[0].UpdateVerticalBounds(LineSpacingType, LineSpacing);
                Invalidate(false);
                Bounds = ChildrenBounds;
            }

            SpaceBefore = Math.Max(Bounds.Top - availableBounds.Top, 0.0);
            SpaceAfter = Math.Max(availableBounds.Bottom - Bounds.Bottom, 0.0);
            // Alignment is re-derived only where the partition could not settle it.
            if (Children.Count == 1 || (Children.Count == 2 && double.IsNaN(SpecialIndent)))
            {
                Alignment = CalculateAlignment(availableBounds.Left, availableBounds.Right, Bounds.Left, Bounds.Right, Children.Count);
                SpecialIndent = Children.Count > 1 ? ParagraphPartition.CalculateSpecialIndent(Children, Alignment) : 0;
            }

            // A single right-aligned line gets no left indent, and a single left-aligned line no
            // right indent.
            LeftIndent = Children.Count > 1 || Alignment != Align.End ? Bounds.Left - availableBounds.Left : 0;
            RightIndent = Children.Count > 1 || Alignment != Align.Start ? availableBounds.Right - Bounds.Right : 0;
            // If the lines are full across the width from the paragraph's left edge to the
            // available right edge, the right gap is only the ragged end of wrapped text, so it is
            // not an indent. The next test does the same for the left side.
            if ((Alignment == Align.Start || Alignment == Align.Center) && RightIndent != 0 && ParagraphPartition.AreParagraphLines(Children, SpecialIndent, availableBounds.Right - Bounds.Left))
            {
                RightIndent = 0;
            }
            if ((Alignment == Align.End || Alignment == Align.Center) && LeftIndent != 0 && ParagraphPartition.AreParagraphLines(Children, SpecialIndent, Bounds.Right - availableBounds.Left))
            {
                LeftIndent = 0;
            }

            // A gap on the ragged side wider than the text's own extent means the lines were
            // broken short. The indent is dropped and IsManualLineBreak is set, and Justify
            // becomes Start. Example: available 0–500 with a right edge at 200 gives RightIndent
            // 300 > 200.
            switch (Alignment)
            {
                case Align.Start:
                case Align.Justify:
                    if (RightIndent > Bounds.Right - availableBounds.Left)
                    {
                        RightIndent = 0.0;
                        IsManualLineBreak = true;
                        if (Alignment == Align.Justify)
                        {
                            Alignment = Align.Start;
                        }
                    }
                    break;
                case Align.End:
                    if (LeftIndent > availableBounds.Right - Bounds.Left)
                    {
                        LeftIndent = 0.0;
                        IsManualLineBreak = true;
                    }
                    break;
                case Align.Center:
                    if (DoubleComparer.Equals(LeftIndent, RightIndent) && LeftIndent > Bounds.Width)
                    {
                        LeftIndent = RightIndent = 0.0;
                        IsManualLineBreak = true;
                    }
                    break;
            }
        }
        /// <summary>
        /// centerLeftSpace is half the difference between the two gaps, that is, how far the box
        /// sits off centre. Example: available 0–500 and box 100–400 give gaps 100, 100 and 0, so
        /// Center. A box at 10–300 gives 10, 200 and 95, so Start. End is allowed only for a single
        /// line, and ties fall to Start.
        /// </summary>
        private static Align CalculateAlignment(double totalLeft, double totalRight, double left, double right, int lineCount)
        {
            double leftSpace = left - totalLeft;
            double rightSpace = totalRight - right;
            double centerLeftSpace = Math.Abs(totalLeft + totalRight - (left + right)) / 2.0;
            if (DoubleComparer.Equals(leftSpace, 0) && DoubleComparer.Equals(rightSpace, 0))
            {
                return Align.Justify;
            }
            else if (leftSpace < rightSpace && leftSpace < centerLeftSpace)
            {
                return Align.Start;
            }
            else if (rightSpace < leftSpace && rightSpace < centerLeftSpace && lineCount <= 1)
            {
                return Align.End;
            }
            else if (centerLeftSpace < leftSpace && centerLeftSpace < rightSpace)
            {
                return Align.Center;
            }
            else
            {
                return Align.Start;
            }
        }

        public void ClearSpaceAfter()
        {
            SpaceAfter = 0;
        }
        /// <summary>
        /// Text followed by another item on its line gets whitespace sized to the gap up to that
        /// item, with 1 passed for justified paragraphs and int.MaxValue otherwise. The last text
        /// of a line gets default whitespace, except on the final line or after a manual break.
        /// </summary>
        public void AppendWhitespace()
        {
            for (int i = 0; i < Children.Count; i++)
            {
                LineVisual line = Children[i];
                for (int j = 0; j < line.Children.Count; j++)
                {
                    ContentVisual child = line.Children[j];
                    if (child.VisualType == VisualType.Text)
                    {
                        TextVisual text = (TextVisual)child;
                        if (j < line.Children.Count - 1)
                        {
                            text.AppendWhitespace(line.Children[j + 1].Bounds.Left - text.Bounds.Right, Alignment == Align.Justify ? 1 : int.MaxValue);
                        }
                        else if (i != Children.Count - 1 && !IsManualLineBreak)
                        {
                            text.AppendWhitespace();
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Multiple ratios keep two decimals, and every other value is rounded to whole units; NaN
        /// stays NaN.
        /// </summary>
        public override void Normalize()
        {
            LineSpacing = Math.Round(LineSpacing, LineSpacingType == LineSpaceType.Multiple ? 2 : 0);
            LeftIndent = Math.Round(LeftIndent);
            RightIndent = Math.Round(RightIndent);
            SpecialIndent = Math.Round(SpecialIndent);
            SpaceBefore = Math.Round(SpaceBefore);
            SpaceAfter = Math.Round(SpaceAfter);
        }
        /// <summary>
        /// The paragraph must have no indent and no space before. The previous paragraph's last
        /// line must also be full against that paragraph's width, given this paragraph's first
        /// item. Alignments must match. Spacing is compared only when both paragraphs have more
        /// than one line. Then the edges that anchor the alignment must be equal, while Center
        /// needs nothing more.
        /// </summary>
        public bool IsWithPrevious(ParagraphVisual previousPara)
        {
            if (SpecialIndent != 0 || SpaceBefore != 0)
            {
                return false;
            }
            if (ParagraphPartition.IsParagraphLineWithNext(previousPara.Children.Last, Children.First, previousPara.Bounds.Width))
            {
                if (Alignment != previousPara.Alignment)
                {
                    return false;
                }
                if (Children.Count > 1 && previousPara.Children.Count > 1 && (LineSpacingType != previousPara.LineSpacingType || LineSpacing != previousPara.LineSpacing))
                {
                    return false;
                }
                switch (Alignment)
                {
                    case Align.Start:
                        return LeftIndent == previousPara.LeftIndent;
                    case Align.End:
                        return RightIndent == previousPara.RightIndent;
                    case Align.Justify:
                        return LeftIndent == previousPara.LeftIndent && RightIndent == previousPara.RightIndent;
                    default:
                        return true;
                }
            }
            return false;
        }
    }
}
