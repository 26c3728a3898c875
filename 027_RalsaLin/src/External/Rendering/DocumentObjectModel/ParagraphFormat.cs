using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a set of paragraph properties.
    /// </summary>
    internal sealed class ParagraphFormat : Freezable, IEquatable<ParagraphFormat>
    {
        /// <summary>
        /// Fields left without an initializer start at the language defaults: false, 0, null or an
        /// empty color. Only justifyBreakedLine, wrapText and headingStyleIndex start otherwise.
        /// </summary>
        bool justifyLastLine;
        bool breakText;
        bool shrinkToFit;
        bool keepTogether;
        bool keepWithNext;
        /// <summary>
        /// Defaults to true, so breaked lines are justified unless this is cleared.
        /// </summary>
        private bool justifyBreakedLine = true;
        bool pageBreakBefore;
        bool mirrorIndents;
        bool widowControl;
        bool textFrameContainer;
        bool spaceAfterAuto;
        bool spaceBeforeAuto;
        /// <summary>
        /// Defaults to true, so text wraps at the borders unless this is cleared.
        /// </summary>
        private bool wrapText = true;
        double firstLineIndent;
        double leftIndent;
        double rightIndent;
        double lineSpacing;
        double spaceAfter;
        double spaceBefore;
        ParagraphAlignment alignment;
        LineSpacingRule lineSpacingRule;
        /// <summary>
        /// -1 means the paragraph has no heading style index.
        /// </summary>
        int headingStyleIndex = -1;
        OutlineLevel outlineLevel;
        ParagraphBorders borders;
        Font font;
        Font paragraphMarkFont;
        TabStops tabStops;
        Color shading;

        /// <summary>
        /// Gets or sets the indentation of the first line.
        /// </summary>
        public double FirstLineIndent
        {
            get { return firstLineIndent; }
            set { ExceptionIfFrozen(); firstLineIndent = value; }
        }

        /// <summary>
        /// Gets or sets the amount of indent from the left.
        /// </summary>
        public double LeftIndent
        {
            get { return leftIndent; }
            set { ExceptionIfFrozen(); leftIndent = value; }
        }

        /// <summary>
        /// Gets or sets the amount of indent from the right.
        /// </summary>
        public double RightIndent
        {
            get { return rightIndent; }
            set { ExceptionIfFrozen(); rightIndent = value; }
        }

        /// <summary>
        /// Gets or sets the horizontal alignment of the paragraph.
        ///</summary>
        public ParagraphAlignment Alignment
        {
            get { return alignment; }
            set { ExceptionIfFrozen(); alignment = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to justify breaked lines, 
        /// i.e. lines ended not by end of paragraph.
        /// </summary>
        public bool JustifyBreakedLine
        {
            get { return justifyBreakedLine; }
            set { ExceptionIfFrozen(); justifyBreakedLine = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to justify last lines, 
        /// i.e. lines ended by end of paragraph.
        /// </summary>
        public bool JustifyLastLine
        {
            get { return justifyLastLine; }
            set { ExceptionIfFrozen(); justifyLastLine = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the text is wrapped at the borders.
        /// </summary>
        public bool WrapText
        {
            get { return wrapText; }
            set { ExceptionIfFrozen(); wrapText = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to break a word within a line if no other
        /// break is possible. Word will be broken only if ShrinkToFit is false.
        /// </summary>
        public bool BreakText
        {
            get { return breakText; }
            set { ExceptionIfFrozen(); breakText = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to expand or condense text lines to fit the lines 
        /// into a column. 
        /// </summary>
        public bool ShrinkToFit
        {
            get { return shrinkToFit; }
            set { ExceptionIfFrozen(); shrinkToFit = value; }
        }

        /// <summary>
        /// Gets or sets the borders object of the paragraph.
        /// </summary>
        public ParagraphBorders Borders
        {
            get
            {
                // Reading Borders on an unfrozen object creates an empty object, so reading it
                // makes HasBorders true afterwards. A frozen object returns a detached empty one.
                if (borders == null)
                {
                    if (IsFrozen)
                        return new ParagraphBorders();
                    borders = new ParagraphBorders();
                }
                return borders;
            }
            set { ExceptionIfFrozen(); borders = value; }
        }

        /// <summary>
        /// Gets a value indicating whether the paragraph has at least one visible border.
        /// </summary>
        public bool HasBorders
        {
            // This only tests whether a borders object exists, not whether any border is visible.
            get { return borders != null; }
        }

        /// <summary>
        /// Gets or sets the style used for this paragraph.
        /// </summary>
        public Font Font
        {
            get { return font; }
            set { ExceptionIfFrozen(); font = value; }
        }

        /// <summary>
        /// Gets or sets the resulting font for the paragraph mark symbol, 
        /// i.e. the font used for the formatting of the paragraph mark symbol.
        /// </summary>
        public Font ParagraphMarkFont
        {
            get { return paragraphMarkFont; }
            set { ExceptionIfFrozen(); paragraphMarkFont = value; }
        }

        /// <summary>
        /// Gets or sets a value if all lines or this paragraph are to be kept on the same page.
        ///</summary>
        public bool KeepTogether
        {
            get { return keepTogether; }
            set { ExceptionIfFrozen(); keepTogether = value; }
        }

        /// <summary>
        /// Gets or sets a value if all lines of this paragraph are to be kept on the same page 
        /// as the following paragraph.
        /// </summary>
        public bool KeepWithNext
        {
            get { return keepWithNext; }
            set { ExceptionIfFrozen(); keepWithNext = value; }
        }

        /// <summary>
        /// Gets or sets the space between the lines.
        /// </summary>
        public double LineSpacing
        {
            get { return lineSpacing; }
            set { ExceptionIfFrozen(); lineSpacing = value; }
        }

        /// <summary>
        /// Gets or sets is the rule for calculation of the space between the lines.
        /// </summary>
        public LineSpacingRule LineSpacingRule
        {
            get { return lineSpacingRule; }
            set { ExceptionIfFrozen(); lineSpacingRule = value; }
        }

        /// <summary>
        /// Returns a factor on the single line height, for example 1.5 for OnePtFive. The
        /// fixed-size rules AtLeast and Exactly have no factor and return NaN.
        /// </summary>
        internal double MultipleLineSpacing
        {
            get
            {
                switch (lineSpacingRule)
                {
                    case LineSpacingRule.AtLeast:
                    case LineSpacingRule.Exactly:
                        return double.NaN;
                    case LineSpacingRule.OnePtFive:
                        return 1.5;
                    case LineSpacingRule.Double:
                        return 2;
                    case LineSpacingRule.Multiple:
                        return lineSpacing;
                    default:
                        return 1;
                }
            }
        }

        /// <summary>
        /// Turns the current spacing into a Multiple rule shrunk by factor. For example, Double
        /// with a factor of 0.25 gives 2 * 0.75 = 1.5. AtLeast and Exactly are left unchanged.
        /// </summary>
        public void ReduceLineSpacing(double factor)
        {
            switch (lineSpacingRule)
            {
                case LineSpacingRule.AtLeast:
                case LineSpacingRule.Exactly:
                    break;
                default:
                    // LineSpacing has to be written before the rule changes, because
                    // MultipleLineSpacing reads the old rule. Both setters throw if the object is
                    // frozen.
                    LineSpacing = MultipleLineSpacing * (1 - factor);
                    LineSpacingRule = LineSpacingRule.Multiple;
                    break;
            }
        }

        /// <summary>
        /// Gets or sets the outlining level of a paragraph in term of an outline level.
        /// </summary>
        public OutlineLevel OutlineLevel
        {
            get { return outlineLevel; }
            set { ExceptionIfFrozen(); outlineLevel = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether a paragraph is inserted to a new text frame 
        /// or column when a page break is reached.
        /// </summary>
        public bool PageBreakBefore
        {
            get { return pageBreakBefore; }
            set { ExceptionIfFrozen(); pageBreakBefore = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the indentation alters on odd and even pages.
        /// </summary>
        public bool MirrorIndents
        {
            get { return mirrorIndents; }
            set { ExceptionIfFrozen(); mirrorIndents = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the paragraph is placed 
        /// in a text frame container.
        /// </summary>
        public bool TextFrameContainer
        {
            get { return textFrameContainer; }
            set { ExceptionIfFrozen(); textFrameContainer = value; }
        }

        /// <summary>
        /// Gets or sets the shading color of the paragraph.
        /// </summary>
        public Color Shading
        {
            get { return shading; }
            set { ExceptionIfFrozen(); shading = value; }
        }

        /// <summary>
        /// Gets a value indicating whether the paragraph has colored shading.
        /// </summary>
        public bool HasShading
        {
            get { return !Shading.IsEmpty; }
        }

        /// <summary>
        /// The shading extents are outside the frozen check and outside Equals and GetHashCode.
        /// </summary>
        public double ShadingExtentTop { get; set; }

        public double ShadingExtentBottom { get; set; }

        /// <summary>
        /// Gets or sets the space after the paragraph.
        /// </summary>
        public double SpaceAfter
        {
            get { return spaceAfter; }
            set { ExceptionIfFrozen(); spaceAfter = value; }
        }

        /// <summary>
        /// SpaceAfter automatically set?
        /// </summary>
        public bool SpaceAfterAuto
        {
            get { return spaceAfterAuto; }
            set { ExceptionIfFrozen(); spaceAfterAuto = value; }
        }

        /// <summary>
        /// Gets or sets the space before the paragraph.
        /// </summary>
        public double SpaceBefore
        {
            get { return spaceBefore; }
            set { ExceptionIfFrozen(); spaceBefore = value; }
        }

        /// <summary>
        /// SpaceBefore automatically set?
        /// </summary>
        public bool SpaceBeforeAuto
        {
            get { return spaceBeforeAuto; }
            set { ExceptionIfFrozen(); spaceBeforeAuto = value; }
        }

        /// <summary>
        /// Gets or sets the tab stops this paragraph uses.
        /// </summary>
        public TabStops TabStops
        {
            get
            {
                // Created lazily, the same way as Borders. HasSingleDecimalTabStop reads the field
                // directly so that it does not create one.
                if (tabStops == null)
                    tabStops = new TabStops();
                return tabStops;
            }
            set { ExceptionIfFrozen(); tabStops = value; }
        }

        internal double FirstTabClearPosition { get; set; }

        internal bool HasSingleDecimalTabStop
        {
            get { return tabStops != null ? tabStops.HasSingleDecimal : false; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether orphans and widows will be avoided.
        /// </summary>
        public bool WidowControl
        {
            get { return widowControl; }
            set { ExceptionIfFrozen(); widowControl = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating the text flow in paragraph is right-to-left.
        /// </summary>
        public bool RightToLeft { get; set; }

        /// <summary>
        /// Prevent Hyphenation.
        /// </summary>
        public bool SuppressAutoHyphens { get; set; }

        /// <summary>
        /// Prevent line numbering for this paragraph.
        /// </summary>
        public bool SuppressLineNumbers { get; set; }

        /// <summary>
        /// The heading number of the paragraph.
        /// </summary>
        public int HeadingStyleIndex
        {
            get { return headingStyleIndex; }
            set { ExceptionIfFrozen(); headingStyleIndex = value; }
        }

        /// <summary>
        /// Joins border with the previous and next paragraph is set. 
        /// </summary>
        internal bool JoinBorder { get; set; }

        /// <summary>
        /// With MirrorIndents, odd page numbers keep the indents as set and even pages swap left
        /// and right. Negative odd numbers give a remainder of -1, so they are treated like even
        /// pages here.
        /// </summary>
        internal double GetRightIndent(int displayPageNumber)
        {
            if (MirrorIndents)
            {
                return displayPageNumber % 2 == 1 ? RightIndent : LeftIndent;
            }
            return RightIndent;
        }

        internal double GetLeftIndent(int displayPageNumber)
        {
            if (MirrorIndents)
            {
                // This tests for even pages, unlike GetRightIndent, which tests for odd ones. For
                // a negative odd page both methods return RightIndent.
                return displayPageNumber % 2 == 0 ? RightIndent : LeftIndent;
            }
            return LeftIndent;
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as ParagraphFormat);
        }

        public bool Equals([SuppressMessage("Microsoft.Usage", "CA2223:MembersShouldDifferByMoreThanReturnType")] ParagraphFormat other)
        {
            // Equals and GetHashCode have to list the same fields. A field added to one but not
            // the other breaks hashing.
            return other != null &&
                Equals(borders, other.borders) &&
                firstLineIndent == other.firstLineIndent &&
                Equals(font, other.font) &&
                Equals(paragraphMarkFont, other.paragraphMarkFont) &&
                Equals(tabStops, other.tabStops) &&
                alignment == other.alignment &&
                justifyBreakedLine == other.justifyBreakedLine &&
                justifyLastLine == other.justifyLastLine &&
                wrapText == other.wrapText &&
                breakText == other.breakText &&
                shrinkToFit == other.shrinkToFit &&
                keepTogether == other.keepTogether &&
                keepWithNext == other.keepWithNext &&
                leftIndent == other.leftIndent &&
                lineSpacing == other.lineSpacing &&
                lineSpacingRule == other.lineSpacingRule &&
                outlineLevel == other.outlineLevel &&
                pageBreakBefore == other.pageBreakBefore &&
                mirrorIndents == other.mirrorIndents &&
                rightIndent == other.rightIndent &&
                shading == other.shading &&
                spaceAfter == other.spaceAfter &&
                spaceBefore == other.spaceBefore &&
                widowControl == other.widowControl &&
                textFrameContainer == other.textFrameContainer &&
                headingStyleIndex == other.headingStyleIndex &&
                RightToLeft == other.RightToLeft;
        }

        public override int GetHashCode()
        {
            // XOR makes equal values in different fields cancel out, for example when keepTogether
            // and keepWithNext are both true. That only causes collisions and does not affect
            // correctness.
            return (borders != null ? borders.GetHashCode() : 0) ^
                    firstLineIndent.GetHashCode() ^
                    (font != null ? font.GetHashCode() : 0) ^
                    (paragraphMarkFont != null ? paragraphMarkFont.GetHashCode() : 0) ^
                    (tabStops != null ? tabStops.GetHashCode() : 0) ^
                    alignment.GetHashCode() ^
                    justifyBreakedLine.GetHashCode() ^
                    justifyLastLine.GetHashCode() ^
                    wrapText.GetHashCode() ^
                    breakText.GetHashCode() ^
                    shrinkToFit.GetHashCode() ^
                    keepTogether.GetHashCode() ^
                    keepWithNext.GetHashCode() ^
                    leftIndent.GetHashCode() ^
                    lineSpacing.GetHashCode() ^
                    lineSpacingRule.GetHashCode() ^
                    outlineLevel.GetHashCode() ^
                    pageBreakBefore.GetHashCode() ^
                    mirrorIndents.GetHashCode() ^
                    rightIndent.GetHashCode() ^
                    shading.GetHashCode() ^
                    spaceAfter.GetHashCode() ^
                    spaceBefore.GetHashCode() ^
                    widowControl.GetHashCode() ^
                    textFrameContainer.GetHashCode() ^
                    headingStyleIndex ^
                    RightToLeft.GetHashCode();
        }

        public const double AutoSpace = 14;
    }
}
