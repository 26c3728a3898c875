// Used by ParagraphRenderer and ContentRenderer.
using System;
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Shapes;

namespace External.Rendering
{
    /// <summary>
    /// The lines of a paragraph formatted into one area: whether they start and end the paragraph,
    /// and what the next area needs (the child render info, the inline drawings).
    /// </summary>
    internal sealed class ParagraphFormatInfo : FormatInfo
    {
        private readonly List<LineInfo> lineInfos = new List<LineInfo>();

        internal bool isStarting;
        internal bool isEnding;
        internal bool widowControl;
        internal bool suppressAutoHyphens;
        internal bool needsReformatting;

        public double ListItemWidth { get; set; }

        public RenderInfo ChildPreviousRenderInfo { get; set; }

        public IDictionary<DrawingObject, FormattedDrawingObject> InlineDrawings { get; set; }

        public List<FormattedDrawingObject> FloatingLeafs { get; private set; }

        public int LineCount => lineInfos.Count;

        public override bool IsStarting => isStarting;

        public override bool IsEnding => isEnding;

        public override bool IsComplete => isStarting && isEnding;

        /// <summary>With widow control a start needs two lines (or the whole paragraph) to be complete.</summary>
        public override bool StartingIsComplete => widowControl ? IsComplete || (isStarting && lineInfos.Count >= 2) : isStarting;

        public override bool EndingIsComplete => widowControl ? IsComplete || (isEnding && lineInfos.Count >= 2) : isEnding;

        public override bool IsEmpty => lineInfos.Count == 0;

        public void AddLineInfo(LineInfo lineInfo) => lineInfos.Add(lineInfo);

        public LineInfo GetLineInfo(int index) => lineInfos[index];

        public LineInfo GetFirstLineInfo() => lineInfos[0];

        /// <summary>The last line; with skipLinesWithoutEnd, the last that ends on a leaf.</summary>
        public LineInfo GetLastLineInfo(bool skipLinesWithoutEnd)
        {
            if (skipLinesWithoutEnd)
                for (int i = lineInfos.Count - 1; i >= 0; i--)
                    if (lineInfos[i].endLeaf != null)
                        return lineInfos[i];
            return lineInfos[lineInfos.Count - 1];
        }

        public void SetMinMaxWidth(double minWidth, double maxWidth)
        {
            MinWidth = minWidth;
            MaxWidth = maxWidth;
        }

        public void UpdateFloatingLeafs(List<FormattedDrawingObject> floatingDrawings)
            => FloatingLeafs = new List<FormattedDrawingObject>(floatingDrawings);
    }

    /// <summary>One formatted line: its first and last leaves, widths, blanks, height and tab offsets.</summary>
    internal struct LineInfo
    {
        internal ParagraphElementLeaf startLeaf;
        internal ParagraphElementLeaf endLeaf;
        internal double wordsWidth;
        internal double lineWidth;
        internal int blankCount;
        internal VerticalLineInfo vertical;
        internal IList<TabOffset> tabOffsets;
        internal bool reMeasureLine;
        internal Character lastTab;
        internal bool isFirstBlankFromPreviousEnd;

        public LineInfo(ParagraphElementLeaf startLeaf, ParagraphElementLeaf endLeaf, double wordsWidth, double lineWidth, int blankCount,
            VerticalLineInfo vertical, IList<TabOffset> tabOffsets, bool reMeasureLine, Character lastTab, bool isFirstBlankFromPreviousEnd)
        {
            this.startLeaf = startLeaf;
            this.endLeaf = endLeaf;
            this.wordsWidth = wordsWidth;
            this.lineWidth = lineWidth;
            this.blankCount = blankCount;
            this.vertical = vertical;
            this.tabOffsets = tabOffsets;
            this.reMeasureLine = reMeasureLine;
            this.lastTab = lastTab;
            this.isFirstBlankFromPreviousEnd = isFirstBlankFromPreviousEnd;
        }
    }

    /// <summary>The height of a line and the distance of its baseline from its top.</summary>
    internal struct VerticalLineInfo
    {
        public VerticalLineInfo(double height, double baseline)
        {
            Height = height;
            Baseline = baseline;
        }

        public double Height { get; }

        public double Baseline { get; }

        /// <summary>True for a line whose height was never measured (new VerticalLineInfo()).</summary>
        public bool IsDefault => Height == 0 && Baseline == 0;

        public static VerticalLineInfo Max(VerticalLineInfo a, VerticalLineInfo b)
        {
            if (a.IsDefault)
                return b;
            if (b.IsDefault)
                return a;
            double baseline = Math.Max(a.Baseline, b.Baseline);
            double descent = Math.Max(a.Height - a.Baseline, b.Height - b.Baseline);
            return new VerticalLineInfo(baseline + descent, baseline);
        }

        /// <summary>The line's height times the factor, the extra space going above the baseline.</summary>
        public static VerticalLineInfo Multiple(VerticalLineInfo info, double factor)
        {
            double height = info.Height * factor;
            return new VerticalLineInfo(height, info.Baseline + height - info.Height);
        }

        /// <summary>A line of exactly the given height, its baseline kept in proportion.</summary>
        public static VerticalLineInfo Exact(VerticalLineInfo info, double height)
            => new VerticalLineInfo(height, info.Height == 0 ? height : info.Baseline * height / info.Height);

        /// <summary>The line, or a line of the given height if it is lower, the extra space going above the baseline.</summary>
        public static VerticalLineInfo AtLeast(VerticalLineInfo info, double height)
            => info.Height >= height ? info : new VerticalLineInfo(height, info.Baseline + height - info.Height);
    }

    /// <summary>Where a tab ends on a line, and the leader drawn up to it.</summary>
    internal sealed class TabOffset
    {
        internal readonly TabLeader leader;
        internal readonly double offset;

        public TabOffset(TabLeader leader, double offset)
        {
            this.leader = leader;
            this.offset = offset;
        }
    }
}
