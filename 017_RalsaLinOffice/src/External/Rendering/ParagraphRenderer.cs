/*
 * Lays out a paragraph's leaves into lines within an area and later draws those lines. Format
 * walks the leaves from where the previous part stopped. Each leaf calls back into a Format*,
 * Measure* or Render* method here, which advances shared state: the current leaf, the x and y
 * position, word, line and blank widths, tab offsets and the current line height. Every finished
 * line is stored as a LineInfo in RenderInfo.FormatInfo. Render needs those stored lines, so
 * Format must run first; it replays each line with the same callbacks, re-measuring justified
 * lines first. Probing and bidi grouping save and restore the shared state so they can measure
 * ahead without disturbing it.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using RalsaLin.Office;
using RalsaLin.Office.Characters;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Legacy;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.Hyphenation;
using External.Rendering.Shapes;

namespace External.Rendering
{
    /// <summary>
    /// Provides the functionality for formatting and rendering <see cref="Paragraph"/>s.
    /// </summary>
    internal sealed class ParagraphRenderer : Renderer<Paragraph, ParagraphRenderInfo, ParagraphFormatInfo>
    {
        /// <summary>
        /// Baseline fraction of the unit line that CalculateLineHeight scales for exact line
        /// spacing; it is passed with a height of 1 to VerticalLineInfo.Exact.
        /// </summary>
        public const double DefaultAscent = 0.78;

        /// <summary>
        /// A run of consecutive line elements that share one direction. Rendering needs only the
        /// run's element count and total width, so it can jump x across a run whose direction is
        /// opposite to the paragraph.
        /// </summary>
        class BidiGroup
        {
            public BidiGroup(bool rightToLeft)
            {
                RightToLeft = rightToLeft;
            }

            /// <summary>
            /// Only the count and summed width are kept; rendering walks the leaves in order from
            /// the current leaf and consumes exactly ElementCount of them per group.
            /// </summary>
            public void Add(BidiElement element)
            {
                ElementCount++;
                Width += element.Width;
            }

            public int ElementCount { get; set; }
            public double Width { get; set; }
            public bool RightToLeft { get; }
        }

        /// <summary>
        /// Snapshot of one leaf's bidi class and its render-time width, taken by
        /// CreateBidiRenderingGroups before grouping.
        /// </summary>
        class BidiElement
        {
            public BidiElement(BidiClass bidiClass, double width, ParagraphElementLeaf leaf)
            {
                BidiClass = bidiClass;
                Width = width;
                Leaf = leaf;
            }

            public BidiClass BidiClass { get; }
            public double Width { get; }
            public ParagraphElementLeaf Leaf { get; }
        }

        /// <summary>
        /// Backing field for currentWordLeaf, which holds the first leaf of the word being
        /// formatted, or null between words.
        /// </summary>
        private ParagraphElementLeaf cwl;
        /// <summary>
        /// Every assignment, even of null or of the same leaf, zeroes the per-word width and blank
        /// counters and copies isFormattingFirstElementInLine, so the word accounting always
        /// restarts here.
        /// </summary>
        private ParagraphElementLeaf currentWordLeaf
        {
            get { return cwl; }
            set
            {
                cwl = value;
                currentWordWidth = 0.0;
                currentWordLineWidth = 0.0;
                currentWordBlankCount = 0;
                isFormattingFirstWordInLine = isFormattingFirstElementInLine;
            }
        }

        /// <summary>
        /// X advance of the current word, without the blanks before it; hyphenation subtracts it to
        /// roll the word back.
        /// </summary>
        private double currentWordWidth;
        /// <summary>
        /// Width the current word added to currentLineWidth, including the deferred blanks folded
        /// in before it; GetLineEndLeaf subtracts it when the word moves to the next line.
        /// </summary>
        private double currentWordLineWidth;
        private int currentWordBlankCount;
        private bool isFormattingFirstWordInLine;
        /// <summary>
        /// Consecutive stored lines that ended with a soft hyphen or a '-' character; compared with
        /// the hyphenator's ConsecutiveHyphensLimit, where a limit of zero means no limit.
        /// </summary>
        private int currentConsecutiveHyphenatedLineCount;
        private bool isAnyElementInLineMovedBecauseOfFloatingDrawing;
        private bool isHyphenating;
        /// <summary>
        /// Width of the tentative '-' most recently added while hyphenating, so the next soft
        /// hyphen that fits can take it back out.
        /// </summary>
        private double lastSoftHyphenWidth;
        private double lastSoftHyphenLineWidth;
        private int lastSoftHyphenBlankCount;
        /// <summary>
        /// Selects formatting or rendering behaviour in shared helpers such as StartXPosition,
        /// CurrentWordDistance and GetFieldValue.
        /// </summary>
        private Phase phase;
        private bool addLineNumbers;
        private bool isLineNumberRightToLeft;
        private double lineNumberDistanceFromText;
        private int lineNumberCountBy;
        private bool isPageLevel;
        /// <summary>
        /// True only while Format pushes an empty paragraph past floating drawings, so a frame
        /// collision wraps even on the first element.
        /// </summary>
        private bool movingEmptyParagraph;
        /// <summary>
        /// Sum of word widths in the line without blanks; justification divides the remaining space
        /// by the blank count or leaf count.
        /// </summary>
        private double currentWordsWidth;
        private int currentBlankCount;
        /// <summary>
        /// Line width including deferred blanks; rendering uses it to place aligned lines.
        /// </summary>
        private double currentLineWidth;
        private bool isFirstLine;
        private bool isLastLine;
        private VerticalLineInfo currentVerticalInfo;
        private Area formattingArea;
        private double currentYPosition;
        private double currentXPosition;
        private ParagraphElementLeaf currentLeaf;
        private ParagraphElementLeaf startLeaf;
        private ParagraphElementLeaf endLeaf;
        /// <summary>
        /// Set by tabs in justified paragraphs and by numeric fields, whose widths can differ at
        /// render time; copied into the stored LineInfo so Render re-measures that line.
        /// </summary>
        private bool reMeasureLine;
        private bool isReMeasuringLine;
        private double minWidth;
        private IDictionary<DrawingObject, FormattedDrawingObject> inlineDrawings;
        /// <summary>
        /// One offset per tab in the line, in order; formatting appends them and rendering consumes
        /// them through tabIdx.
        /// </summary>
        private IList<TabOffset> tabOffsets;
        /// <summary>
        /// The last custom tab of the line; justification only stretches content after it.
        /// </summary>
        private Character lastTab;
        private bool lastTabPassed;
        private double lastTabPosition;
        private bool clipLines;
        /// <summary>
        /// True when the area width is double.MaxValue; formatting then also collects minimum and
        /// maximum widths including indents.
        /// </summary>
        private bool isMinMaxMode;
        private double listItemWidth;
        private double minWidthWithIndent;
        private double maxLineWidthWithIndent;
        private bool isFormattingFirstElementInLine;
        private bool isHandlingList;
        /// <summary>
        /// True when the previous line ended on a blank that did not fit, so that blank, now first
        /// on this line, takes no space.
        /// </summary>
        private bool isFirstBlankFromPreviousEnd;
        private bool isCurrentLastBlankAtEnd;
        private bool isRenderingRightToLeft;
        /// <summary>
        /// Lets IgnoreHorizontalGrowth report false while a tab probe measures the segment after
        /// the tab.
        /// </summary>
        private bool isProbingAfterTab;
        private IFloatingDrawingsContainer floatingDrawingsContainer;
        private int currentPage;
        /// <summary>
        /// While true, floating drawings are passed over with Continue instead of being placed.
        /// </summary>
        private bool probe;
        private int tabIdx;
        private Hyperlink currentHyperlink;
        private Rect hyperlinkRect;
        /// <summary>
        /// Blank widths seen since the last word; they join the line width only when a word
        /// follows, so trailing blanks never widen a line.
        /// </summary>
        private double savedBlankWidth;
        /// <summary>
        /// Width of the most recent single blank, used to turn savedBlankWidth back into a blank
        /// count.
        /// </summary>
        private double lastBlankWidth;
        private Win32Font cachedDefaultFont;
        private Pen currentUnderlinePen;
        private bool currentUnderlineIsDouble;
        private double currentUnderlineYOffset;
        private double currentUnderlineXStart;
        private double currentUnderlineBaselinePosition;
        /// <summary>
        /// Shrink-to-fit scale of the current line, set in RenderLine and applied by MeasureString
        /// and the font resizing.
        /// </summary>
        private double currentFontScale = 1.0;
        /// <summary>
        /// Floating drawings placed while formatting the current line, removed from the container
        /// again if the line moves to a new area.
        /// </summary>
        private List<FormattedDrawingObject> lineFloatingDrawings = new List<FormattedDrawingObject>();

        /// <summary>
        /// Ignore: the leaf took no space. Continue: it was placed. NewLine: the line ends before
        /// it. NewLineBecauseOfFrame: a floating drawing blocks the rest of the line. NewArea: no
        /// room is left. NeedsReformatting: a drawing was placed above content already laid out.
        /// </summary>
        public enum FormatResult
        {
            Ignore, Continue, NewLine, NewLineBecauseOfFrame, NewArea, NeedsReformatting
        }

        private enum Phase
        {
            Formatting, Rendering
        }
        /// <summary>
        /// Gets <see cref="LayoutInfo"/> when nothing has been rendered yet.
        /// </summary>
        /// <remarks>
        /// Space before, space after and border space are considered.
        /// </remarks>
        public override LayoutInfo InitialLayoutInfo
        {
            get
            {
                // Matches what FinishLayoutInfo sets for a paragraph that both starts and ends in
                // one area.
                return new LayoutInfo
                {
                    PageColumnBreak = DocumentElement.Format.PageBreakBefore ? BlockBreakType.PageBreak : BlockBreakType.None,
                    MarginTop = DocumentElement.SpaceBefore,
                    BorderSpaceTop = DocumentElement.BorderSpaceBefore,
                    MarginBottom = DocumentElement.SpaceAfter,
                    BorderSpaceBottom = DocumentElement.BorderSpaceAfter,
                    KeepTogether = DocumentElement.Format.KeepTogether,
                    KeepWithNext = DocumentElement.Format.KeepWithNext
                };
            }
        }

        /// <summary>
        /// Initializes the instance for the formatting phase.
        /// </summary>
        protected override void InitializeFormatter(IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            // Kept for frame collision checks and floating drawing placement during Format.
            this.floatingDrawingsContainer = floatingDrawingsContainer;
            var parent = DocumentElement.ParentCollection.Container;
            // Paragraphs directly in a section or header/footer are page level; rendering then
            // records text column bounds on the page info.
            isPageLevel = parent is Section || parent is HeaderFooter;
            // A fresh render info starts the formatting with no stored lines; widow control and
            // hyphen suppression are copied so later parts can read them.
            RenderInfo = new ParagraphRenderInfo(DocumentElement)
            {
                FormatInfo =
                {
                    widowControl = DocumentElement.Format.WidowControl,
                    suppressAutoHyphens = DocumentElement.Format.SuppressAutoHyphens
                }
            };
        }

        /// <summary>
        /// Initializes the instance for the rendering phase.
        /// </summary>
        protected override void InitializeRenderer(IFloatingDrawingsContainer floatingDrawingsContainer,
            IFloatingDrawingsContainer rootFloatingDrawingsContainer)
        {
            this.floatingDrawingsContainer = floatingDrawingsContainer;
            var parent = DocumentElement.ParentCollection.Container;
            isPageLevel = parent is Section || parent is HeaderFooter;

            // Line numbering settings are read only for paragraphs whose container is a Section;
            // for header/footer paragraphs these fields are left unchanged.
            if (isPageLevel)
            {
                if (parent is Section section)
                {
                    var pageSetup = section.PageSetup;
                    addLineNumbers = pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.None;
                    isLineNumberRightToLeft = pageSetup.RightToLeft;
                    lineNumberDistanceFromText = pageSetup.LineNumberDistanceFromText;
                    lineNumberCountBy = pageSetup.LineNumberCountBy;
                }
            }
        }

        /// <summary>
        /// Renders the paragraph.
        /// </summary>
        public override void Render(DrawingContext drawingContext)
        {
            // CurrentPageInfo reads this page while rendering.
            currentPage = drawingContext.PageNumber;

            // Must come first: it sets the phase, the first-line flag, the start y and the inline
            // drawing cache that every later step reads.
            InitRendering();

            int outlineLevel = (int)DocumentElement.Format.OutlineLevel;
            // Only outline levels of 1 or more become bookmarks, and only when the drawing context
            // requests heading bookmarks.
            if (outlineLevel >= 1 && drawingContext.CreateBookmarksUsingHeadings)
            {
                drawingContext.AddBookmark(outlineLevel, GetOutlineTitle());
            }

            // Shading and borders are drawn before the text so the text is painted over them.
            RenderShading(drawingContext);
            RenderBorders(drawingContext);

            var formatInfo = RenderInfo.FormatInfo;

            for (int i = 0; i < formatInfo.LineCount; i++)
            {
                var lineInfo = formatInfo.GetLineInfo(i);
                // BottomBorderOffset and ShouldJustifyLine read this in the rendering phase.
                isLastLine = i == formatInfo.LineCount - 1;
                // CurrentWordDistance and LeafSpacing treat a non-zero value as the x after the
                // last tab, so it must not leak into the next line.
                lastTabPosition = 0;

                if (lineInfo.reMeasureLine)
                {
                    // The re-measured info is used only for this render; the stored line keeps its
                    // formatting-time values.
                    lineInfo = ReMeasureLine(lineInfo);
                }

                RenderLine(drawingContext, lineInfo);
            }

            DocumentRenderer.ProgressTracker?.TasksCompleted(26);
        }

        internal string GetFieldValue(NumericFieldBase field)
        {
            // Passes true only in the rendering phase, so a field's value can differ between
            // formatting and rendering.
            return field.GetValue(phase == Phase.Rendering, FieldInfos, DocumentRenderer.FormattedDocument);
        }

        /// <summary>
        /// Builds the bookmark title from the list marker text and then the paragraph text;
        /// drawings and other leaves contribute nothing.
        /// </summary>
        string GetOutlineTitle()
        {
            string title = "";
            // Starts true so leading blanks, tabs and breaks are dropped; after any text a run of
            // them collapses into one space.
            bool ignoreBlank = true;

            void AppendToTitle(ParagraphElements elements)
            {
                for (ParagraphElementLeaf leaf = elements.GetFirstLeaf(); leaf != null; leaf = leaf.GetNextLeaf())
                {
                    if (!ignoreBlank && (IsBlank(leaf) || IsTab(leaf) || IsLineBreak(leaf)))
                    {
                        title += " ";
                        ignoreBlank = true;
                    }
                    else if (leaf is Text text)
                    {
                        title += text.Content;
                        ignoreBlank = false;
                    }
                    else if (leaf is NumericFieldBase field)
                    {
                        title += GetFieldValue(field);
                        ignoreBlank = false;
                    }

                    // Over 254 characters the title is cut to 251 plus "...", giving exactly 254;
                    // the break ends only the current AppendToTitle loop, so paragraph text after
                    // a long marker is appended and cut again on its first leaf.
                    if (title.Length > 254)
                    {
                        title = title.Remove(251) + "...";
                        break;
                    }
                }
            }

            if (DocumentElement.ListItem != null)
            {
                AppendToTitle(DocumentElement.ListItem.Elements);
            }

            AppendToTitle(DocumentElement.Elements);

            return title;
        }

        private FormatResult FormatTab(Character tab)
        {
            // Tab widths in justified lines depend on render-time widths, so the line is
            // re-measured before drawing.
            if (DocumentElement.Format.Alignment == ParagraphAlignment.Justify)
            {
                reMeasureLine = true;
            }

            TabStop? tabStop;

            // automatic tab stop
            if (GetNextTabStop(out tabStop))
            {
                tab.Skip = true;
                return FormatResult.Continue;
            }

            // No stop is left before the right edge: with wrapping the tab moves to a new line, or
            // to a new area when even this line's height no longer fits.
            if (WrapText && !tabStop.HasValue)
            {
                if (GetFormattingAreaFittingRect(CalcCurrentVerticalInfo(false).Height + BottomBorderOffset) == null)
                {
                    return FormatResult.NewArea;
                }
                return FormatResult.NewLine;
            }

            // custom tab stop
            if (tabStop.HasValue)
            {
                var tabWidth = tabStop.Value;

                var notFitting = false;
                var previousXPosition = currentXPosition;

                // The probe returns the x where text after the tab starts and reports whether that
                // text fits at all.
                currentXPosition = tabWidth.Alignment == TabAlignment.Decimal ?
                    ProbeAfterDecimalAlignedTab(tabWidth.Position, out notFitting) : ProbeAfterTab(tabWidth.Position, tabWidth.Alignment, out notFitting);

                // When the following segment does not fit, the tab ends the line instead of taking
                // width.
                if (notFitting && WrapText)
                {
                    if (GetFormattingAreaFittingRect(CalcCurrentVerticalInfo(false).Height + BottomBorderOffset) == null)
                    {
                        return FormatResult.NewArea;
                    }
                    return FormatResult.NewLine;
                }

                // In the rendering phase of a justified paragraph, width before the last tab is
                // not counted, so justification only spreads space after it.
                if (!IgnoreHorizontalGrowth)
                {
                    currentLineWidth += currentXPosition - previousXPosition;
                }

                // Rendering replays this exact offset for the tab instead of recomputing it.
                tabOffsets.Add(new TabOffset(tabWidth.Leader, currentXPosition - previousXPosition));

                if (currentLeaf != null)
                {
                    // currentLeaf is the tab character itself here, since FormatCharacter passes
                    // the leaf being formatted.
                    lastTab = (Character)currentLeaf;
                }
            }

            return FormatResult.Continue;
        }

        /// <summary>
        /// Same test as IsNewLine further down.
        /// </summary>
        private static bool IsLineBreak(ParagraphElementLeaf leaf)
        {
            return leaf is Character character && character.SymbolName == SymbolName.LineBreak;
        }

        bool IsBlank(ParagraphElementLeaf leaf)
        {
            return leaf is Text text && IsBlank(text);
        }

        /// <summary>
        /// Only a Text leaf holding exactly one space counts as a blank; longer runs of spaces are
        /// formatted as words.
        /// </summary>
        internal bool IsBlank(Text text)
        {
            return text.Content == " ";
        }

        private static bool IsTab(ParagraphElementLeaf leaf)
        {
            // Alignment tabs count as tabs too, so probing and outline titles stop or collapse at
            // them.
            return leaf is Character character && character.SymbolName == SymbolName.Tab || leaf is AlignmentTab;
        }

        /// <summary>
        /// U+00AD, the soft hyphen: invisible unless it ends a line.
        /// </summary>
        private static bool IsSoftHyphen(Text text)
        {
            return text.Content == "\u00AD";
        }

        /// <summary>
        /// U+2011, the non-breaking hyphen, which is drawn and measured as a plain '-'.
        /// </summary>
        private static bool IsNonBreakingHyphen(Text text)
        {
            return text.Content == "\u2011";
        }

        /// <summary>
        /// Returns the position after the tab.
        /// Sets currentLeaf back to its original state.
        /// </summary>
        private double ProbeAfterTab(double tabStopPosition, TabAlignment tabAlignment, out bool notFitting)
        {
            // save fields manipulated in this method to restore after probing
            SaveBeforeProbing(out var currentLeaf,
                              out var currentWordLeaf,
                              out var currentBlankCount,
                              out var currentWordBlankCount,
                              out var currentWordWidth,
                              out var currentWordsWidth,
                              out var currentXPosition,
                              out var currentWordLineWidth,
                              out var currentLineWidth,
                              out var blankWidth,
                              out var singleBlankWidth,
                              out var isLastBlankAtEnd);

            // Makes IgnoreHorizontalGrowth false so the probe measures the whole segment even
            // before the last tab of a justified line.
            isProbingAfterTab = true;
            // Starting value: if the segment does not fit or the stop is already passed, the tab
            // takes zero width.
            double position = this.currentXPosition;
            switch (tabAlignment)
            {
                // Left: the segment is probed from the stop itself, so it is placed only if it
                // fits from there.
                case TabAlignment.Left:
                    this.currentXPosition = formattingArea.X + tabStopPosition;
                    notFitting = ProbeAfterTab();
                    if (!notFitting)
                    {
                        position = formattingArea.X + tabStopPosition;
                    }
                    break;
                // Right: the probe leaves the segment width in currentLineWidth. Example: current
                // x 100, area X 50, stop 200, width 30 → the text ends at 250 and starts at 220.
                case TabAlignment.Right:
                    notFitting = ProbeAfterTab();
                    // If the segment would pass the stop, position stays at the current x and the
                    // tab has no width.
                    if (!notFitting && position + this.currentLineWidth <= formattingArea.X + tabStopPosition)
                    {
                        position = formattingArea.X + tabStopPosition - this.currentLineWidth;
                    }
                    break;
                // Center: the segment is centred on the stop, but if its right half would cross
                // the right indent it is set flush against that edge.
                case TabAlignment.Center:
                    notFitting = ProbeAfterTab();
                    if (!notFitting && position + this.currentLineWidth / 2.0 <= formattingArea.X + tabStopPosition)
                    {
                        var fittingRect = GetFormattingAreaFittingRect(currentVerticalInfo.Height);
                        // cannot fit in formatting area, put to the right edge of formatting area
                        if (formattingArea.X + tabStopPosition + this.currentLineWidth / 2.0 > fittingRect.X + fittingRect.Width - RightIndent)
                        {
                            position = fittingRect.X + fittingRect.Width - RightIndent - this.currentLineWidth;
                        }
                        else
                        {
                            position = formattingArea.X + tabStopPosition - this.currentLineWidth / 2.0;
                        }
                    }
                    break;
                // Decimal stops are handled by ProbeAfterDecimalAlignedTab; other alignments are
                // not expected here.
                default:
                    throw new InvalidOperationException();
            }

            // restore fields manipulated in this method after probing
            RestoreAfterProbing(currentLeaf,
                                currentWordLeaf,
                                currentBlankCount,
                                currentWordBlankCount,
                                currentWordWidth,
                                currentWordsWidth,
                                currentXPosition,
                                currentWordLineWidth,
                                currentLineWidth,
                                blankWidth,
                                singleBlankWidth,
                                isLastBlankAtEnd);

            isProbingAfterTab = false;
            return position;
        }

        /// <summary>
        /// Aligns the decimal separator of the first text after the tab with the stop; currentLeaf
        /// is moved to look ahead and always put back before returning.
        /// </summary>
        private double ProbeAfterDecimalAlignedTab(double tabStopPosition, out bool notFitting)
        {
            notFitting = false;

            var tmpCurrentLeaf = currentLeaf;

            if (IsTab(currentLeaf))
            {
                currentLeaf = currentLeaf.GetNextLeaf();
            }

            // Nothing follows the tab: the result is the current x plus the stop position.
            if (currentLeaf == null)
            {
                currentLeaf = tmpCurrentLeaf;
                return currentXPosition + tabStopPosition;
            }

            var verticalLineInfo = CalcCurrentVerticalInfo(false);
            // do not draw decimal separator if cannot fit it in the formatting area
            if (GetFormattingAreaFittingRect(verticalLineInfo.Height) == null)
            {
                notFitting = true;

                currentLeaf = tmpCurrentLeaf;

                return currentXPosition;
            }

            if (IsPlainText(currentLeaf))
            {
                Text textLeaf = (Text)currentLeaf;
                string text = textLeaf.Content;

                // Uses the document's decimal separator when set, otherwise the current culture's,
                // and takes its last occurrence in the text.
                var decimalSeparatorIndex = textLeaf.Content.LastIndexOf(DocumentElement.GetAncestor<Document>().DecimalSeparator ?? CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator);
                // Index 0 or no separator falls through to right alignment of the whole segment.
                if (decimalSeparatorIndex > 0)
                {
                    text = text.Substring(0, decimalSeparatorIndex);

                    double textWidth = MeasureString(text);
                    double textWidthAfterDecimalSeparator = MeasureString(textLeaf.Content.Substring(decimalSeparatorIndex));

                    // Only the text before the separator is tested against the right edge of the
                    // area, with Tolerance.
                    notFitting = currentXPosition + textWidth >= formattingArea.X + formattingArea.Width + Tolerance;
                    currentLeaf = tmpCurrentLeaf;
                    // The separator lands on the stop, shifted left by how far the text after it
                    // would pass the area width, and never left of the current x. Example: area X
                    // 0, width 300, stop 280, widths 40 before and 30 after: overflow 10, so the
                    // start is 230.
                    return notFitting ? currentXPosition : Math.Max(formattingArea.X + tabStopPosition - textWidth - Math.Max(tabStopPosition + textWidthAfterDecimalSeparator - formattingArea.Width, 0), currentXPosition);
                }
            }

            currentLeaf = tmpCurrentLeaf;
            return ProbeAfterTab(tabStopPosition, TabAlignment.Right, out notFitting);
        }

        /// <summary>
        /// Copies the twelve fields a probe changes; RestoreAfterProbing writes them back.
        /// isFormattingFirstWordInLine is not among them.
        /// </summary>
        private void SaveBeforeProbing(out ParagraphElementLeaf leaf,
            out ParagraphElementLeaf wordLeaf,
            out int blankCount,
            out int wordBlankCount,
            out double wordWidth,
            out double wordsWidth,
            out double xPosition,
            out double wordLineWidth,
            out double lineWidth,
            out double blankWidth,
            out double singleBlankWidth,
            out bool isLastBlankAtEnd)
        {
            leaf = currentLeaf;
            wordLeaf = currentWordLeaf;
            blankCount = currentBlankCount;
            wordBlankCount = currentWordBlankCount;
            wordWidth = currentWordWidth;
            xPosition = currentXPosition;
            wordLineWidth = currentWordLineWidth;
            lineWidth = currentLineWidth;
            wordsWidth = currentWordsWidth;
            blankWidth = savedBlankWidth;
            singleBlankWidth = lastBlankWidth;
            isLastBlankAtEnd = isCurrentLastBlankAtEnd;
        }

        private void RestoreAfterProbing(ParagraphElementLeaf leaf,
            ParagraphElementLeaf wordLeaf,
            int blankCount,
            int wordBlankCount,
            double wordWidth,
            double wordsWidth,
            double xPosition,
            double wordLineWidth,
            double lineWidth,
            double blankWidth,
            double singleBlankWidth,
            bool isLastBlankAtEnd)
        {
            // currentWordLeaf is restored before the word counters on purpose: its setter zeroes
            // them, and the assignments after it put the saved values back.
            currentLeaf = leaf;
            currentWordLeaf = wordLeaf;
            currentBlankCount = blankCount;
            currentWordBlankCount = wordBlankCount;
            currentWordWidth = wordWidth;
            currentXPosition = xPosition;
            currentWordLineWidth = wordLineWidth;
            currentLineWidth = lineWidth;
            currentWordsWidth = wordsWidth;
            savedBlankWidth = blankWidth;
            lastBlankWidth = singleBlankWidth;
            isCurrentLastBlankAtEnd = isLastBlankAtEnd;
        }

        /// <summary>
        /// Formats the elements after the tab up to the next tab or line break and measures their width.
        /// Returns true if no word-like element was found but content follows after blanks.
        /// </summary>
        private bool ProbeAfterTab()
        {
            probe = true;
            currentLineWidth = 0.0;
            currentBlankCount = 0;
            savedBlankWidth = 0.0;

            // Starts on the leaf after the tab when called on the tab itself.
            if (currentLeaf != null && IsTab(currentLeaf))
            {
                currentLeaf = currentLeaf.GetNextLeaf();
            }

            bool storedWordOrDrawingObject = false;

            // Local copy; formatting in the loop clears the first-element flag, and the real value
            // must survive the probe.
            bool isFormattingFirstElementInLine = this.isFormattingFirstElementInLine;

            while (currentLeaf != null && !IsLineBreak(currentLeaf) && !IsTab(currentLeaf))
            {
                FormatResult result = currentLeaf.Format(this);
                // Stops at the first leaf that would not be placed, such as a word that overflows
                // the line.
                if (result != FormatResult.Continue && result != FormatResult.Ignore)
                {
                    break;
                }

                storedWordOrDrawingObject = storedWordOrDrawingObject || IsWordLikeElement(currentLeaf);
                currentLeaf = currentLeaf.GetNextLeaf();

                if (result == FormatResult.Continue)
                {
                    this.isFormattingFirstElementInLine = false;
                }
            }

            this.isFormattingFirstElementInLine = isFormattingFirstElementInLine;

            probe = false;

            // Any word-like leaf placed means the segment fits. The later branches return true
            // only when the probe stopped on something other than the end, a break or a tab, and
            // no word was placed; after blanks that still requires some leaf to follow.
            if (storedWordOrDrawingObject)
            {
                return false;
            }
            else
            {
                if (currentLeaf == null)
                {
                    return false;
                }
                else if (IsLineBreak(currentLeaf))
                {
                    return false;
                }
                else if (IsTab(currentLeaf))
                {
                    return false;
                }
                else if (IsBlank(currentLeaf))
                {
                    do
                    {
                        currentLeaf = currentLeaf.GetNextLeaf();
                        if (currentLeaf == null)
                        {
                            return false;
                        }
                    } while (IsBlank(currentLeaf));

                    return true;
                }
                else
                {
                    // Otherwise we either have a text or a drawing object.
                    return true;
                }
            }
        }

        /// <summary>
        /// Tries to obtain the next tab stop.
        /// </summary>
        /// <param name="outTabStop">The known tab stop.</param>
        /// <returns>True, if the automatic tab stop should be used, false otherwise.</returns>
        private bool GetNextTabStop(out TabStop? outTabStop)
        {
            var format = DocumentElement.Format;

            TabStop? customTabStop = null;
            // Local that shadows the field: the last custom stop already passed, so default stops
            // at or before it are not used.
            double lastTabPosition = 0;

            // search for first customTabStop after the current location
            foreach (var tabStop in format.TabStops)
            {
                // Stops are in area-relative units, so they are shifted by formattingArea.X before
                // comparing with the x; Tolerance keeps a stop at the current x from counting.
                if (tabStop.Position + formattingArea.X > currentXPosition + Tolerance)
                {
                    // fit the position to the formatting area length (Word 2003 puts the tab to the very right)
                    customTabStop = tabStop.Position > formattingArea.Width - RightIndent + Tolerance
                        ? new TabStop(formattingArea.Width - RightIndent, tabStop.Alignment, tabStop.Leader)
                        : tabStop;
                    break;
                }

                lastTabPosition = tabStop.Position;
            }

            // look at automatic tab stop
            double firstLineIndentNeg = -format.FirstLineIndent;
            double leftIndent = format.GetLeftIndent(FieldInfos.displayPageNr);

            // Hanging indent stop: only on the first line, outside list handling, while x is still
            // inside the hanging part. Example: left indent 36 and first-line indent -18 give a
            // stop at 54, minus FirstTabClearPosition for the line's first tab.
            if (CheckAutomaticTabStop(firstLineIndentNeg, leftIndent, customTabStop)
                && isFirstLine && currentXPosition - StartXPosition + Tolerance < firstLineIndentNeg)
            {
                outTabStop = new TabStop(leftIndent + firstLineIndentNeg - (tabOffsets.Count == 0 ? format.FirstTabClearPosition : 0.0));
                return false;
            }

            // there was a customTabStop found
            if (customTabStop.HasValue)
            {
                outTabStop = customTabStop;
                return false;
            }

            var document = DocumentElement.GetAncestor<Document>();

            double defaultTabStop;

            if (document.HasDefaultTabStop)
            {
                defaultTabStop = document.DefaultTabStop;
            }
            else
            {
                defaultTabStop = 35.43307086614173;
            }

            // use default tab stop
            for (double tabStopPosition = defaultTabStop; tabStopPosition <= formattingArea.Width - RightIndent; tabStopPosition += defaultTabStop)
            {
                if (tabStopPosition > lastTabPosition && tabStopPosition + formattingArea.X > currentXPosition + Tolerance)
                {
                    outTabStop = new TabStop(tabStopPosition);
                    return false;
                }

                // A zero default stop would never advance the loop, so the first pass returns true
                // and the caller skips the tab.
                if (defaultTabStop == 0)
                {
                    // avoid deadlock
                    outTabStop = null;
                    return true;
                }
            }

            // No stop left on the line; FormatTab then wraps, or continues without width when
            // wrapping is off.
            outTabStop = null;
            return false;
        }

        /// <summary>
        /// The parameter called firstLineIndent receives the negated first-line indent from
        /// GetNextTabStop.
        /// </summary>
        private bool CheckAutomaticTabStop(double firstLineIndent, double leftIndent, TabStop? customTabStop)
        {
            return !isHandlingList
                   && firstLineIndent > 0
                   && (!customTabStop.HasValue || customTabStop.Value.Position > firstLineIndent + leftIndent);
        }

        /// <summary>
        /// Page info for currentPage, which Format and Render set at their start.
        /// </summary>
        private PageInfo CurrentPageInfo
        {
            get
            {
                return DocumentRenderer.FormattedDocument.GetPageInfo(currentPage);
            }
        }

        /// <summary>
        /// Formatting starts at the indented left edge of the area at the current y. Rendering
        /// places the line by alignment and direction from currentLineWidth, which must therefore
        /// be set first.
        /// </summary>
        private double StartXPosition
        {
            get
            {
                if (phase == Phase.Formatting)
                {
                    return GetFormattingAreaFittingRect(currentVerticalInfo.Height).X + LeftIndent;
                }

                // In big tables the formatting area could be offsetted.
                var contentArea = RenderInfo.LayoutInfo.ContentArea;
                // The fitting rectangle at this y and height replaces the content area when one
                // exists.
                var fittingRect = contentArea.GetFittingRect(currentYPosition, currentVerticalInfo.Height);
                if (fittingRect != null)
                {
                    contentArea = fittingRect;
                }

                if (DocumentElement.Format.RightToLeft)
                {
                    return CalculateStartPositionForRightToLeftLine(contentArea);
                }

                return CalculateStartPositionForLeftToRightLine(contentArea);
            }
        }

        /// <summary>
        /// Returns where a left-to-right line starts for the paragraph alignment; left and
        /// justified lines simply start at the left indent.
        /// </summary>
        private double CalculateStartPositionForLeftToRightLine(Area contentArea)
        {
            double startXPosition = contentArea.X;

            double currentLineWidth = this.currentLineWidth;

            // adjust line width for list alignent
            if (isFirstLine)
            {
                var listItem = DocumentElement.ListItem;
                if (listItem != null)
                {
                    double listItemWidth = RenderInfo.FormatInfo.ListItemWidth;
                    switch (listItem.Alignment)
                    {
                        case ParagraphAlignment.Left:
                            currentLineWidth += listItemWidth;
                            break;
                        case ParagraphAlignment.Center:
                            currentLineWidth += listItemWidth / 2;
                            break;
                    }
                }
            }

            switch (DocumentElement.Format.Alignment)
            {
                case ParagraphAlignment.Left:
                case ParagraphAlignment.Justify:
                    return startXPosition + LeftIndent;

                case ParagraphAlignment.Right:
                    Rect contentMaxRect = GetMaxRect(contentArea, this.currentLineWidth);
                    currentLineWidth += RightIndent;

                    if (contentMaxRect.Width > currentLineWidth)
                    {
                        // Text can be wrapped into a frame
                        return contentMaxRect.Right - currentLineWidth - Tolerance;
                    }

                    return startXPosition;

                case ParagraphAlignment.Center:
                    Rect centerMaxRect = GetMaxRect(contentArea, this.currentLineWidth);
                    if (LeftIndent + currentLineWidth + RightIndent >= centerMaxRect.Width)
                    {
                        // Text cannot be wrapped into a frame
                        return startXPosition + LeftIndent;
                    }

                    return centerMaxRect.X + (centerMaxRect.Width + LeftIndent - RightIndent - currentLineWidth) / 2;
            }

            throw new InvalidOperationException();
        }

        /// <summary>
        /// Returns the right-hand start x of a right-to-left line, from which rendering moves left;
        /// LeftIndent is applied on the right side.
        /// </summary>
        private double CalculateStartPositionForRightToLeftLine(Area contentArea)
        {
            double startXPosition = contentArea.X;

            double currentLineWidth = this.currentLineWidth;

            // adjust line width for list alignent
            if (isFirstLine)
            {
                var listItem = DocumentElement.ListItem;
                if (listItem != null)
                {
                    double listItemWidth = RenderInfo.FormatInfo.ListItemWidth;
                    switch (listItem.Alignment)
                    {
                        case ParagraphAlignment.Left:
                            currentLineWidth += listItemWidth;
                            break;
                        case ParagraphAlignment.Center:
                            currentLineWidth += listItemWidth / 2;
                            break;
                    }
                }
            }

            switch (DocumentElement.Format.Alignment)
            {
                case ParagraphAlignment.Right:
                case ParagraphAlignment.Justify:
                    // Right and justified lines start at the right edge minus the indent; a line
                    // wider than the area pushes that edge out.
                    return contentArea.X + Math.Max(contentArea.Width, currentLineWidth) - LeftIndent;

                case ParagraphAlignment.Left:
                    var contentMaxRect = GetMaxRect(contentArea, this.currentLineWidth);
                    // With the full content width available, a left-aligned RTL line ends at the
                    // right indent, so it starts one line width further right.
                    if (contentMaxRect.Width == contentArea.Width)
                    {
                        // Text cannot be wrapped into a frame.
                        return startXPosition + RightIndent + currentLineWidth;
                    }

                    return contentArea.X + contentArea.Width - LeftIndent;

                case ParagraphAlignment.Center:
                    Rect centerMaxRect = GetMaxRect(contentArea, this.currentLineWidth);
                    // Centred like the LTR case, but the start is the right end of the line, so
                    // the line width is added.
                    if (centerMaxRect.Width == contentArea.Width)
                    {
                        // Text cannot be wrapped into a frame.
                        return centerMaxRect.X + (centerMaxRect.Width + RightIndent - LeftIndent - currentLineWidth) / 2 + currentLineWidth;
                    }

                    return contentArea.X + contentArea.Width - LeftIndent;
            }

            throw new InvalidOperationException();
        }

        /// <summary>
        /// Area narrowed around floating drawings for content of the given width, or the whole area
        /// when there is no container.
        /// </summary>
        private Rect GetMaxRect(Area contentArea, double actualContentWidth)
        {
            var rect = new Rect(contentArea.X, contentArea.Y, contentArea.Width, contentArea.Height);
            if (floatingDrawingsContainer == null)
            {
                return rect;
            }

            return floatingDrawingsContainer.GetMaxRect(ref rect, actualContentWidth);
        }

        /// <summary>
        /// Draws the page's running line count beside the text; the count grows for every rendered
        /// line of a numbered paragraph, but is drawn only on multiples of lineNumberCountBy.
        /// </summary>
        private void RenderLineNumber(DrawingContext drawingContext)
        {
            if (addLineNumbers && !DocumentElement.Format.SuppressLineNumbers)
            {
                // draw line number
                if (drawingContext.LineNumber % lineNumberCountBy == 0)
                {
                    var number = drawingContext.LineNumber.ToString(CultureInfo.InvariantCulture);
                    Win32Font font = DocumentRenderer.DefaultWin32Font;

                    // A distance of zero falls back to 20.
                    double distanceFromText = lineNumberDistanceFromText == 0 ? 20 : lineNumberDistanceFromText;

                    // Left-to-right pages place the number so it ends that distance left of the
                    // content; right-to-left pages start it that distance right of the content.
                    double x = !isLineNumberRightToLeft
                        ? RenderInfo.LayoutInfo.ContentArea.X - distanceFromText - DocumentRenderer.MeasuringContext.MeasureString(number, font).Width
                        : RenderInfo.LayoutInfo.ContentArea.X + RenderInfo.LayoutInfo.ContentArea.Width + distanceFromText;

                    drawingContext.DrawString(number, font, DocumentRenderer.Document.DefaultFont.Color, new Rect(x, CurrentBaselinePosition, 0, 0), StringFormat.Default);
                }

                drawingContext.LineNumber++;
            }
        }


        /// <summary>
        /// Loads one stored line into the shared rendering state and draws its list marker, text
        /// and decorations, then moves y down by the line height.
        /// </summary>
        private void RenderLine(DrawingContext drawingContext, LineInfo lineInfo)
        {
            // Lines are clipped when exact or reduced line spacing is on, or when the baseline
            // lies below the line height; the Push is paired with the Pop at the end.
            bool needClipping = clipLines ? true : lineInfo.vertical.Baseline > lineInfo.vertical.Height;
            if (needClipping)
            {
                drawingContext.Push();
                drawingContext.IntersectClip(new Rect(Math.Min(StartXPosition, this.RenderInfo.LayoutInfo.ContentArea.X),
                    currentYPosition, this.RenderInfo.LayoutInfo.ContentArea.Width, lineInfo.vertical.Height));
            }

            currentVerticalInfo = lineInfo.vertical;
            currentLeaf = lineInfo.startLeaf;
            startLeaf = lineInfo.startLeaf;
            endLeaf = lineInfo.endLeaf;
            currentBlankCount = lineInfo.blankCount;
            // Sets currentFontScale before any measuring and before StartXPosition, which reads
            // currentLineWidth, on the next lines.
            currentLineWidth = AdjustShrinkToFitLineWidth(lineInfo.lineWidth, out currentFontScale);
            currentWordsWidth = lineInfo.wordsWidth;
            currentXPosition = StartXPosition;
            tabOffsets = lineInfo.tabOffsets;
            // A line without a custom tab counts as already past its last tab, so justification
            // applies to all of it.
            lastTabPassed = lineInfo.lastTab == null;
            lastTab = lineInfo.lastTab;
            isFirstBlankFromPreviousEnd = lineInfo.isFirstBlankFromPreviousEnd;
            // NextTabOffset consumes the line's offsets from the first one again.
            tabIdx = 0;

            RenderLineNumber(drawingContext);

            // Only the paragraph's first line carries the list marker.
            if (isFirstLine)
            {
                RenderListItem(drawingContext);
            }

            // Any right-to-left text needs grouping by direction, even in a left-to-right
            // paragraph.
            if (DocumentElement.Format.RightToLeft || DocumentElement.ContainsRtlText)
            {
                RenderLineContentAsBidiText(drawingContext, lineInfo);
            }
            else
            {
                RenderLineContentAsLtrText(drawingContext, lineInfo);
            }

            currentYPosition += lineInfo.vertical.Height;
            isFirstLine = false;

            if (needClipping)
            {
                drawingContext.Pop();
            }
        }

        /// <summary>
        /// Renders the leaves from the line's start through its end leaf inclusive; stop is read
        /// before currentLeaf advances.
        /// </summary>
        private void RenderLineContentAsLtrText(DrawingContext drawingContext, LineInfo lineInfo)
        {
            while (currentLeaf != null)
            {
                bool stop = currentLeaf == lineInfo.endLeaf;

                // Set before rendering the last tab, so spacing after it is justified.
                if (currentLeaf == lineInfo.lastTab)
                {
                    lastTabPassed = true;
                }

                currentLeaf.Render(this, drawingContext);
                currentLeaf = currentLeaf.GetNextLeaf();

                if (stop)
                {
                    break;
                }
            }
        }

        /// <summary>
        /// Renders each direction run in order, jumping x over runs that go against the paragraph
        /// so they read in their own direction. Example: RTL paragraph at x 500 with an LTR run of
        /// width 80: x drops to 420, the run is drawn rightward back to 500, then x drops to 420
        /// again.
        /// </summary>
        private void RenderLineContentAsBidiText(DrawingContext drawingContext, LineInfo lineInfo)
        {
            foreach (var group in CreateBidiRenderingGroups(lineInfo))
            {
                if (DocumentElement.Format.RightToLeft)
                {
                    if (group.RightToLeft)
                    {
                        isRenderingRightToLeft = true;
                        RenderMultipleElements(drawingContext, lineInfo, group.ElementCount);
                    }
                    else
                    {
                        // Underlines and hyperlinks are closed before a direction change because
                        // their rectangles assume one direction.
                        PreDirectionSwitch(drawingContext);

                        isRenderingRightToLeft = false;
                        currentXPosition -= group.Width;

                        RenderMultipleElements(drawingContext, lineInfo, group.ElementCount);

                        PreDirectionSwitch(drawingContext);

                        currentXPosition -= group.Width;
                    }
                }
                else
                {
                    if (group.RightToLeft)
                    {
                        PreDirectionSwitch(drawingContext);

                        isRenderingRightToLeft = true;
                        currentXPosition += group.Width;

                        RenderMultipleElements(drawingContext, lineInfo, group.ElementCount);
                        PreDirectionSwitch(drawingContext);

                        currentXPosition += group.Width;
                    }
                    else
                    {
                        isRenderingRightToLeft = false;
                        RenderMultipleElements(drawingContext, lineInfo, group.ElementCount);
                    }
                }
            }
        }

        /// <summary>
        /// Ends any open underline and hyperlink at the current x so the next run starts them
        /// afresh.
        /// </summary>
        private void PreDirectionSwitch(DrawingContext drawingContext)
        {
            if (!currentUnderlinePen.IsEmpty)
            {
                EndUnderline(drawingContext, currentXPosition);
            }

            if (currentHyperlink != null)
            {
                EndHyperlink(drawingContext, currentXPosition, currentYPosition + currentVerticalInfo.Height);
                currentHyperlink = null;
            }
        }

        /// <summary>
        /// Renders exactly count leaves from currentLeaf; the counts come from
        /// CreateBidiRenderingGroups over the same leaves.
        /// </summary>
        private void RenderMultipleElements(DrawingContext drawingContext, LineInfo lineInfo, int count)
        {
            for (int i = 0; i < count; i++)
            {
                if (currentLeaf == lineInfo.lastTab)
                {
                    lastTabPassed = true;
                }

                currentLeaf.Render(this, drawingContext);
                currentLeaf = currentLeaf.GetNextLeaf();
            }
        }

        /// <summary>
        /// Measures every leaf of the line with the render-time font, since measuring reads
        /// currentLeaf, then groups them by direction; endLeaf and formattingArea stay set to this
        /// line.
        /// </summary>
        private List<BidiGroup> CreateBidiRenderingGroups(LineInfo lineInfo)
        {
            // save fields manipulated in this method to restore after probing
            SaveBeforeProbing(out var currentLeaf,
                              out var currentWordLeaf,
                              out var currentBlankCount,
                              out var currentWordBlankCount,
                              out var currentWordWidth,
                              out var currentWordsWidth,
                              out var currentXPosition,
                              out var currentWordLineWidth,
                              out var currentLineWidth,
                              out var blankWidth,
                              out var singleBlankWidth,
                              out var isLastBlankAtEnd);

            this.currentLeaf = lineInfo.startLeaf;
            this.endLeaf = lineInfo.endLeaf;
            formattingArea = RenderInfo.LayoutInfo.ContentArea;

            var elements = new List<BidiElement>();

            while (this.currentLeaf != null)
            {
                elements.Add(new BidiElement(DetermineElementBidiClass(this.currentLeaf), this.currentLeaf.MeasureWidth(this), this.currentLeaf));
                this.currentLeaf = this.currentLeaf == lineInfo.endLeaf ? null : this.currentLeaf.GetNextLeaf();
            }

            // restore fields manipulated in this method after probing
            RestoreAfterProbing(currentLeaf,
                                currentWordLeaf,
                                currentBlankCount,
                                currentWordBlankCount,
                                currentWordWidth,
                                currentWordsWidth,
                                currentXPosition,
                                currentWordLineWidth,
                                currentLineWidth,
                                blankWidth,
                                singleBlankWidth,
                                isLastBlankAtEnd);

            return CreateBidiRenderingGroups(elements, DocumentElement.Format.RightToLeft);
        }

        /// <summary>
        /// Splits the elements into direction runs: strong classes decide, numbers and separators
        /// follow their own rules, and neutrals lean on the next strong class or the paragraph
        /// direction. Example: RTL paragraph with L, neutral, R gives an LTR run of 1 and an RTL
        /// run of 2.
        /// </summary>
        private static List<BidiGroup> CreateBidiRenderingGroups(List<BidiElement> elements, bool paragraphRightToLeft)
        {
            var groups = new List<BidiGroup>();

            if (elements.Count == 0)
            {
                return groups;
            }

            // The first run takes the direction of the first strong class anywhere in the line, or
            // the paragraph's when there is none.
            var closestBidiClass = FindTheClosestFittingBidiClass(
                elements, -1,
                true,
                BidiClass.LeftToRight,
                BidiClass.RightToLeft,
                BidiClass.ArabicLetter);

            var currentGroup = new BidiGroup(closestBidiClass.HasValue ? closestBidiClass != BidiClass.LeftToRight : paragraphRightToLeft);
            groups.Add(currentGroup);

            for (int i = 0; i < elements.Count; i++)
            {
                var currentElement = elements[i];
                var currentElementBidiClass = currentElement.BidiClass;

                if (currentGroup.RightToLeft && (currentElementBidiClass == BidiClass.ArabicLetter || currentElementBidiClass == BidiClass.RightToLeft) ||
                    !currentGroup.RightToLeft && currentElementBidiClass == BidiClass.LeftToRight)
                {
                    // no (direction) change
                    currentGroup.Add(currentElement);
                    continue;
                }

                if (currentGroup.RightToLeft && currentElementBidiClass == BidiClass.LeftToRight ||
                    !currentGroup.RightToLeft && (currentElementBidiClass == BidiClass.ArabicLetter || currentElementBidiClass == BidiClass.RightToLeft))
                {
                    // definitely change, and new group will be needed for the current element
                    currentGroup = new BidiGroup(currentElementBidiClass == BidiClass.ArabicLetter || currentElementBidiClass == BidiClass.RightToLeft);
                    currentGroup.Add(currentElement);
                    groups.Add(currentGroup);
                    continue;
                }

                // Numbers join LTR runs; inside an RTL run they open a new LTR run.
                if (currentElementBidiClass == BidiClass.EuropeanNumber || currentElementBidiClass == BidiClass.ArabicNumber)
                {
                    // number found, special rule:
                    // numbers are displayed as LTR text in LTR context and as they are in RTL context
                    if (!currentGroup.RightToLeft)
                    {
                        currentGroup.Add(currentElement);
                    }
                    else
                    {
                        // otherwise new LTR group is needed for the number
                        currentGroup = new BidiGroup(false);
                        currentGroup.Add(currentElement);
                        groups.Add(currentGroup);
                    }

                    continue;
                }

                // A separator between two numbers stays in the current run.
                if (currentElementBidiClass == BidiClass.CommonSeparator && i > 0)
                {
                    var prevElementBidiClass = elements[i - 1].BidiClass;

                    if (prevElementBidiClass == BidiClass.EuropeanNumber || prevElementBidiClass == BidiClass.ArabicNumber)
                    {
                        if (i + 1 < elements.Count)
                        {
                            var nextElementBidiClass = elements[i + 1].BidiClass;

                            if (nextElementBidiClass == BidiClass.EuropeanNumber || nextElementBidiClass == BidiClass.ArabicNumber)
                            {
                                // common seperator preceded and followed by an EN/AN, inherit
                                currentGroup.Add(currentElement);
                                continue;
                            }
                        }
                    }
                }

                // A terminator next to a European number is kept with the number
                // when right-to-left text is found in the line.
                if (currentElementBidiClass == BidiClass.EuropeanTerminator)
                {
                    // Applies only beside a European number and when the two searches from index 1
                    // find a RightToLeft element; the terminator then goes into an LTR run.
                    if (i > 0 && elements[i - 1].BidiClass == BidiClass.EuropeanNumber ||
                        i + 1 < elements.Count && elements[i + 1].BidiClass == BidiClass.EuropeanNumber)
                    {
                        if (FindTheClosestFittingBidiClass(elements, 1, false, BidiClass.RightToLeft, BidiClass.ArabicLetter) == BidiClass.RightToLeft ||
                            FindTheClosestFittingBidiClass(elements, 1, true, BidiClass.RightToLeft, BidiClass.ArabicLetter) == BidiClass.RightToLeft)
                        {
                            // inherit the direction of the element
                            if (currentGroup.RightToLeft)
                            {
                                currentGroup = new BidiGroup(false);
                                currentGroup.Add(currentElement);
                                groups.Add(currentGroup);
                            }
                            else
                            {
                                currentGroup.Add(currentElement);
                            }

                            continue;
                        }
                    }
                }

                // tab characters need special handling
                if (currentElement.Leaf is Character character && character.SymbolName == SymbolName.Tab)
                {
                    // if the current group has the opposite direction of the paragraph,
                    // the tab starts a new group in the paragraph direction
                    if (paragraphRightToLeft && !currentGroup.RightToLeft || !paragraphRightToLeft && currentGroup.RightToLeft)
                    {
                        currentGroup = new BidiGroup(paragraphRightToLeft);
                        currentGroup.Add(currentElement);
                        groups.Add(currentGroup);
                        continue;
                    }
                }

                // Looks right of the element for the next strong class.
                var closestElementBidiClass = FindTheClosestFittingBidiClass(
                    elements, i,
                    true,
                    BidiClass.LeftToRight,
                    BidiClass.ArabicLetter,
                    BidiClass.RightToLeft);

                // Try to find an RTL element near to the current one. If we find any, the other
                // non-strongly directional character inherits the direcion of the RTL element.
                if (currentGroup.RightToLeft &&
                    (closestElementBidiClass == BidiClass.ArabicLetter ||
                     closestElementBidiClass == BidiClass.RightToLeft) ||
                    currentGroup.RightToLeft == false &&
                    closestElementBidiClass == BidiClass.LeftToRight)
                {
                    currentGroup.Add(currentElement);
                    continue;
                }

                // No matching strong neighbour: the neutral takes the paragraph direction, reusing
                // the current run when it already has it.
                if (currentGroup.RightToLeft == paragraphRightToLeft)
                {
                    currentGroup.Add(currentElement);
                }
                else
                {
                    // otherwise new group is needed and the element inherits the paragraph direction
                    currentGroup = new BidiGroup(paragraphRightToLeft);
                    currentGroup.Add(currentElement);
                    groups.Add(currentGroup);
                }
            }

            return groups;
        }


        /// <summary>
        /// Scans one step at a time starting next to searchStart, so -1 with a rightward search
        /// begins at index 0; returns the first listed class found, or null.
        /// </summary>
        private static BidiClass? FindTheClosestFittingBidiClass(List<BidiElement> elements, int searchStart, bool searchRight, params BidiClass[] searchedClasses)
        {
            int i = searchRight ? searchStart + 1 : searchStart - 1;
            while (searchRight ? i < elements.Count : i >= 0)
            {
                if (Array.IndexOf(searchedClasses, elements[i].BidiClass) > -1)
                {
                    return elements[i].BidiClass;
                }

                i = searchRight ? i + 1 : i - 1;
            }

            return null;
        }

        /// <summary>
        /// Only Text carries a bidi class; every other leaf, fields and drawings included, is
        /// neutral.
        /// </summary>
        private static BidiClass DetermineElementBidiClass(ParagraphElementLeaf leaf)
        {
            if (leaf is Text text)
            {
                return text.BidiClass;
            }

            // in case of tab or break return OtherNeutral
            return BidiClass.OtherNeutral;
        }

        private double AdjustShrinkToFitLineWidth(double currentLineWidth, out double fontScale)
        {
            fontScale = 1.0;

            Area contentArea = RenderInfo.LayoutInfo.ContentArea;
            // Height 0, so only the horizontal extent at the current y matters.
            Rectangle fittingRect = contentArea.GetFittingRect(currentYPosition, 0);

            if (ShrinkToFit && fittingRect != null)
            {
                var shrinkedWidth = fittingRect.Width - LeftIndent - RightIndent;
                if (currentLineWidth > shrinkedWidth)
                {
                    fontScale = shrinkedWidth / currentLineWidth;
                    return shrinkedWidth;
                }
            }

            return currentLineWidth;
        }

        /// <summary>
        /// Formats the line again in the rendering phase so widths that depend on it, like field
        /// values, tabs and width before the last tab, match what will be drawn; all state except
        /// tabOffsets is restored.
        /// </summary>
        private LineInfo ReMeasureLine(LineInfo lineInfo)
        {
            isReMeasuringLine = true;

            // save fields manipulated in this method to restore after probing
            SaveBeforeProbing(out var currentLeaf,
                              out var currentWordLeaf,
                              out var currentBlankCount,
                              out var currentWordBlankCount,
                              out var currentWordWidth,
                              out var currentWordsWidth,
                              out var currentXPosition,
                              out var currentWordLineWidth,
                              out var currentLineWidth,
                              out var blankWidth,
                              out var singleBlankWidth,
                              out var isLastBlankAtEnd);

            // Saved separately because the probe save set does not include it and the loop below
            // changes it.
            var lastTabPassed = this.lastTabPassed;

            this.currentLeaf = lineInfo.startLeaf;
            endLeaf = lineInfo.endLeaf;
            formattingArea = RenderInfo.LayoutInfo.ContentArea;
            // The new list stays in tabOffsets and becomes the re-measured line's offsets.
            tabOffsets = new List<TabOffset>();
            this.currentLineWidth = 0.0;
            this.currentWordsWidth = 0.0;

            Rectangle fittingRect = GetFormattingAreaFittingRect(currentVerticalInfo.Height);
            // Without a fitting rectangle, or when the list marker cannot be formatted, the
            // original line is returned unchanged.
            if (fittingRect != null)
            {
                this.currentXPosition = fittingRect.X + LeftIndent;

                var result = true;
                if (isFirstLine)
                {
                    // The marker must be formatted first so x starts after it on the first line.
                    result = FormatListItem();
                }

                if (result)
                {
                    while (result && this.currentLeaf != null)
                    {
                        if (this.currentLeaf == lineInfo.lastTab)
                        {
                            this.lastTabPassed = true;
                        }

                        this.currentLeaf.Format(this);
                        // Stops after formatting the end leaf; results are ignored because the
                        // line's extent is already fixed.
                        result = this.currentLeaf != null && this.currentLeaf != endLeaf;

                        if (result)
                        {
                            this.currentLeaf = this.currentLeaf.GetNextLeaf();
                        }
                    }

                    // The new info keeps the original leaves, height and tab reference, but takes
                    // the fresh widths, blank count and offsets, and clears the re-measure flag.
                    lineInfo = new LineInfo(lineInfo.startLeaf, lineInfo.endLeaf, this.currentWordsWidth, this.currentLineWidth, this.currentBlankCount,
                        lineInfo.vertical, tabOffsets, false, lineInfo.lastTab, lineInfo.isFirstBlankFromPreviousEnd);

                    this.lastTabPassed = lastTabPassed;
                }
            }

            // restore fields
            RestoreAfterProbing(currentLeaf,
                                currentWordLeaf,
                                currentBlankCount,
                                currentWordBlankCount,
                                currentWordWidth,
                                currentWordsWidth,
                                currentXPosition,
                                currentWordLineWidth,
                                currentLineWidth,
                                blankWidth,
                                singleBlankWidth,
                                isLastBlankAtEnd);

            this.isReMeasuringLine = false;
            return lineInfo;
        }

        /// <summary>
        /// Width given to each blank. In a justified rendering line past its last tab, the space
        /// left after the words is shared among the blanks, but never below a normal space.
        /// Example: 400 available, words 340, 4 blanks → 15 minus Tolerance each.
        /// </summary>
        private double CurrentWordDistance
        {
            get
            {
                if (phase == Phase.Rendering 
                    && DocumentElement.Format.Alignment == ParagraphAlignment.Justify 
                    && lastTabPassed 
                    && !isHandlingList 
                    && currentBlankCount >= 1 
                    && ShouldJustifyLine())
                {
                    Area contentArea = RenderInfo.LayoutInfo.ContentArea;
                    var totalArea = GetMaxRect(contentArea, contentArea.Width).Width;

                    // After a tab only the space right of the tab counts; otherwise indents, and
                    // on the first line an excluded marker, are taken off.
                    if (lastTabPosition > 0)
                    {
                        totalArea -= lastTabPosition - contentArea.X;
                    }
                    else
                    {
                        totalArea -= LeftIndent;
                        if (isFirstLine)
                        {
                            var listItem = DocumentElement.ListItem;
                            if (listItem?.ExcludeFromJustifyAlignment ?? false)
                            {
                                totalArea -= RenderInfo.FormatInfo.ListItemWidth;
                            }
                        }
                    }
                    totalArea -= RightIndent;

                    return Math.Max(MeasureString(" "), (totalArea - currentWordsWidth) / currentBlankCount - Tolerance);
                }

                return MeasureString(" ");
            }
        }

        /// <summary>
        /// Extra space after each leaf for a justified line with no blanks, spread over its leaves.
        /// Example: 5 leaves and 40 spare → 10 minus Tolerance per leaf; zero outside that case and
        /// on the last line.
        /// </summary>
        private double LeafSpacing
        {
            get
            {
                if (phase != Phase.Rendering || currentBlankCount >= 1 || DocumentElement.Format.Alignment != ParagraphAlignment.Justify ||
                    !lastTabPassed || isHandlingList || isLastLine || !ShouldJustifyLine())
                {
                    return 0;
                }

                var leaf = startLeaf;
                // Counts the leaves from startLeaf through endLeaf inclusive.
                int directLeafCount = 1;
                while (leaf != null && leaf != endLeaf)
                {
                    directLeafCount++;
                    leaf = leaf.GetNextLeaf();
                }

                var contentArea = RenderInfo.LayoutInfo.ContentArea;
                var totalArea = GetMaxRect(contentArea, contentArea.Width).Width;
                if (lastTabPosition > 0)
                {
                    totalArea -= lastTabPosition - contentArea.X;
                }
                else
                {
                    totalArea -= LeftIndent;
                    if (isFirstLine)
                    {
                        var listItem = DocumentElement.ListItem;
                        if (listItem?.ExcludeFromJustifyAlignment ?? false)
                        {
                            totalArea -= RenderInfo.FormatInfo.ListItemWidth;
                        }
                    }
                }
                totalArea -= RightIndent;

                double availableArea = totalArea - currentWordsWidth;
                return directLeafCount > 1 ? Math.Max(0, availableArea / (directLeafCount - 1) - Tolerance) : 0;
            }
        }

        /// <summary>
        /// A line ending in a manual break follows JustifyBreakedLine and one ending in a paragraph
        /// mark follows JustifyLastLine. Any other line is justified unless it is the final line of
        /// the part that ends the paragraph and JustifyLastLine is off.
        /// </summary>
        private bool ShouldJustifyLine()
        {
            if (endLeaf is Character endChar)
            {
                if (endChar.SymbolName == SymbolName.LineBreak)
                {
                    return DocumentElement.Format.JustifyBreakedLine;
                }
                else if (endChar.SymbolName == SymbolName.CarriageReturn)
                {
                    return DocumentElement.Format.JustifyLastLine;
                }
            }
            return !isLastLine || !RenderInfo.FormatInfo.IsEnding || DocumentElement.Format.JustifyLastLine;
        }

        /// <summary>
        /// Floating drawings are not drawn in the line; inline drawings are drawn at the baseline
        /// and advance x by their width.
        /// </summary>
        internal void RenderDrawingObject(DrawingContext drawingContext, DrawingObject drawingObject)
        {
            if (drawingObject.IsFloating)
            {
                // Conclude hyperlink if the floating drawing is the last visible leaf in the current hyperlink field
                if (currentHyperlink != null && drawingObject == endLeaf)
                {
                    RealizeHyperlink(drawingContext, 0);
                }

                return;
            }

            var formattedDrawing = CurrentInlineDrawing;
            var width = formattedDrawing.RenderBounds.Width;

            // May move x past floating frames before placement; its result is not needed here.
            SkipFrames(width);

            // CurrentBaselinePosition needs the leaf for character spacing
            formattedDrawing.RenderBoundsBottomLeft = new Point(!isRenderingRightToLeft ? currentXPosition : currentXPosition - width, CurrentBaselinePosition);
            formattedDrawing.Render(drawingContext, DocumentRenderer, FieldInfos);

            // handle possible special cases
            if (!isHandlingList)
            {
                RenderUnderline(drawingContext, width, true);
                RealizeHyperlink(drawingContext, width);
            }

            if (isRenderingRightToLeft)
            {
                currentXPosition -= width;
            }
            else
            {
                currentXPosition += width;
            }
        }

        internal void RenderNumericField(DrawingContext drawingContext, NumericFieldBase numericField)
        {
            RenderWord(drawingContext, GetFieldValue(numericField));
        }

        /// <summary>
        /// Bookmarks have no width; only decorations and an optional outline entry at level 1 are
        /// produced.
        /// </summary>
        internal void RenderBookmarkField(DrawingContext drawingContext, BookmarkField bookmarkField)
        {
            // handle possible special cases
            RenderUnderline(drawingContext, 0, false);
            RenderHighlightColor(drawingContext, CurrentDomFont.HighlightColor, 0); // required, at least, for the page level bookmark fields

            if (drawingContext.CreateBookmarksUsingBookmarks)
            {
                drawingContext.AddBookmark(1, bookmarkField.Name);
            }
        }

        internal void RenderAlignmentTab(DrawingContext drawingContext, AlignmentTab alignmentTab)
        {
            if (!alignmentTab.Skip)
            {
                RenderTab(drawingContext);
            }
        }

        /// <summary>
        /// Handles the same three symbols as FormatCharacter; anything else throws.
        /// </summary>
        internal void RenderCharacter(DrawingContext drawingContext, Character character)
        {
            switch (character.SymbolName)
            {
                case SymbolName.LineBreak:
                    RenderLineBreak(drawingContext);
                    break;

                case SymbolName.Tab:
                    if (!character.Skip)
                    {
                        RenderTab(drawingContext);
                    }
                    break;

                case SymbolName.CarriageReturn:
                    RenderCarriageReturn(drawingContext);
                    break;

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Zero width: only closes underline and hyperlink and handles highlight at the line end.
        /// </summary>
        private void RenderLineBreak(DrawingContext drawingContext)
        {
            // handle possible special cases
            RenderUnderline(drawingContext, 0, false);
            RealizeHyperlink(drawingContext, 0);
            RenderHighlightColor(drawingContext, CurrentDomFont.HighlightColor, 0);
        }

        private void RenderCarriageReturn(DrawingContext drawingContext)
        {
            // handle possible special cases
            RenderUnderline(drawingContext, 0, false);
            RealizeHyperlink(drawingContext, 0);
            RenderHighlightColor(drawingContext, CurrentDomFont.HighlightColor, 0);
        }

        /// <summary>
        /// Advances x by the offset stored during formatting and draws the tab's leader and
        /// decorations.
        /// </summary>
        private void RenderTab(DrawingContext drawingContext)
        {
            // The first tab on a list paragraph's first line, when the marker has a trailing tab,
            // gets no underline, hyperlink or highlight.
            bool hasTrailingTab = isFirstLine && tabIdx == 0 && DocumentElement.ListItem != null
                && DocumentElement.ListItem.HasTrailingTab;

            TabOffset tabOffset = NextTabOffset();
            if (!hasTrailingTab)
            {
                RenderUnderline(drawingContext, tabOffset.offset, false);
            }

            RenderTabLeader(drawingContext, tabOffset);

            if (!hasTrailingTab)
            {
                RealizeHyperlink(drawingContext, tabOffset.offset);
                RenderHighlightColor(drawingContext, CurrentDomFont.HighlightColor, tabOffset.offset);
            }

            if (isRenderingRightToLeft)
            {
                currentXPosition -= tabOffset.offset;
            }
            else
            {
                currentXPosition += tabOffset.offset;
            }

            // Past the last tab, justification measures from here.
            if (currentLeaf == lastTab)
            {
                lastTabPosition = currentXPosition;
            }
        }

        /// <summary>
        /// Repeats the leader string only while whole copies fit in the tab. Example: offset 50,
        /// leader width 12 → 4 copies covering 48.
        /// </summary>
        private void RenderTabLeader(DrawingContext drawingContext, TabOffset tabOffset)
        {
            string leaderTabString = RendererUtilities.ConvertTabLeaderToString(tabOffset.leader);
            if (string.IsNullOrEmpty(leaderTabString))
            {
                return;
            }

            double width = MeasureString(leaderTabString);

            var startingX = currentXPosition;
            string text = "";
            while (startingX + width <= currentXPosition + tabOffset.offset)
            {
                text += leaderTabString;
                startingX += width;
            }

            // Resized the same way as word text so the leader matches it under scripts and
            // shrink-to-fit.
            Win32Font font = AdjustScriptAndShrinkToFitFontSize(CurrentDomFont, CurrentFont);

            drawingContext.DrawString(text, font, CurrentColor, new Rect(
                    !isRenderingRightToLeft ? currentXPosition : currentXPosition - (startingX - currentXPosition),
                    CurrentBaselinePosition, 0, 0),
                StringFormat.Default);
        }

        /// <summary>
        /// Subscript and superscript shrink by the font's SubSuperScaling; shrink-to-fit applies
        /// currentFontScale, building a new font from the document font's name when the resolved
        /// font's name differs.
        /// </summary>
        private Win32Font AdjustScriptAndShrinkToFitFontSize(Font font, Win32Font win32Font)
        {
            if (font.Subscript || font.Superscript)
            {
                win32Font = win32Font.Resize(win32Font.Size * win32Font.SubSuperScaling);
            }

            if (ShrinkToFit && currentFontScale != 1)
            {
                win32Font = win32Font.Name == font.Name ? win32Font.Resize(win32Font.Size * currentFontScale)
                    : new Win32Font(font.Name, win32Font.Style, win32Font.Size * currentFontScale,
                        font.Position, win32Font.Unicode, DocumentRenderer.TypefaceCache);
            }

            return win32Font;
        }

        private TabOffset NextTabOffset()
        {
            // A missing offset yields a zero-width tab with spaces as leader.
            var tabOffset = tabOffsets.Count > tabIdx ? tabOffsets[tabIdx] : new TabOffset(TabLeader.Spaces, 0);
            tabIdx++;

            return tabOffset;
        }

        private bool IgnoreBlank()
        {
            if (currentLeaf == startLeaf)
            {
                return true;
            }

            if (endLeaf != null && currentLeaf == endLeaf)
            {
                return true;
            }

            ParagraphElementLeaf elem = currentLeaf.GetNextLeaf();
            while (elem != null && (IsBlank(elem) || elem is BookmarkField))
            {
                elem = elem.GetNextLeaf();
            }

            if (elem == null)
            {
                return true;
            }

            if (IsTab(elem))
            {
                return true;
            }

            elem = currentLeaf.GetPreviousLeaf();
            while (elem != null && elem is BookmarkField)
            {
                elem = elem.GetPreviousLeaf();
            }

            if (elem == null)
            {
                return true;
            }

            return IsBlank(elem) || IsTab(elem);
        }

        /// <summary>
        /// Blanks draw only decorations; they advance x by the justified blank width.
        /// </summary>
        private void RenderBlank(DrawingContext drawingContext)
        {
            // A blank carried over from the end of the previous line and now first on this line is
            // dropped, matching the zero width MeasureText gives it.
            if (currentXPosition == StartXPosition && !isFirstLine && isFirstBlankFromPreviousEnd)
            {
                return;
            }

            var spaceWidth = CurrentWordDistance;

            // consider whitespace with outlines to be a regular character
            if (CurrentFont.WhitespaceHasOutlines)
            {
                RenderWord(drawingContext, " ");
                return;
            }

            if (!isHandlingList)
            {
                RenderStrikeout(drawingContext, spaceWidth);
                RenderUnderline(drawingContext, spaceWidth, false);
                RealizeHyperlink(drawingContext, spaceWidth);

                // we need to draw highlight color at least up to the end of the current line, not only up to the
                // end of the blanks (a word for example) so check where the next content ends and we will draw our
                // highlight color to that point
                Color highlightColor = CurrentDomFont.HighlightColor;
                // Highlight is painted under a blank only when some later leaf of the paragraph
                // can carry decoration, so trailing blanks stay bare.
                if (!highlightColor.IsEmpty && HasContentInLineAfterCurrent())
                {
                    RenderHighlightColor(drawingContext, highlightColor, spaceWidth);
                }
            }

            if (isRenderingRightToLeft)
            {
                currentXPosition -= spaceWidth;
            }
            else
            {
                currentXPosition += spaceWidth;
            }
        }

        /// <summary>
        /// A soft hyphen is drawn as '-' only when the line breaks at it.
        /// </summary>
        private void RenderSoftHyphen(DrawingContext drawingContext)
        {
            if (currentLeaf == endLeaf)
            {
                RenderWord(drawingContext, "-");
            }
        }

        internal void RenderText(DrawingContext drawingContext, Text text)
        {
            if (IsBlank(text))
            {
                RenderBlank(drawingContext);
            }
            else if (IsSoftHyphen(text))
            {
                RenderSoftHyphen(drawingContext);
            }
            else if (IsNonBreakingHyphen(text))
            {
                RenderWord(drawingContext, "-");
            }
            else
            {
                RenderWord(drawingContext, text.Content);
            }
        }

        /// <summary>
        /// Draws a word at the baseline and advances x by its measured width plus any justification
        /// spacing.
        /// </summary>
        void RenderWord(DrawingContext drawingContext, string word)
        {
            Font font = CurrentDomFont;
            Win32Font win32Font = AdjustScriptAndShrinkToFitFontSize(font, CurrentFont);
            double wordWidth = MeasureString(word);
            wordWidth += LeafSpacing;

            SkipFrames(wordWidth);

            // Highlight is painted before the text so the glyphs appear on top.
            if (!isHandlingList)
            {
                RenderHighlightColor(drawingContext, font.HighlightColor, wordWidth);
            }

            // Spacing needs per-character placement; otherwise one draw call is enough.
            if (font.Spacing == 0)
            {
                // without spacing we can save quite expensive calculations
                drawingContext.DrawString(word, win32Font, CurrentColor, new Rect(
                        !isRenderingRightToLeft ? currentXPosition : currentXPosition - wordWidth,
                        CurrentBaselinePosition, 0, 0),
                    StringFormat.Default);
            }
            else
            {
                DrawStringCharByChar(drawingContext, word, font, win32Font, wordWidth);
            }

            // handle possible special cases
            if (!isHandlingList)
            {
                RenderUnderline(drawingContext, wordWidth, true);
                RealizeHyperlink(drawingContext, wordWidth);
            }

            if (isRenderingRightToLeft)
            {
                currentXPosition -= wordWidth;
            }
            else
            {
                currentXPosition += wordWidth;
            }
        }

        /// <summary>
        /// Draws each character, keeping surrogate pairs together, advancing by the measured width,
        /// which already includes the spacing.
        /// </summary>
        private void DrawStringCharByChar(DrawingContext drawingContext, string word, Font font, Win32Font win32Font, double wordWidth)
        {
            double xPosition = !isRenderingRightToLeft ? currentXPosition : currentXPosition - wordWidth;

            if (isRenderingRightToLeft)
            {
                // for RTL rendering draw and spacing have to be aligned towards the previous character
                xPosition += font.Spacing;
                // Right to left, the characters are reversed and drawn left to right from the
                // word's left edge.
                word = new string(word.Reverse().ToArray());
            }
            for (int i = 0; i < word.Length;)
            {
                char ch = word[i];

                int charInStringLength;
                string chString;

                // keep surrogate pairs together
                if (char.IsHighSurrogate(ch))
                {
                    chString = ch.ToString() + word[i + 1];
                    charInStringLength = 2;
                }
                else
                {
                    chString = ch.ToString();
                    charInStringLength = 1;
                }

                drawingContext.DrawString(chString, win32Font, CurrentColor,
                    new Rect(xPosition,
                        CurrentBaselinePosition, 0, 0), StringFormat.Default);

                xPosition += MeasureString(chString); // because the spacing is in MeasureString
                i += charInStringLength;
            }
        }

        /// <summary>
        /// Moves x past a floating frame the given width would overlap; returns true when the frame
        /// was hit, either moving x or needing the next line.
        /// </summary>
        private bool SkipFrames(double width)
        {
            if (floatingDrawingsContainer == null)
            {
                return false;
            }

            double x = isRenderingRightToLeft ? currentXPosition - width : currentXPosition;
            var rect = new Rect(x, currentYPosition, width, currentVerticalInfo.Height);

            double? nextPos;
            bool nextLine;

            var fits = DocumentElement.Format.RightToLeft
                ? floatingDrawingsContainer.DoesFitInRtl(ref rect, out nextPos, out nextLine)
                : floatingDrawingsContainer.DoesFit(ref rect, out nextPos, out nextLine);

            if (fits)
            {
                return false;
            }

            if (nextLine)
            {
                return true;
            }

            currentXPosition = nextPos.Value;
            // our InRtl method collided only on the left side, but we are inside the frame, so we have to
            // add the whole frame width in order to push it to the right side of the frame
            if (DocumentElement.Format.RightToLeft && !isRenderingRightToLeft)
            {
                currentXPosition -= width;
            }

            return true;
        }

        /// <summary>
        /// Highlight covers the full line height, not just the glyphs.
        /// </summary>
        private void RenderHighlightColor(DrawingContext drawingContext, Color color, double wordWidth)
        {
            if (!color.IsEmpty)
            {
                drawingContext.DrawRectangle(color, Pen.Empty,
                    new Rect(!isRenderingRightToLeft ? currentXPosition : currentXPosition - wordWidth,
                        currentYPosition,
                        wordWidth, currentVerticalInfo.Height));
            }
        }

        private void StartHyperlink(DrawingContext drawingContext, double xStart, double top, Hyperlink hyperlink)
        {
            hyperlinkRect = new Rect(xStart, top, 0.0, 0.0);
            BeginHyperlink(drawingContext, hyperlink, FieldInfos);
        }

        /// <summary>
        /// Right to left the rectangle began at its right edge, so width and X are taken from the
        /// end x instead.
        /// </summary>
        private void EndHyperlink(DrawingContext drawingContext, double xEnd, double bottom)
        {
            if (isRenderingRightToLeft)
            {
                hyperlinkRect.Width = hyperlinkRect.X - xEnd;
                hyperlinkRect.X = xEnd;
            }
            else
            {
                hyperlinkRect.Width = xEnd - hyperlinkRect.X;
            }

            hyperlinkRect.Height = bottom - hyperlinkRect.Y;
            drawingContext.EndHyperlink(hyperlinkRect);
            hyperlinkRect = default(Rect);
        }

        /// <summary>
        /// Local links go to the bookmark's physical page, passed zero-based, and only when that
        /// page is positive; web and file links pass the name, with the flag set only for files.
        /// </summary>
        internal static void BeginHyperlink(DrawingContext drawingContext, Hyperlink hyperlink, FieldInfos fieldInfos)
        {
            switch (hyperlink.Type)
            {
                case HyperlinkType.Local:

                    int pageNumber = fieldInfos.GetPhysicalPageNumber(hyperlink.Name);
                    if (pageNumber > 0)
                    {
                        drawingContext.BeginHyperlink(null, false, pageNumber - 1, hyperlink.ScreenTip);
                    }
                    break;

                case HyperlinkType.Web:
                    drawingContext.BeginHyperlink(hyperlink.Name, false, -1, hyperlink.ScreenTip);
                    break;

                case HyperlinkType.File:
                    drawingContext.BeginHyperlink(hyperlink.Name, true, -1, hyperlink.ScreenTip);
                    break;
            }
        }

        /// <summary>
        /// Opens, switches and closes hyperlink areas as the current leaf's hyperlink ancestor
        /// changes; a link always closes at the line's end leaf, so multi-line links get one
        /// rectangle per line.
        /// </summary>
        void RealizeHyperlink(DrawingContext drawingContext, double width)
        {
            double top = currentYPosition;
            double left = currentXPosition;
            double bottom = top + currentVerticalInfo.Height;
            double right = isRenderingRightToLeft ? left - width : left + width;

            Hyperlink possibleHyperlink = currentLeaf.GetParagraphElementAncestor<Hyperlink>();

            // A change ends the old link and starts the new one at the current x, before this
            // leaf's width.
            if (currentHyperlink != possibleHyperlink)
            {
                if (currentHyperlink != null)
                {
                    EndHyperlink(drawingContext, left, bottom);
                }
                if (possibleHyperlink != null)
                {
                    StartHyperlink(drawingContext, left, top, possibleHyperlink);
                }

                currentHyperlink = possibleHyperlink;
            }

            if (currentLeaf == endLeaf)
            {
                if (currentHyperlink != null)
                {
                    EndHyperlink(drawingContext, right, bottom);
                }

                currentHyperlink = null;
            }
        }

        /// <summary>
        /// Absolute baseline for the current leaf, raised for superscript or lowered for subscript
        /// and shifted by the font position.
        /// </summary>
        double CurrentBaselinePosition
        {
            get
            {
                var font = CurrentDomFont;
                return
                    currentYPosition +
                    CalculateBaseline(currentVerticalInfo.Baseline, currentVerticalInfo.Height,
                                      font.Subscript ? true : font.Superscript ? (bool?)false : null, CurrentFont);
            }
        }

        /// <summary>
        /// Subscript: baseline + scaling × descent. Superscript: baseline − (1 − scaling) × ascent.
        /// Example: baseline 12, ascent 10, scaling 0.6 → superscript at 8. The font position is
        /// subtracted in every case.
        /// </summary>
        private static double CalculateBaseline(double baseline, double height, bool? subscript, Win32Font font)
        {
            if (subscript.HasValue)
            {
                return subscript.GetValueOrDefault() ?
                    baseline + font.SubSuperScaling * font.Descent - font.Position :
                    baseline - (1 - font.SubSuperScaling) * font.Ascent - font.Position;
            }

            return baseline - font.Position;
        }

        Color CurrentColor
        {
            get
            {
                // No current leaf means an empty color.
                if (currentLeaf != null)
                {
                    return CurrentDomFont.Color;
                }

                return Color.Empty;
            }
        }

        /// <summary>
        /// Prepares rendering state once per Render call; a paragraph part without lines leaves the
        /// position fields unset.
        /// </summary>
        private void InitRendering()
        {
            phase = Phase.Rendering;

            var formatInfo = RenderInfo.FormatInfo;

            if (formatInfo.LineCount == 0)
            {
                return;
            }

            // A continuation part does not begin with the first line, so it gets no marker or
            // first-line indent.
            isFirstLine = formatInfo.IsStarting;
            var info = formatInfo.GetFirstLineInfo();

            var contentArea = RenderInfo.LayoutInfo.ContentArea;

            // isFirstLine is set above because TopBorderOffset depends on it.
            currentYPosition = contentArea.Y + TopBorderOffset;

            var fittingRect = contentArea.GetFittingRect(currentYPosition, info.vertical.Height);
            if (fittingRect != null)
            {
                currentXPosition = fittingRect.X;
            }

            currentLineWidth = 0;

            InitPageTextColumns(contentArea);

            // Reuses the inline drawings formatted during Format instead of formatting them again.
            inlineDrawings = formatInfo.InlineDrawings;

            var paragraphFormat = DocumentElement.Format;
            // Clipping applies to exact spacing and to multiple spacing below 1, but never inside
            // a table.
            clipLines = !(DocumentElement.ParentCollection.Container is Table) && (paragraphFormat.LineSpacingRule == LineSpacingRule.Exactly
                || paragraphFormat.LineSpacingRule == LineSpacingRule.Multiple && paragraphFormat.LineSpacing < 1);
        }

        void InitPageTextColumns(Area contentArea)
        {
            if (isPageLevel)
            {
                var currentPageInfo = CurrentPageInfo;
                currentPageInfo.CurrentTextColumnLeft = contentArea.X;
                currentPageInfo.CurrentTextColumnWidth = contentArea.Width;
            }
        }

        /// <summary>
        /// Sets up formatting for one area and picks the starting leaf: the first leaf for a new
        /// paragraph, otherwise the leaf after the previous part's last line. Returns false when
        /// nothing can be placed.
        /// </summary>
        private bool InitFormat(Area area, ParagraphFormatInfo previousFormatInfo)
        {
            phase = Phase.Formatting;
            // An area of width double.MaxValue is the natural-width measuring mode.
            isMinMaxMode = area.Width == double.MaxValue;
            tabOffsets = new List<TabOffset>();

            RenderInfo.FormatInfo.ChildPreviousRenderInfo = previousFormatInfo?.ChildPreviousRenderInfo;

            if (previousFormatInfo == null || previousFormatInfo.LineCount == 0)
            {
                RenderInfo.FormatInfo.isStarting = true;
                currentLeaf = DocumentElement.Elements.GetFirstLeaf();
                isFirstLine = true;
            }
            else if (previousFormatInfo.GetLastLineInfo(true).endLeaf != null)
            {
                currentLeaf = previousFormatInfo.GetLastLineInfo(true).endLeaf.GetNextLeaf();
                isFirstLine = false;
                RenderInfo.FormatInfo.isStarting = false;
            }
            else
            {
                RenderInfo.FormatInfo.isStarting = true;
                currentLeaf = DocumentElement.Elements.GetFirstLeaf();
                isFirstLine = true;
            }

            startLeaf = currentLeaf;

            currentYPosition = area.Y + TopBorderOffset;
            formattingArea = area;

            // A zero-height area is rejected unless the paragraph must be placed in it anyway.
            if (formattingArea.Height <= 0 && !shouldBePlacedInArea)
            {
                return false;
            }

            currentVerticalInfo = default(VerticalLineInfo);
            currentXPosition = formattingArea.X + LeftIndent;

            // The first line formats the list marker, which can fail for lack of room.
            return !isFirstLine || FormatListItem();
        }

        /// <summary>
        /// Left indent of the current line: a positive first-line indent is added on the first line
        /// unless the marker has a minimum width, and a hanging indent is added to later lines.
        /// Example: indent 36 and first-line −18 → 36 on the first line, 54 after.
        /// </summary>
        private double LeftIndent
        {
            get
            {
                var format = DocumentElement.Format;
                double leftIndent = format.GetLeftIndent(FieldInfos.displayPageNr);
                double firstLineIndent = format.FirstLineIndent;

                if (isFirstLine)
                {
                    if (firstLineIndent > 0 && (DocumentElement.ListItem == null || DocumentElement.ListItem.MinWidth == 0))
                    {
                        leftIndent += firstLineIndent;
                    }
                }
                else
                {
                    if (firstLineIndent < 0)
                    {
                        leftIndent += -firstLineIndent;
                    }
                }

                return leftIndent;
            }
        }

        private double RightIndent
        {
            get
            {
                return DocumentElement.Format.GetRightIndent(FieldInfos.displayPageNr);
            }
        }

        /// <summary>
        /// Formats the paragraph.
        /// </summary>
        public override void Format(Area area, ParagraphFormatInfo previousFormatInfo)
        {
            currentPage = DocumentRenderer.FormattedDocument.CurrentPage;
            InsertNoteSeparatorShapeIfNeeded(previousFormatInfo == null, area);

            var formatInfo = RenderInfo.FormatInfo;
            // Nothing fit: the part is neither starting nor ending and has no lines.
            if (!InitFormat(area, previousFormatInfo))
            {
                formatInfo.isStarting = false;
                formatInfo.InlineDrawings = inlineDrawings;
                return;
            }

            // Assumed to end here until something runs out of room.
            formatInfo.isEnding = true;
            isFormattingFirstElementInLine = true;

            ParagraphElementLeaf lastItem;
            bool hasOnlyIgnoreableElements;
            bool storeLine = true;

            var result = FormatElements(formatInfo, out lastItem, out hasOnlyIgnoreableElements, out storeLine);

            var isTextFrameContainer = DocumentElement.Format.TextFrameContainer;
            // A paragraph with only ignorable leaves still needs a line, so an empty word is
            // formatted repeatedly to move it below any floating drawing in the way.
            if (!isTextFrameContainer && hasOnlyIgnoreableElements)
            {
                if (floatingDrawingsContainer?.HasAnyFloatingDrawing == true)
                {
                    // visit all floating drawings
                    var res = FormatResult.Continue;

                    do
                    {
                        movingEmptyParagraph = true;
                        res = FormatWord(string.Empty);
                        movingEmptyParagraph = false;

                        if (res == FormatResult.NewLineBecauseOfFrame)
                        {
                            // Empty lines take their height from the paragraph font.
                            if (currentVerticalInfo.IsDefault && DocumentElement.Format.Font != null)
                            {
                                currentVerticalInfo = CalcVerticalInfo(FromDomFont(DocumentElement.Format.Font), false);

                                if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                                {
                                    res = FormatResult.NewArea;
                                }
                            }
                            else if (DocumentElement.Elements.Count == 0)
                            {
                                res = FormatResult.NewArea;
                            }

                            result = res;

                            if (storeLine)
                            {
                                StoreLineInformation(true);
                            }

                            if (!StartNewLine())
                            {
                                res = FormatResult.NewArea;
                                formatInfo.isEnding = false;
                            }
                        }
                    }
                    while (res == FormatResult.NewLineBecauseOfFrame);
                }
            }

            // we have to notify the paragraph renderer, that it did not reach the end of its content,
            // so in case whole the paragrah won't fit into the area it can be handled accordingly
            formatInfo.ChildPreviousRenderInfo = null;
            // A text frame whose content did not finish keeps the paragraph open; its last render
            // info lets the next area continue it.
            if (floatingDrawingsContainer != null && floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                var textFrames = floatingDrawingsContainer.FloatingDrawings.OfType<FormattedTextFrame>();
                foreach (var frame in textFrames)
                {
                    var lastRendererInfo = frame.Content.LastOrDefault();
                    if (lastRendererInfo?.FormatInfo.IsEnding == false)
                    {
                        formatInfo.isEnding = false;
                        formatInfo.ChildPreviousRenderInfo = lastRendererInfo;
                        break;
                    }
                }
            }

            // With no line height yet, the paragraph mark font decides; if even that does not fit,
            // the paragraph does not end here.
            if (currentVerticalInfo.IsDefault && DocumentElement.Format.ParagraphMarkFont != null)
            {
                currentVerticalInfo = CalcVerticalInfo(FromDomFont(DocumentElement.Format.ParagraphMarkFont), false);
                if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                {
                    formatInfo.isEnding = false;
                }
            }

            // Stores the final line unless the last result was a NewLine from a leaf other than a
            // line break, whose line was already stored. After a break the empty line following it
            // is stored; text frame containers store none.
            if (storeLine && formatInfo.IsEnding)
            {
                if (result != FormatResult.NewLine || IsNewLine(lastItem))
                {
                    if (!isTextFrameContainer)
                    {
                        StoreLineInformation(false);
                    }
                }
            }

            FinishLayoutInfo(isTextFrameContainer);
            DocumentRenderer.ProgressTracker?.TasksCompleted(7);
        }

        /// <summary>
        /// On the first part of a forced placement, a paragraph among the section's trailing
        /// endnote elements gets a separator shape at its start. Example: 10 elements, 3 endnote
        /// elements, index 8 → 10 − 8 = 2 ≤ 3.
        /// </summary>
        private void InsertNoteSeparatorShapeIfNeeded(bool isPreviousFormatInfoEmpty, Area area)
        {
            if (isPreviousFormatInfoEmpty 
                && DocumentElement.ParentCollection.Container is Section section 
                && shouldBePlacedInArea 
                && section.EndnoteElementsCount > 0 
                && section.Elements.Count - section.Elements.IndexOf(DocumentElement) <= section.EndnoteElementsCount)
            {
                RendererUtilities.InsertNoteSeparatorShape(DocumentElement.Elements, DocumentElement.Elements.First, area.Width);
            }
        }

        /// <summary>
        /// Formats leaves until the paragraph ends, runs out of room or needs reformatting, storing
        /// each finished line and reserving space for footnotes as their references are passed.
        /// </summary>
        private FormatResult FormatElements(ParagraphFormatInfo formatInfo, out ParagraphElementLeaf lastItem, out 
            bool hasOnlyIgnoreableElements, out bool storeLine)
        {
            var result = FormatResult.Continue;
            lastItem = null;
            hasOnlyIgnoreableElements = true;
            storeLine = true;

            while (currentLeaf != null)
            {
                lastItem = currentLeaf;
                
                // Captured before formatting because formatting can change currentLeaf.
                Footnote footnote = currentLeaf.GetParagraphElementAncestor<Footnote>();

                var res = lastItem.Format(this);
                switch (res)
                {
                    case FormatResult.Ignore:
                        // Ignored leaves leave the first-element flag alone.
                        currentLeaf = currentLeaf.GetNextLeaf();
                        break;
                    case FormatResult.Continue:
                        isFormattingFirstElementInLine = false;
                        hasOnlyIgnoreableElements = false;
                        result = res;
                        currentLeaf = currentLeaf.GetNextLeaf();
                        break;

                    case FormatResult.NewLine:
                    case FormatResult.NewLineBecauseOfFrame:
                        var character = currentLeaf as Character;
                        if (character != null && character.SymbolName == SymbolName.LineBreak)
                        {
                            if (currentVerticalInfo.IsDefault)
                            {
                                currentVerticalInfo = CalcCurrentVerticalInfo(false);
                            }

                            // Swallow the break character.
                            if (res == FormatResult.NewLine)
                            {
                                currentLeaf = currentLeaf.GetNextLeaf();
                            }

                            if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                            {
                                goto case FormatResult.NewArea;
                            }
                        }

                        // Update current vertical info with that of next drawing object, when needed.
                        if (currentVerticalInfo.IsDefault && currentLeaf != null)
                        {
                            currentVerticalInfo = CalcCurrentVerticalInfo(res == FormatResult.NewLineBecauseOfFrame && currentLeaf is Shape shape && shape.Location == null);
                            if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                            {
                                goto case FormatResult.NewArea;
                            }
                        }

                        if (currentVerticalInfo.IsDefault && DocumentElement.Format.Font != null)
                        {
                            currentVerticalInfo = CalcVerticalInfo(FromDomFont(DocumentElement.Format.Font), false);
                            if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                            {
                                goto case FormatResult.NewArea;
                            }
                        }

                        isFormattingFirstElementInLine = true;
                        hasOnlyIgnoreableElements = false;
                        result = res;

                        if (storeLine)
                        {
                            StoreLineInformation(res == FormatResult.NewLineBecauseOfFrame);
                        }

                        // The new line starts without frame displacement, so hyphenation is
                        // allowed again.
                        isAnyElementInLineMovedBecauseOfFloatingDrawing = false;

                        if (!StartNewLine())
                        {
                            res = FormatResult.NewArea;
                            goto case FormatResult.NewArea;
                        }
                        
                        break;
                    case FormatResult.NeedsReformatting:
                        // set to false, just to be sure that the paragraph will not be forgotten
                        hasOnlyIgnoreableElements = false;
                        formatInfo.needsReformatting = true;
                        return res;
                    case FormatResult.NewArea:
                        result = res;
                        formatInfo.isEnding = false;

                        // Drawings placed on the unfinished line are dropped from the container so
                        // the next area places them again.
                        if (floatingDrawingsContainer?.HasAnyFloatingDrawing == true)
                        {
                            floatingDrawingsContainer.FloatingDrawings.RemoveAll(fdo => lineFloatingDrawings.Contains(fdo));
                        }

                        if (DocumentElement.ParentCollection.Container is Section noteSection
                            && noteSection.EndnoteElementsCount > 0 
                            && noteSection.Elements.Count - noteSection.Elements.IndexOf(DocumentElement) <= noteSection.EndnoteElementsCount)
                        {
                            var precedingElement = currentLeaf.GetPreviousLeaf();
                            if (precedingElement != null)
                            {
                                RendererUtilities.InsertNoteSeparatorShape(currentLeaf.ParentCollection, currentLeaf, formattingArea.Width);
                                // currentLeaf is re-read from the preceding leaf so any element
                                // the insertion placed after it is formatted next.
                                currentLeaf = precedingElement.GetNextLeaf();
                            }
                        }
                        return res;
                }

                if (footnote != null)
                {
                    // Footnote space is reserved once the reference is passed, when the next leaf
                    // lies outside that footnote or the paragraph has ended.
                    if (currentLeaf == null || footnote != currentLeaf.GetParagraphElementAncestor<Footnote>())
                    {
                        if (!isMinMaxMode && !CurrentPageInfo.IsTableRowBecauseOfFootnoteReformatting)
                        {
                            PageInfo pageInfo = CurrentPageInfo;

                            var footnotesSection = DocumentElement.GetAncestor<Section>();
                            double relativeWidth = footnotesSection.PageSetup.PageWidth - footnotesSection.PageSetup.LeftMargin - footnotesSection.PageSetup.RightMargin;

                            ContentRenderer contentRenderer = new ContentRenderer(FieldInfos, DocumentRenderer, null);

                            foreach (var footnoteOrEndnote in GetFootnotes(footnote, pageInfo))
                            {
                                RenderInfo[] footnoteRenderInfo = contentRenderer.Format(footnoteOrEndnote.Elements, relativeWidth);
                                double footnoteHeight = External.Rendering.RenderInfo.GetTotalHeight(footnoteRenderInfo);
                                // Space left below the current line in the area.
                                double heightPlacedForFootnotes = formattingArea.Height - (currentYPosition + currentVerticalInfo.Height - formattingArea.Y);

                                bool isLastLineInPage = footnoteHeight > heightPlacedForFootnotes;

                                // A note that does not fit ends the paragraph part here unless
                                // this is the forced first line; the break stops only the note
                                // loop.
                                if (isLastLineInPage && (!shouldBePlacedInArea || !isFirstLine))
                                {
                                    storeLine = false;
                                    result = FormatResult.NewArea;
                                    formatInfo.isEnding = false;
                                    break;
                                }

                                // This operation also updates pageInfo
                                footnoteHeight = Math.Min(footnoteHeight, heightPlacedForFootnotes);
                                // The reserved height is taken off the formatting area so later
                                // lines stop above the notes.
                                formattingArea.Height -= footnoteHeight;

                                // A note formatted before on this page is replaced, so its old
                                // height is removed from the total first.
                                if (pageInfo.FormattedFootnotes.TryGetValue(footnoteOrEndnote, out RenderInfo[] formattedFootnote))
                                {
                                    pageInfo.FormattedFootnotesHeight -= External.Rendering.RenderInfo.GetTotalHeight(formattedFootnote);
                                }

                                pageInfo.FormattedFootnotes[footnoteOrEndnote] = footnoteRenderInfo;
                                pageInfo.FormattedFootnotesHeight += footnoteHeight;
                            }
                        }
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// The first note on a page fixes whether notes sit below content and brings the separator:
        /// a separator note is yielded first, otherwise a separator is inserted into the note
        /// itself.
        /// </summary>
        private IEnumerable<Footnote> GetFootnotes(Footnote footnote, PageInfo pageInfo)
        {
            if (pageInfo.FormattedFootnotes.Count == 0)
            {
                pageInfo.FormatFootnotesBelowContent = footnote.FormatBelowContent;
                if (footnote.SeparatorNote == null)
                {
                    RendererUtilities.InsertNoteSeparator(footnote.Elements, false);
                }
                else
                {
                    yield return footnote.SeparatorNote;
                }
            }

            yield return footnote;
        }

        private static bool IsNewLine(ParagraphElementLeaf leaf)
        {
            return leaf is Character character && character.SymbolName == SymbolName.LineBreak;
        }

        /// <summary>
        /// Fills the layout info from the formatted lines; margins, borders and keep rules apply
        /// only to the parts that start or end the paragraph.
        /// </summary>
        void FinishLayoutInfo(bool isEmpty)
        {
            var layoutInfo = RenderInfo.LayoutInfo;
            var format = DocumentElement.Format;
            var formatInfo = RenderInfo.FormatInfo;

            layoutInfo.MinWidth = minWidth;
            layoutInfo.KeepTogether = format.KeepTogether;
            // A complete paragraph of at most 1 line, or 3 with widow control, is kept together.
            if (formatInfo.IsComplete)
            {
                int widowLines = 1;
                if (formatInfo.widowControl)
                {
                    widowLines = 3;
                }
                if (formatInfo.LineCount <= widowLines)
                {
                    layoutInfo.KeepTogether = true;
                }
            }

            if (formatInfo.IsStarting)
            {
                layoutInfo.MarginTop = DocumentElement.SpaceBefore;
                layoutInfo.BorderSpaceTop = DocumentElement.BorderSpaceBefore;
                layoutInfo.PageColumnBreak = format.PageBreakBefore ? BlockBreakType.PageBreak : BlockBreakType.None;
            }
            else
            {
                layoutInfo.MarginTop = 0;
                layoutInfo.PageColumnBreak = BlockBreakType.None;
            }
            if (formatInfo.IsEnding)
            {
                layoutInfo.MarginBottom = DocumentElement.SpaceAfter;
                layoutInfo.BorderSpaceBottom = DocumentElement.BorderSpaceAfter;
                layoutInfo.KeepWithNext = DocumentElement.Format.KeepWithNext;
            }
            else
            {
                layoutInfo.MarginBottom = 0;
                layoutInfo.KeepWithNext = false;
            }

            if (formatInfo.LineCount > 0)
            {
                double startingHeight = formatInfo.GetFirstLineInfo().vertical.Height;
                // With widow control, starting and trailing heights cover two lines so a split
                // leaves at least two on each side.
                if (formatInfo.IsStarting && DocumentElement.Format.WidowControl && formatInfo.LineCount >= 2)
                {
                    startingHeight += formatInfo.GetLineInfo(1).vertical.Height;
                }

                layoutInfo.StartingHeight = startingHeight;

                double trailingHeight = formatInfo.GetLastLineInfo(false).vertical.Height;
                if (formatInfo.IsEnding && DocumentElement.Format.WidowControl && formatInfo.LineCount >= 2)
                {
                    trailingHeight += formatInfo.GetLineInfo(formatInfo.LineCount - 2).vertical.Height;
                }

                layoutInfo.TrailingHeight = trailingHeight;
            }

            if (isMinMaxMode)
            {
                formatInfo.SetMinMaxWidth(minWidthWithIndent, maxLineWidthWithIndent);
            }

            // A text frame container takes no space in the flow.
            if (isEmpty)
            {
                layoutInfo.ContentArea = new Rectangle(formattingArea.X, formattingArea.Y, 0, 0);
            }

            formatInfo.InlineDrawings = inlineDrawings;
        }

        /// <summary>
        /// Returns the deferred blank width and clears it, so it is added to the line width only
        /// once.
        /// </summary>
        private double PopSavedBlankWidth()
        {
            var width = savedBlankWidth;
            savedBlankWidth = 0;
            lastBlankWidth = 0;
            return width;
        }

        /// <summary>
        /// List marker blanks are not deferred.
        /// </summary>
        private void SaveBlankWidth(double blankWidth)
        {
            if (!isHandlingList)
            {
                savedBlankWidth += blankWidth;
                lastBlankWidth = blankWidth;
            }
        }

        /// <summary>
        /// Positions text at a left, centre or right alignment tab. Left and right wrap when x is
        /// already at their point, and centre wraps when x is past the centre; a computed start
        /// behind x skips the tab.
        /// </summary>
        internal FormatResult FormatAlignmentTab(AlignmentTab tab)
        {
            this.currentWordLeaf = null;

            var startingPos = this.currentXPosition;

            // save fields manipulated in this method to restore after probing
            SaveBeforeProbing(out var currentLeaf,
                              out var currentWordLeaf,
                              out var currentBlankCount,
                              out var currentWordBlankCount,
                              out var currentWordWidth,
                              out var currentWordsWidth,
                              out var currentXPosition,
                              out var currentWordLineWidth,
                              out var currentLineWidth,
                              out var blankWidth,
                              out var singleBlankWidth,
                              out var isLastBlankAtEnd);

            // Only the probed segment width is kept; the state is restored right after.
            ProbeAfterTab();
            var probedLineWidth = this.currentLineWidth;

            // restore fields manipulated in this method after probing
            RestoreAfterProbing(currentLeaf,
                                currentWordLeaf,
                                currentBlankCount,
                                currentWordBlankCount,
                                currentWordWidth,
                                currentWordsWidth,
                                currentXPosition,
                                currentWordLineWidth,
                                currentLineWidth,
                                blankWidth,
                                singleBlankWidth,
                                isLastBlankAtEnd);

            double position;

            switch (tab.Alignment)
            {
                case TabAlignment.Left:
                    // Past the left indent, the left alignment point is behind x, so the content
                    // moves to a new line.
                    if (startingPos > formattingArea.X + LeftIndent + Tolerance)
                    {
                        // Continue on the new line, the element will be formatted there
                        return FormatResult.NewLine;
                    }

                    tab.Skip = true;
                    return FormatResult.Ignore;

                case TabAlignment.Center:
                    // Centre of the margins, or of the area right of the left indent. Example: X
                    // 0, width 400, indent 0, segment 60 → starts at 170.
                    var centerPoint = tab.RelativeTo == AlignmentTabRelativeTo.Margin
                        ? formattingArea.X + formattingArea.Width / 2
                        : formattingArea.X + LeftIndent + (formattingArea.Width - LeftIndent) / 2;

                    if (startingPos > centerPoint + Tolerance)
                    {
                        // Continue on the new line, the element will be formatted there
                        return FormatResult.NewLine;
                    }

                    position = centerPoint - probedLineWidth / 2;
                    break;

                case TabAlignment.Right:
                    var rightPoint = formattingArea.X + formattingArea.Width - RightIndent;

                    // Only an x exactly at the right point wraps; any other x is handled by the
                    // comparison below.
                    if (startingPos == rightPoint)
                    {
                        // Continue on the new line, the element will be formatted there
                        return FormatResult.NewLine;
                    }

                    position = rightPoint - probedLineWidth;
                    break;

                default:
                    throw new NotSupportedException();
            }

            if (position < startingPos)
            {
                // Continue on the next leaf, the element will be formatted there
                tab.Skip = true;
                return FormatResult.Ignore;
            }
            else
            {
                // We have found the suitable leaf, the element should be formatted there
                this.currentXPosition = position;
                // The gap is recorded as a tab offset for rendering; the line width is not changed
                // here.
                tabOffsets.Add(new TabOffset(tab.Leader, position - startingPos));

                return FormatResult.Continue;
            }
        }

        internal FormatResult FormatDrawingObject(DrawingObject drawingObject)
        {
            if (!drawingObject.IsFloating)
            {
                return FormatInlineDrawingObject();
            }

            return FormatFloatingDrawingObject(drawingObject);
        }

        /// <summary>
        /// Places a floating drawing in the container; returns NeedsReformatting when it lands
        /// where lines are already laid out, and NewArea when its height cannot fit.
        /// </summary>
        private FormatResult FormatFloatingDrawingObject(DrawingObject drawingObject)
        {
            // Re-measuring at render time must not place drawings again.
            if (isReMeasuringLine)
            {
                return FormatResult.Ignore;
            }

            // Ignore in probing mode
            if (probe || floatingDrawingsContainer == null)
            {
                return FormatResult.Continue;
            }

            // if the floating object was already formmated, store it and skip its formatting
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (var alreadyFormattedFloating in floatingDrawingsContainer.FloatingDrawings)
                {
                    // Already placed on an earlier pass: it is only flagged as reformatted.
                    if (alreadyFormattedFloating.Drawing == drawingObject)
                    {
                        alreadyFormattedFloating.Reformatted = true;
                        return FormatResult.Ignore;
                    }
                }
            }

            // A drawing without a width takes the area width.
            if (double.IsNaN(drawingObject.Size.Width))
            {
                drawingObject.Size = new Size(formattingArea.Width, drawingObject.Size.Height);
            }

            double formattingWidth = double.MaxValue;
            double formattingHeight = formattingArea.Height;

            // For a fresh drawing in a bounded area, a first position pass finds its top so it
            // gets only the height from there to the area bottom; a non-positive result means
            // unlimited height.
            if (RenderInfo.FormatInfo.ChildPreviousRenderInfo == null && formattingHeight < double.MaxValue)
            {
                var dummyFormatted = new FormattedDrawingPositionResolver(
                    drawingObject,
                    new Size(formattingArea.Width, formattingArea.Height),
                    drawingObject.Location.LayoutOutsideCell ? floatingDrawingsContainer.RootArea : floatingDrawingsContainer,
                    currentPage,
                    new Point(currentXPosition, currentYPosition),
                    new Point(formattingArea.X, formattingArea.Y - DocumentElement.DrawingSpaceBefore),
                    false);

                formattingHeight = formattingArea.Height + formattingArea.Y - dummyFormatted.Y;

                if (formattingHeight <= 0)
                {
                    formattingHeight = double.MaxValue;
                }
            }

            // a text frame ending with a table of percentage width is formatted in the full width as well
            if (drawingObject.IsWidthAuto
                || DocumentElement.Format.TextFrameContainer
                   && ((TextFrame)drawingObject).Elements.Last is PreFormattedTable preFormattedTable
                   && preFormattedTable.Format.Width.Unit == WidthUnit.Percent)
            {
                formattingWidth = formattingArea.Width;
            }

            var formatted = FormattedDrawingObject.Format(drawingObject,
                    DocumentRenderer,
                    FieldInfos,
                    RenderInfo.FormatInfo.ChildPreviousRenderInfo,
                    new Rect(0, 0, formattingWidth, formattingHeight),
                    false);

            // Only TextFrame can have inner paragraphs
            if (RenderInfo.FormatInfo.ChildPreviousRenderInfo != null)
            {
                drawingObject.Location.Top = 0.0;
            }

            var resolver = new FormattedDrawingPositionResolver(drawingObject,
                formatted.Bounds.Size,
                drawingObject.Location.LayoutOutsideCell ? floatingDrawingsContainer.RootArea : floatingDrawingsContainer,
                currentPage,
                new Point(currentXPosition, currentYPosition),
                new Point(formattingArea.X, formattingArea.Y - DocumentElement.DrawingSpaceBefore),
                formatted.AffectsLayout);

            formatted.BoundsTopLeft = new Point(resolver.X, resolver.Y);

            floatingDrawingsContainer.FloatingDrawings.Add(formatted);
            // Recorded per line so a move to a new area can remove it again.
            lineFloatingDrawings.Add(formatted);

            if (formatted.AffectsLayout)
            {
                if (GetFormattingAreaFittingRect(formatted.RenderBounds.Height + BottomBorderOffset) == null)
                {
                    return FormatResult.NewArea;
                }
            }

            if (formatted.AffectsLayout)
            {
                // A layout-affecting drawing above the current y, or beside the current line right
                // of x, means the lines must be formatted again around it, unless a forced drawing
                // covers the whole area.
                if (currentYPosition > resolver.Y
                    || currentYPosition + currentVerticalInfo.Height > resolver.Y && currentXPosition < resolver.X && !IsLastVisibleLeaf)
                {
                    if (shouldBePlacedInArea)
                    {
                        // a drawing covering the whole area is drawn on the current page
                        if (formatted.Bounds.Contains(new Rect(formattingArea.X, formattingArea.Y, formattingArea.Width, formattingArea.Height)))
                        {
                            return FormatResult.Ignore;
                        }
                    }

                    formatted.RequestedReformatting = true;
                    return FormatResult.NeedsReformatting;
                }
            }

            return FormatResult.Ignore;
        }

        /// <summary>
        /// An inline drawing is formatted as one unbreakable word of its rendered width.
        /// </summary>
        private FormatResult FormatInlineDrawingObject()
        {
            return FormatAsWord(CurrentInlineDrawing.RenderBounds.Width, true);
        }

        private bool IsPlainText(ParagraphElementLeaf leaf)
        {
            return leaf is Text text && !IsSoftHyphen(text) && !IsBlank(text);
        }

        private bool IsWordLikeElement(ParagraphElementLeaf leaf)
        {
            return IsPlainText(leaf) || leaf is NumericFieldBase;
        }

        /// <summary>
        /// Registers the bookmark for page lookups; it takes no space.
        /// </summary>
        internal FormatResult FormatBookmarkField(BookmarkField bookmarkField)
        {
            FieldInfos.AddBookmark(bookmarkField);
            return FormatResult.Ignore;
        }

        internal FormatResult FormatNumericField(NumericFieldBase numericField)
        {
            if (DocumentRenderer.FormattedFields != null)
            {
                DocumentRenderer.FormattedFields[numericField] = FieldInfos;
            }

            // Field values can differ at render time, so the line is measured again then.
            reMeasureLine = true;

            return FormatWord(GetFieldValue(numericField));
        }

        private FormatResult FormatWord(string word)
        {
            return FormatAsWord(MeasureString(word));
        }

        /// <summary>
        /// True only in the rendering phase of a justified paragraph before the last tab, outside
        /// probes; widths there are left out of the line totals.
        /// </summary>
        private bool IgnoreHorizontalGrowth
        {
            get
            {
                return phase == Phase.Rendering
                    && DocumentElement.Format.Alignment == ParagraphAlignment.Justify
                    && !lastTabPassed
                    && !isProbingAfterTab;
            }
        }

        public bool WrapText
        {
            get
            {
                return DocumentElement.Format.WrapText;
            }
        }

        public bool ShrinkToFit
        {
            get
            {
                return DocumentElement.Format.ShrinkToFit;
            }
        }

        /// <summary>
        /// Places a width on the current line: dodges floating frames, then either places it and
        /// updates the totals, or tries hyphenation and character breaking, or returns NewLine.
        /// </summary>
        private FormatResult FormatAsWord(double width, bool isInlineDrawingObject = false)
        {
            if (isInlineDrawingObject)
            {
                // The current word shall be the inline drawing object only in this case.
                currentWordLeaf = null;
            }
            else if (currentWordLeaf == null)
            {
                currentWordLeaf = currentLeaf;
            }

            var verticalInfo = CalcCurrentVerticalInfo(isInlineDrawingObject);

            var formatInfo = RenderInfo.FormatInfo;

            Rectangle fittingRect;

            // Each pass moves x past one colliding frame until the width fits beside all of them.
            while (true)
            {
                fittingRect = GetFormattingAreaFittingRect(verticalInfo.Height + BottomBorderOffset);
                if (fittingRect == null)
                {
                    return FormatResult.NewArea;
                }

                if (floatingDrawingsContainer == null)
                {
                    break;
                }

                var rect = new Rect(currentXPosition, currentYPosition, width, verticalInfo.Height);

                double? nextPos;
                bool nextLine;

                if (floatingDrawingsContainer.DoesFit(ref rect, out nextPos, out nextLine))
                {
                    break;
                }

                // No room left beside the frame: the rest of the column is counted as word width
                // so justification does not stretch into it.
                if (nextLine)
                {
                    if (!isHandlingList)
                    {
                        currentWordsWidth += floatingDrawingsContainer.CurrentTextColumnLeft + floatingDrawingsContainer.CurrentTextColumnWidth - currentXPosition;
                    }
                    return FormatResult.NewLineBecauseOfFrame;
                }

                currentXPosition = nextPos.Value;

                // In case a wordwrapped textframe interferes, we have to check if the new position
                // lies outside of the containers content area
                if (WrapText && !(currentXPosition + width <= fittingRect.X + fittingRect.Width - RightIndent + Tolerance))
                {
                    // Unless the paragraph starts bigger than the container, try wrapping
                    if (!isFormattingFirstElementInLine || movingEmptyParagraph)
                    {
                        return FormatResult.NewLineBecauseOfFrame;
                    }
                }

                isAnyElementInLineMovedBecauseOfFloatingDrawing = true;
            }

            // Placed when it is the line's first non-text element, which could otherwise never
            // fit, when wrapping is off, or when it fits before the right indent.
            if ((isFormattingFirstElementInLine && !(currentLeaf is Text)) || !WrapText || currentXPosition + width <= fittingRect.X + fittingRect.Width - RightIndent + Tolerance)
            {
                currentXPosition += width;
                if (!IgnoreHorizontalGrowth && !isHandlingList)
                {
                    currentWordsWidth += width;
                    currentWordWidth += width;
                }

                if (savedBlankWidth > 0 && !IgnoreHorizontalGrowth && !isHandlingList)
                {
                    // Deferred blanks become a blank count by dividing by one blank's width.
                    // Example: 9 saved, 3 each → 3 blanks.
                    int blankCount = (int)Math.Round(savedBlankWidth / lastBlankWidth);
                    currentBlankCount += blankCount;
                    currentWordBlankCount += blankCount;
                }

                if (!IgnoreHorizontalGrowth && !isHandlingList)
                {
                    double poppedBlankWidth = PopSavedBlankWidth();
                    double currentWordWidth = width + poppedBlankWidth;
                    currentLineWidth += currentWordWidth;
                    currentWordLineWidth += currentWordWidth;
                }

                currentVerticalInfo = verticalInfo;

                if (!isHandlingList)
                {
                    // The widest single element is the paragraph's minimum width.
                    minWidth = Math.Max(minWidth, width);
                }

                if (isMinMaxMode && !isHandlingList)
                {
                    double currentWordWidth = width + GetMinWidthIndent();
                    if (currentWordWidth > minWidthWithIndent)
                    {
                        minWidthWithIndent = currentWordWidth;
                    }
                }

                return FormatResult.Continue;
            }

            // The word does not fit into the line, try to hyphenate it.
            if (!isHyphenating && !isAnyElementInLineMovedBecauseOfFloatingDrawing && currentWordLeaf != null)
            {
                Hyphenator hyphenator = DocumentRenderer.Hyphenator;
                if (hyphenator.ConsecutiveHyphensLimit == 0 || currentConsecutiveHyphenatedLineCount < hyphenator.ConsecutiveHyphensLimit)
                {
                    double hyphenationZone = formattingArea.Width - (LeftIndent + RightIndent) - (this.currentLineWidth - currentWordLineWidth);

                    if (hyphenator.HyphenationZone < hyphenationZone && hyphenator.HasBreakingHyphens(currentWordLeaf, this, formatInfo.suppressAutoHyphens))
                    {
                        lastSoftHyphenWidth = 0;
                        lastSoftHyphenLineWidth = 0;
                        lastSoftHyphenBlankCount = 0;
                        // Rolls the word back and formats it again with isHyphenating, so each
                        // fitting soft hyphen tries a '-', until a leaf returns NewLine.
                        currentXPosition -= this.currentWordWidth;
                        currentWordsWidth -= this.currentWordWidth;
                        currentLineWidth -= this.currentWordLineWidth;
                        currentLeaf = currentWordLeaf;
                        currentWordLeaf = null;
                        isHyphenating = true;
                        while (currentLeaf.Format(this) != FormatResult.NewLine)
                        {
                            currentLeaf = currentLeaf.GetNextLeaf();
                        }
                        isHyphenating = false;

                        return FormatResult.NewLine;
                    }
                }
            }

            if (currentLeaf is Text currentText)
            {
                // A word still too wide as the line's first word, or in a paragraph allowing text
                // breaks, is split at the last fitting character and the first part formatted.
                if (isFormattingFirstWordInLine || DocumentElement.Format.BreakText)
                {
                    if (BreakText(currentText, fittingRect)) return FormatWord(currentText.Content);
                    return FormatResult.NewLine;
                }
            }

            return FormatResult.NewLine;
        }

        /// <summary>
        /// Rectangle for shading and borders: the content area below FilledContentYOffset, narrowed
        /// by indents (mirrored right to left) and by border widths on the starting and ending
        /// parts.
        /// </summary>
        private Area GetShadingArea()
        {
            Area contentArea = RenderInfo.LayoutInfo.ContentArea;

            double? filledContentYOffset = RenderInfo.LayoutInfo.FilledContentYOffset;
            if (filledContentYOffset.HasValue && filledContentYOffset.Value > 0)
            {
                contentArea = new Rectangle(contentArea.X, contentArea.Y + filledContentYOffset.Value, contentArea.Width,
                    contentArea.Height - filledContentYOffset.Value);
            }

            var format = DocumentElement.Format;

            double x = contentArea.X + (format.RightToLeft ? format.GetRightIndent(FieldInfos.displayPageNr) : format.GetLeftIndent(FieldInfos.displayPageNr));
            double y = contentArea.Y;
            double bottom = contentArea.Y + contentArea.Height;
            double right = contentArea.X + contentArea.Width - (format.RightToLeft ? format.GetLeftIndent(FieldInfos.displayPageNr) : format.GetRightIndent(FieldInfos.displayPageNr));

            if (format.HasBorders)
            {
                var borders = format.Borders;
                var borderRenderer = new BordersRenderer(borders);
                if (RenderInfo.FormatInfo.IsStarting)
                {
                    y += borderRenderer.GetWidth(BorderType.Top);
                }
                if (RenderInfo.FormatInfo.IsEnding)
                {
                    bottom -= borderRenderer.GetWidth(BorderType.Bottom);
                }

                // Page-level borders extend outward by their spacing.
                if (DocumentElement.ParentCollection.Container is HeaderFooter || DocumentElement.ParentCollection.Container is Section)
                {
                    // ignore indents if border is specified
                    x -= borders.Left.Space;
                    right += borders.Right.Space;
                }
            }

            return new Rectangle(x, y, right - x, bottom - y);
        }

        /// <summary>
        /// Extends the shading rectangle by the top and bottom extents before filling.
        /// </summary>
        private void RenderShading(DrawingContext drawingContext)
        {
            if (!DocumentElement.Format.HasShading)
            {
                return;
            }

            Area area = GetShadingArea();
            double x = area.X;
            double y = area.Y;
            double width = area.Width;
            double height = area.Height;

            y -= DocumentElement.Format.ShadingExtentTop;
            height += DocumentElement.Format.ShadingExtentTop + DocumentElement.Format.ShadingExtentBottom;

            Color shadingColor = DocumentElement.Format.Shading;
            if (!shadingColor.IsEmpty)
            {
                drawingContext.DrawRectangle(shadingColor, Pen.Empty, new Rect(x, y, width, height));
            }
        }

        /// <summary>
        /// Left and right borders are drawn outside the shading rectangle; right is widened after
        /// drawing so the top and bottom borders span the corners.
        /// </summary>
        private void RenderBorders(DrawingContext drawingContext)
        {
            var format = DocumentElement.Format;
            if (!format.HasBorders)
            {
                return;
            }

            Area area = GetShadingArea();
            double x = area.X;
            double y = area.Y;
            double bottom = area.Y + area.Height;
            double right = area.X + area.Width;

            ParagraphBorders borders = format.Borders;
            var borderRenderer = new BordersRenderer(borders);

            double leftWidth = borderRenderer.GetWidth(BorderType.Left);
            double rightWidth = borderRenderer.GetWidth(BorderType.Right);
            double topWidth = borderRenderer.GetWidth(BorderType.Top);
            double bottomWidth = borderRenderer.GetWidth(BorderType.Bottom);
            double hBorderWidth = borderRenderer.GetWidth(BorderType.Horizontal);

            // Without a bottom or top border the rectangle grows by the border extents.
            if (bottomWidth == 0)
            {
                bottom += borders.BorderExtentBottom;
            }

            if (topWidth == 0)
            {
                y -= borders.BorderExtentTop;
            }

            if (leftWidth > 0)
            {
                x -= leftWidth;
                borderRenderer.RenderVertically(drawingContext, BorderType.Left, x, y - topWidth, bottom - y + topWidth + bottomWidth);
            }

            if (rightWidth > 0)
            {
                borderRenderer.RenderVertically(drawingContext, BorderType.Right, right, y - topWidth, bottom - y + topWidth + bottomWidth);
                right += rightWidth;
            }

            if (RenderInfo.FormatInfo.IsStarting && topWidth > 0)
            {
                y -= topWidth;
                borderRenderer.RenderHorizontally(drawingContext, BorderType.Top, x, y, right - x);
            }

            if (RenderInfo.FormatInfo.IsEnding && bottomWidth > 0)
            {
                borderRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, x, bottom, right - x);
            }

            Paragraph paragraph = RenderInfo.DocumentElement.GetAncestor<Paragraph>();
            // A horizontal border is drawn at the top only when the element's Paragraph ancestor
            // is in the same collection and is not its first element.
            if (hBorderWidth > 0 && paragraph != null && RenderInfo.DocumentElement.ParentCollection.Contains(paragraph)
                && paragraph != RenderInfo.DocumentElement.ParentCollection.First)
            {
                borderRenderer.RenderHorizontally(drawingContext, BorderType.Horizontal, x, y, right - x);
            }
        }

        /// <summary>
        /// Render-time width of a Text leaf, mirroring what RenderText draws.
        /// </summary>
        internal double MeasureText(Text text)
        {
            if (IsBlank(text))
            {
                // special treatment is needed because blanks without outlines are not displayed and the blank width is postponed, therefore
                // their width is considered in their printed part (after the letter)
                if (currentXPosition == StartXPosition && !isFirstLine && isFirstBlankFromPreviousEnd)
                {
                    return 0;
                }

                if (CurrentFont.WhitespaceHasOutlines)
                {
                    return MeasureString(" ");
                }

                return CurrentWordDistance;
            }

            if (IsSoftHyphen(text))
            {
                if (text == endLeaf)
                {
                    return MeasureString("-");
                }

                return 0;
            }

            if (IsNonBreakingHyphen(text))
            {
                return MeasureString("-");
            }

            // otherwise use normal string measuring
            return MeasureString(text.Content);
        }

        internal double MeasureNumericField(NumericFieldBase numericField)
        {
            return MeasureString(GetFieldValue(numericField));
        }

        /// <summary>
        /// Floating drawings take no width in the line.
        /// </summary>
        internal double MeasureDrawingObject(DrawingObject drawingObject)
        {
            return !drawingObject.IsFloating ? CurrentInlineDrawing.RenderBounds.Width : 0.0;
        }

        /// <summary>
        /// Text width plus character spacing per UTF-16 char, then scaled for scripts and
        /// shrink-to-fit. Example: 20 for "abc", spacing 1 → 23; at scaling 0.6 → 13.8.
        /// </summary>
        private double MeasureString(string word)
        {
            Win32Font font = CurrentFont;
            double width = DocumentRenderer.MeasuringContext.MeasureString(word, font).Width;
            Font domFont = CurrentDomFont;
            width += domFont.Spacing * word.Length;
            width = AdjustScriptAndShrinkToFitWidth(font, width, domFont);

            return width;
        }

        private double AdjustScriptAndShrinkToFitWidth(Win32Font win32Font, double width, Font font)
        {
            if (font.Subscript || font.Superscript)
            {
                width *= win32Font.SubSuperScaling;
            }

            if (ShrinkToFit && currentFontScale != 1)
            {
                width *= currentFontScale;
            }

            return width;
        }

        /// <summary>
        /// Formats the list marker leaves with isHandlingList, so they add no word or line width,
        /// then moves x by the marker size per its alignment.
        /// </summary>
        private bool FormatListItem()
        {
            ListItem listItem = DocumentElement.ListItem;
            if (listItem != null)
            {
                isHandlingList = true;

                var previousCurrentLeaf = currentLeaf;

                currentLeaf = listItem.Elements.GetFirstLeaf();

                var previousXPosition = currentXPosition;

                while (currentLeaf != null)
                {
                    switch (currentLeaf.Format(this))
                    {
                        // A frame in the way moves down one line and retries the same leaf.
                        case FormatResult.NewLineBecauseOfFrame:

                            if (currentVerticalInfo.IsDefault && DocumentElement.Format.Font != null)
                            {
                                currentVerticalInfo = CalcVerticalInfo(FromDomFont(DocumentElement.Format.Font), false);
                                if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
                                {
                                    return false;
                                }
                            }
                            
                            currentYPosition += currentVerticalInfo.Height;
                            continue;

                        case FormatResult.NewArea:
                        case FormatResult.NeedsReformatting:
                            return false;
                    }

                    currentLeaf = currentLeaf.GetNextLeaf();
                }

                // The marker takes at least its MinWidth. Example: marker 20 and MinWidth 36
                // left-aligned → x ends 36 after the start.
                var listItemSize = Math.Max(currentXPosition - previousXPosition, listItem.MinWidth);

                switch (listItem.Alignment)
                {
                    case ParagraphAlignment.Center:
                        // Centred markers straddle the start, so x moves back by half their size.
                        listItemWidth = listItemSize / 2; // marker has the center at the left
                        currentXPosition -= listItemWidth;
                        break;

                    case ParagraphAlignment.Right:
                        listItemWidth = 0;
                        currentXPosition = previousXPosition;
                        break;

                    default: // Left, Justify, Distribute
                        listItemWidth = listItemSize;

                        // if there is placeholder, we have to make sure, that the marker, that will be rendered
                        // later, do not grow the previous space
                        if (listItem.MinWidth > 0)
                        {
                            currentXPosition = previousXPosition + listItemSize;
                        }
                        break;
                }

                // The full size is stored for rendering, whatever the alignment.
                RenderInfo.FormatInfo.ListItemWidth = listItemSize;
                currentLeaf = previousCurrentLeaf;
                isHandlingList = false;
            }

            return true;
        }

        /// <summary>
        /// Draws the list marker before the first line's text, moving x back by half or all of its
        /// width for centred or right-aligned markers, mirrored right to left.
        /// </summary>
        private void RenderListItem(DrawingContext drawingContext)
        {
            ListItem listItem = DocumentElement.ListItem;
            if (listItem != null)
            {
                isHandlingList = true;

                ParagraphElementLeaf previousCurrentLeaf = currentLeaf;
                currentLeaf = listItem.Elements.GetFirstLeaf();

                double listItemWidth = RenderInfo.FormatInfo.ListItemWidth;

                switch (listItem.Alignment)
                {
                    case ParagraphAlignment.Center:
                        if (DocumentElement.Format.RightToLeft)
                        {
                            currentXPosition += listItemWidth / 2;
                        }
                        else
                        {
                            currentXPosition -= listItemWidth / 2;
                        }
                        break;

                    case ParagraphAlignment.Right:
                        if (DocumentElement.Format.RightToLeft)
                        {
                            currentXPosition += listItemWidth;
                        }
                        else
                        {
                            currentXPosition -= listItemWidth;
                        }
                        break;
                }

                if (DocumentElement.Format.RightToLeft)
                {
                    isRenderingRightToLeft = true;
                }

                var renderedListItemXPosition = currentXPosition;

                // render list item
                while (currentLeaf != null)
                {
                    currentLeaf.Render(this, drawingContext);
                    currentLeaf = currentLeaf.GetNextLeaf();
                }

                // With a minimum width, text starts at the end of the marker's slot, not after its
                // glyphs.
                if (listItem.MinWidth > 0)
                {
                    currentXPosition = renderedListItemXPosition + (isRenderingRightToLeft ? -listItemWidth : listItemWidth);
                }

                isRenderingRightToLeft = false;
                currentLeaf = previousCurrentLeaf;
                isHandlingList = false;
            }
        }

        /// <summary>
        /// Ends any word in progress so a tab or break inside a field does not join neighbouring
        /// text.
        /// </summary>
        internal FormatResult FormatCharacter(Character character)
        {
            // the character may be encapsulated in a field in which case the word content should not be interfered
            currentWordLeaf = null;

            switch (character.SymbolName)
            {
                case SymbolName.LineBreak:
                    return FormatLineBreak();
                case SymbolName.Tab:
                    return FormatTab(character);
                case SymbolName.CarriageReturn:
                    return FormatCarriageReturn();

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Formats a blank with deferred width; a blank that does not fit ends the line and will be
        /// dropped at the start of the next one.
        /// </summary>
        private FormatResult FormatBlank()
        {
            // the blank may be encapsulated in a field in which case the word content should not be interfered
            currentWordLeaf = null;

            var blankWidth = MeasureString(" ");
            VerticalLineInfo blankVerticalInfo = CalcCurrentVerticalInfo(false);
            Rectangle fittingRect = GetFormattingAreaFittingRect(blankVerticalInfo.Height + BottomBorderOffset);
            if (fittingRect == null)
            {
                return FormatResult.NewArea;
            }

            // The blank that overflowed the previous line is now first here and is skipped.
            if (currentXPosition == StartXPosition && !isFirstLine && isFirstBlankFromPreviousEnd)
            {
                return FormatResult.Ignore;
            }

            // The fit test uses the area's right edge without the right indent, so blanks can
            // extend into the indent.
            if (!WrapText || blankWidth + currentXPosition <= fittingRect.X + fittingRect.Width + Tolerance)
            {
                currentXPosition += blankWidth;

                // Whitespaces without outlines do not affect height when the setting is enabled.
                // Word saves the blanks as an ordinary character though, which does affect the height.
                if (CurrentFont.WhitespaceHasOutlines || DocumentRenderer.Document.WhitespaceWithoutOutlinesAffectHeight)
                {
                    currentVerticalInfo = blankVerticalInfo;
                }

                SaveBlankWidth(blankWidth);
                if (isMinMaxMode && !isHandlingList)
                {
                    var cw = blankWidth + GetMinWidthIndent();
                    if (cw > minWidthWithIndent)
                    {
                        minWidthWithIndent = cw;
                    }
                }

                return FormatResult.Continue;
            }

            // StartNewLine turns this into isFirstBlankFromPreviousEnd for the next line.
            isCurrentLastBlankAtEnd = true;
            return FormatResult.NewLine;
        }

        /// <summary>
        /// Outside hyphenation a soft hyphen takes no space; while hyphenating it tries a '-' and
        /// keeps only the most recent one that fits.
        /// </summary>
        private FormatResult FormatSoftHyphen()
        {
            if (isHyphenating)
            {
                double tmpCurrentWordWidth = this.currentWordWidth;
                double tmpCurrentWordLineWidth = this.currentWordLineWidth;
                int tmpCurrentWordBlankCount = this.currentWordBlankCount;
                FormatResult result = FormatWord("-");
                if (result == FormatResult.Continue)
                {
                    double newWordWidth = this.currentWordWidth - tmpCurrentWordWidth;
                    double newWordLineWidth = this.currentWordLineWidth - tmpCurrentWordLineWidth;
                    int newBlankCount = this.currentWordBlankCount - tmpCurrentWordBlankCount;
                    // The previous tentative hyphen is taken out so only the one at the latest
                    // fitting break remains.
                    currentXPosition -= lastSoftHyphenWidth;
                    currentWordsWidth -= lastSoftHyphenWidth;
                    currentLineWidth -= lastSoftHyphenLineWidth;
                    lastSoftHyphenWidth = newWordWidth;
                    lastSoftHyphenLineWidth = newWordLineWidth;
                    lastSoftHyphenBlankCount = newBlankCount;
                    // Do not measure additional width for soft hyphen
                    currentWordLeaf = null;
                }

                return result;
            }

            return FormatResult.Continue;
        }

        /// <summary>
        /// A line break ends the line; when its position falls inside a frame,
        /// NewLineBecauseOfFrame makes it be formatted again on the following line.
        /// </summary>
        private FormatResult FormatLineBreak()
        {
            // Without wrapping, breaks take no space and the text continues.
            if (!WrapText)
            {
                return FormatResult.Continue;
            }

            if (floatingDrawingsContainer == null)
            {
                return FormatResult.NewLine;
            }

            var verticalInfo = CalcCurrentVerticalInfo(false);
            Rectangle fittingRect = GetFormattingAreaFittingRect(verticalInfo.Height + BottomBorderOffset);

            if (fittingRect == null)
            {
                return FormatResult.NewArea;
            }

            var rect = new Rect(currentXPosition, currentYPosition, 0, verticalInfo.Height);
            double? nextPos;
            bool nextLine;

            if (floatingDrawingsContainer.DoesFit(ref rect, out nextPos, out nextLine))
            {
                return FormatResult.NewLine;
            }

            if (nextLine)
            {
                return FormatResult.NewLineBecauseOfFrame;
            }

            if (WrapText && !(nextPos.Value <= fittingRect.X + fittingRect.Width - RightIndent + Tolerance))
            {
                if (!isFormattingFirstElementInLine || movingEmptyParagraph)
                {
                    return FormatResult.NewLineBecauseOfFrame;
                }
            }

            return FormatResult.NewLine; 
        }

        /// <summary>
        /// In formatting the mark advances currentLeaf itself so formatting ends after it;
        /// rendering and re-measuring advance through their own loops.
        /// </summary>
        private FormatResult FormatCarriageReturn()
        {
            if (phase != Phase.Rendering)
            {
                currentLeaf = currentLeaf.GetNextLeaf();
            }

            if (!WrapText)
            {
                return FormatResult.Continue;
            }
            return FormatResult.NewLine;
        }

        internal FormatResult FormatText(Text text)
        {
            if (IsBlank(text))
            {
                return FormatBlank();
            }

            if (IsSoftHyphen(text))
            {
                return FormatSoftHyphen();
            }

            if (IsNonBreakingHyphen(text))
            {
                return FormatWord("-");
            }

            // Clear the current word, so we can break the text at a character level
            if (text.IsBreakBefore)
            {
                currentWordLeaf = null;
            }
            
            return FormatWord(text.Content);
        }

        /// <summary>
        /// Splits the text after its longest prefix that fits before the right indent, inserting
        /// the rest as a new Text leaf; surrogate pairs are not split. Example: "abcdef" with "abc"
        /// fitting → "abc" stays, "def" follows. Returns false when no character fits.
        /// </summary>
        bool BreakText(Text currentText, Rectangle rect)
        {
            var text = currentText.Content;
            var availableWidth = rect.X + rect.Width - RightIndent - currentXPosition;

            // checking if at least 1 letter is fitting the area
            int i = 1;
            for (; i <= text.Length; i++)
            {
                int offset = char.IsHighSurrogate(text[i - 1]) ? 1 : 0;

                if (MeasureString(text.Substring(0, i + offset)) > availableWidth)
                {
                    break;
                }

                i += offset;
            }

            i--;

            if (i > 0)
            {
                currentText.ParentCollection.AddAfter(currentText, new Text(text.Substring(i), true));
                currentText.Content = text.Substring(0, i);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Used when a line's first leaf fits nowhere: text is cut to the area width, or an inline
        /// drawing's width becomes the line width. The leaf then advances and y moves below the
        /// line.
        /// </summary>
        void HandleNonFittingLine()
        {
            if (currentLeaf is Text text)
            {
                var word = text.Content;
                var width = GetFormattingAreaFittingRect(currentVerticalInfo.Height).Width;

                double widthChecker = 0.0;

                int i = 1;
                for (; i <= word.Length; i++)
                {
                    double newWidthChecker = MeasureString(word.Substring(0, i));

                    if (newWidthChecker > width)
                    {
                        currentWordsWidth = currentLineWidth = widthChecker;
                        break;
                    }

                    widthChecker = newWidthChecker;
                }

                i--;
                if (i != 0)
                {
                    text.ParentCollection.AddAfter(text, new Text(word.Substring(i), true));
                    text.Content = word.Substring(0, i);
                }
            }
            else if (CurrentInlineDrawing is FormattedDrawingObject drawing)
            {
                currentWordsWidth = currentLineWidth = drawing.RenderBounds.Width;
            }

            currentLeaf = currentLeaf.GetNextLeaf();

            currentWordLeaf = null;
            currentYPosition += currentVerticalInfo.Height;
            currentVerticalInfo = default(VerticalLineInfo);
        }

        /// <summary>
        /// Ends the current line and starts the next below it; returns false when the finished
        /// line's height no longer fits.
        /// </summary>
        bool StartNewLine()
        {
            lineFloatingDrawings.Clear();

            tabOffsets = new List<TabOffset>();
            lastTab = null;
            lastTabPosition = 0;

            if (GetFormattingAreaFittingRect(currentVerticalInfo.Height + BottomBorderOffset) == null)
            {
                return false;
            }

            // Cleared before StartXPosition so LeftIndent applies the later-line indent.
            isFirstLine = false;
            currentXPosition = StartXPosition;

            currentYPosition += currentVerticalInfo.Height;

            // At the paragraph end without a mark font, the line height is kept for the final
            // stored line.
            if (currentLeaf != null || DocumentElement.Format.ParagraphMarkFont != null)
            {
                currentVerticalInfo = default(VerticalLineInfo);
            }

            // the items to be moved to new line should be withdrawn
            if (currentWordLeaf != null && currentWordLeaf != startLeaf)
            {
                currentLeaf = currentWordLeaf;
            }

            startLeaf = currentLeaf;
            currentWordLeaf = null;

            currentBlankCount = 0;
            currentWordsWidth = 0.0;
            currentLineWidth = 0.0;

            isFirstBlankFromPreviousEnd = isCurrentLastBlankAtEnd;
            isCurrentLastBlankAtEnd = false;

            return true;
        }

        /// <summary>
        /// Records the line just ended, grows the content area to include it and tracks hyphen and
        /// width statistics. A frame-caused line with no leaves is stored with null leaves as a
        /// spacer.
        /// </summary>
        void StoreLineInformation(bool newLineBecauseOfFrame)
        {
            bool checkCurrentLeaf = newLineBecauseOfFrame && startLeaf == currentLeaf;

            if (checkCurrentLeaf)
            {
                currentVerticalInfo = default(VerticalLineInfo);
                currentVerticalInfo = CalcCurrentVerticalInfo(false);
            }

            var savedBlankWith = PopSavedBlankWidth();

            double topBorderOffset = TopBorderOffset;
            var area = (topBorderOffset > 0) ? formattingArea.GetFittingRect(formattingArea.Y, topBorderOffset) : RenderInfo.LayoutInfo.ContentArea;
            // The content area is the union of all lines so far, plus the top border space on the
            // first line.
            area = (area == null) ? GetFormattingAreaFittingRect(currentVerticalInfo.Height) : area.Unite(GetFormattingAreaFittingRect(currentVerticalInfo.Height));

            double bottomBorderOffset = BottomBorderOffset;
            if (bottomBorderOffset > 0)
            {
                area = area.Unite(formattingArea.GetFittingRect(currentYPosition + currentVerticalInfo.Height, bottomBorderOffset));
            }

            // Taken before HandleNonFittingLine, which resets currentVerticalInfo.
            var newVerticalInfo = currentVerticalInfo;

            // this happens when paragraph is split and the splitted paragrph starts from the leaf the line would have started from
            // (because of this this part that would store an empty line should be skipped)
            if (startLeaf != null && startLeaf == currentLeaf && !newLineBecauseOfFrame)
            {
                // the very first leaf in this line does not even fit to this area alone
                HandleNonFittingLine();
            }

            if (!newLineBecauseOfFrame)
            {
                // The first regular line records the content height reached so far; shading starts
                // below it.
                if (!RenderInfo.LayoutInfo.FilledContentYOffset.HasValue)
                {
                    Area contentArea = RenderInfo.LayoutInfo.ContentArea;
                    RenderInfo.LayoutInfo.FilledContentYOffset = contentArea == null ? 0 : contentArea.Height;
                }
            }

            this.RenderInfo.LayoutInfo.ContentArea = area;

            // C# evaluates arguments left to right, so GetLineEndLeaf runs before the widths are
            // read and they already exclude any word moved to the next line.
            var info = new LineInfo(checkCurrentLeaf ? null : startLeaf, checkCurrentLeaf ? null : GetLineEndLeaf(),
                currentWordsWidth, this.currentLineWidth, currentBlankCount, newVerticalInfo, tabOffsets, reMeasureLine, lastTab, isFirstBlankFromPreviousEnd);

            RenderInfo.FormatInfo.AddLineInfo(info);

            if (info.endLeaf is Text text)
            {
                // A soft hyphen or a text ending in '-' counts toward the consecutive hyphen
                // limit; any other ending resets the count.
                if (IsSoftHyphen(text) || (text.Content.Length > 0 && text.Content[text.Content.Length - 1] == '-'))
                {
                    currentConsecutiveHyphenatedLineCount++;
                }
                else
                {
                    currentConsecutiveHyphenatedLineCount = 0;
                }
            }
            else
            {
                currentConsecutiveHyphenatedLineCount = 0;
            }

            reMeasureLine = false;

            double currentLineWidth = (info.lineWidth > 0) ? info.lineWidth : savedBlankWith;
            double indentedWidth = currentLineWidth + GetLineIndent();

            if (indentedWidth > maxLineWidthWithIndent)
            {
                maxLineWidthWithIndent = indentedWidth;
            }

            // Only the first real line may be forced into the area.
            if (!checkCurrentLeaf)
            {
                shouldBePlacedInArea = false;
            }
        }

        /// <summary>
        /// Picks the line's last leaf: the paragraph's last when done, otherwise the leaf before
        /// the word or leaf that moves on, subtracting that word's widths when some were counted.
        /// </summary>
        private ParagraphElementLeaf GetLineEndLeaf()
        {
            if (currentLeaf == null)
            {
                return DocumentElement.Elements.GetLastLeaf();
            }

            if (currentWordLeaf != null && currentWordLeaf != startLeaf)
            {
                // When the current leaf is the word's first leaf, it failed before adding
                // anything, so there is nothing to subtract.
                if (currentLeaf != currentWordLeaf)
                {
                    currentWordsWidth -= currentWordWidth;
                    currentLineWidth -= currentWordLineWidth;
                    currentBlankCount -= currentWordBlankCount;
                }
                // the word leaf currently holds the first leaf that would should no t be on this line
                return currentWordLeaf.GetPreviousLeaf();
            }

            return currentLeaf.GetPreviousLeaf();
        }

        /// <summary>
        /// Top border space counts only on the first line.
        /// </summary>
        private double TopBorderOffset
        {
            get
            {
                if (!isFirstLine || !DocumentElement.Format.HasBorders)
                {
                    return 0;
                }

                var borderRenderer = new BordersRenderer(DocumentElement.Format.Borders);
                return borderRenderer.GetOffset(BorderType.Top);
            }
        }

        private bool IsLastVisibleLeaf
        {
            get
            {
                return currentLeaf.GetNextLeaf() == null;
            }
            
        }

        /// <summary>
        /// Bottom border space counts while formatting the last leaf and while rendering the last
        /// line.
        /// </summary>
        private double BottomBorderOffset
        {
            get
            {
                if (((phase == Phase.Formatting && (currentLeaf == null || IsLastVisibleLeaf))
                    || (phase == Phase.Rendering && isLastLine)) && DocumentElement.Format.HasBorders)
                {
                    var borderRenderer = new BordersRenderer(DocumentElement.Format.Borders);
                    return borderRenderer.GetOffset(BorderType.Bottom);
                }
                return 0;
            }
        }

        /// <summary>
        /// Calculates the vertical info. Clamps it if it does not fit in the area.
        /// </summary>
        /// <param name="includeCurrentElement">True, if the current element (e.g. a drawing object) should be included in caluclation.</param>
        /// <returns>Calculated vertical info.</returns>
        private VerticalLineInfo CalcCurrentVerticalInfo(bool includeCurrentElement)
        {
            VerticalLineInfo newInfo = CalcVerticalInfo(CurrentFont, includeCurrentElement);

            // Clamp the line to the remaining height of the area.
            if (shouldBePlacedInArea && formattingArea.GetFittingRect(currentYPosition, newInfo.Height + BottomBorderOffset) == null)
            {
                // A forced line is cut to the height left in the area, keeping its baseline.
                newInfo = new VerticalLineInfo(formattingArea.Y - currentYPosition + formattingArea.Height - BottomBorderOffset, newInfo.Baseline);
            }
            return newInfo;
        }

        /// <summary>
        /// Calculates vertical info.
        /// </summary>
        /// <param name="font">The font.</param>
        /// <param name="includeCurrentElement">True, if the current element (e.g. a drawing object) should be included in caluclation.</param>
        /// <returns>Calculated vertical info.</returns>
        private VerticalLineInfo CalcVerticalInfo(Win32Font font, bool includeCurrentElement)
        {
            bool isExactLineSpacing = DocumentElement.Format.LineSpacingRule == LineSpacingRule.Exactly;
            // Exact spacing keeps the first height set for the line.
            if (isExactLineSpacing && currentVerticalInfo.Height != 0)
            {
                return currentVerticalInfo;
            }

            FormattedDrawingObject inlineDrawing = includeCurrentElement ? CurrentInlineDrawing : null;

            // The line grows to its tallest element so far.
            return VerticalLineInfo.Max(CalculateLineHeight(DocumentElement.Format, font, inlineDrawing), currentVerticalInfo);
        }

        /// <summary>
        /// Calculates the new line height.
        /// </summary>
        private static VerticalLineInfo CalculateLineHeight(ParagraphFormat paragraphFormat, Win32Font font, FormattedDrawingObject inlineDrawing)
        {
            switch (paragraphFormat.LineSpacingRule)
            {
                case LineSpacingRule.Exactly:
                    return VerticalLineInfo.Exact(new VerticalLineInfo(1, DefaultAscent), paragraphFormat.LineSpacing);
                case LineSpacingRule.AtLeast:
                    return VerticalLineInfo.AtLeast(CalculateMultipleLineHeight(font, inlineDrawing, 1), paragraphFormat.LineSpacing);
                case LineSpacingRule.Grid:
                    return CalculateGridLineHeight(font, inlineDrawing, paragraphFormat.LineSpacing);
                default:
                    return CalculateMultipleLineHeight(font, inlineDrawing, paragraphFormat.MultipleLineSpacing);
            }
        }

        /// <summary>
        /// Rounds the height up to whole grid steps and centres the baseline in the extra space.
        /// Example: height 14, ascent 11, grid 12 → 24 with baseline 17.5.
        /// </summary>
        private static VerticalLineInfo CalculateGridLineHeight(Win32Font font, FormattedDrawingObject inlineDrawing, double lineSpacing)
        {
            double height, baseline;
            if (inlineDrawing == null || font.Height > inlineDrawing.RenderBounds.Height)
            {
                height = font.Height;
                baseline = font.Ascent;
            }
            else
            {
                height = baseline = inlineDrawing.RenderBounds.Height;
            }

            double finalLineHeight = lineSpacing * Math.Ceiling(height / lineSpacing);
            return new VerticalLineInfo(finalLineHeight, baseline + (finalLineHeight - baseline) / 2);
        }

        /// <summary>
        /// Creates VerticalLineInfo with given multiple value.
        /// </summary>
        private static VerticalLineInfo CalculateMultipleLineHeight(Win32Font font, FormattedDrawingObject inlineDrawing, double value)
        {
            VerticalLineInfo info;
            if (inlineDrawing != null)
            {
                if (value > 1)
                {
                    double height = inlineDrawing.RenderBounds.Height;
                    info = VerticalLineInfo.Multiple(new VerticalLineInfo(font.Height, font.Ascent), value);
                    info = VerticalLineInfo.Max(info, new VerticalLineInfo(height, height));
                }
                else
                {
                    double fontHeight = font.Height;
                    info = VerticalLineInfo.Multiple(new VerticalLineInfo(fontHeight, fontHeight), value);
                    double additionalHeight = inlineDrawing.RenderBounds.Height - fontHeight;
                    if (additionalHeight > 0)
                    {
                        info = new VerticalLineInfo(info.Height + additionalHeight, info.Baseline + additionalHeight);
                    }
                }
            }
            else
            {
                info = VerticalLineInfo.Multiple(new VerticalLineInfo(font.Height, font.Ascent), value);
            }

            return info;
        }

        /// <summary>
        /// A forced paragraph gets the remaining rectangle even if it is shorter than requested.
        /// </summary>
        private Rectangle GetFormattingAreaFittingRect(double height)
        {
            var result = formattingArea.GetFittingRect(currentYPosition, height);
            if (result == null && shouldBePlacedInArea)
            {
                result = new Rectangle(formattingArea.X, currentYPosition, formattingArea.Width, formattingArea.Y + formattingArea.Height - currentYPosition);
            }
            return result;
        }

        private Font DefaultDomFont
        {
            get
            {
                return DocumentElement.Format.Font ?? DocumentRenderer.Document.DefaultFont;
            }
        }

        /// <summary>
        /// Resolved once and cached.
        /// </summary>
        private Win32Font DefaultFont
        {
            get
            {
                if (cachedDefaultFont == null)
                {
                    cachedDefaultFont = FromDomFont(DefaultDomFont);
                }

                return cachedDefaultFont;
            }
        }

        /// <summary>
        /// A change of the resolved font clears the cached converted font.
        /// </summary>
        private Font CurrentDomFont
        {
            get
            {
                var font = ResolveCurrentDomFont();
                if (font != cachedCurrentDomFont)
                {
                    cachedCurrentFont = null;
                    cachedCurrentDomFont = font;
                }

                return cachedCurrentDomFont;
            }
        }

        private Font cachedCurrentDomFont;
        private Win32Font cachedCurrentFont;
        /// <summary>
        /// The font comes from the leaf's FormattedText container, otherwise the nearest earlier
        /// FormattedText sibling, then a later one (except for breaks), then the paragraph or
        /// document default.
        /// </summary>
        private Font ResolveCurrentDomFont()
        {
            if (currentLeaf != null)
            {
                ParagraphElementLeaf leaf = currentLeaf;
                if (leaf.ParentCollection.Container is FormattedText formattedText)
                {
                    return formattedText.Font;
                }

                if (!(leaf is DrawingObject))
                {
                    ParagraphElement element = leaf.Previous;
                    while (element != null)
                    {
                        if (element is FormattedText fText)
                        {
                            return fText.Font;
                        }

                        element = element.Previous;
                    }

                    // otherwise try to find a font among the following elements, unless this is a line break
                    if (!(leaf is Character character && character.SymbolName == SymbolName.LineBreak))
                    {
                        element = leaf.Next;
                        while (element != null)
                        {
                            if (element is FormattedText fText)
                            {
                                return fText.Font;
                            }

                            element = element.Next;
                        }
                    }
                }
            }

            return DocumentElement.Format.Font ?? DocumentRenderer.Document.DefaultFont;
        }

        private Win32Font CurrentFont
        {       
            get
            {
                // Re-resolves whenever the document font changed since caching.
                if (cachedCurrentFont == null || ResolveCurrentDomFont() != cachedCurrentDomFont)
                {
                    cachedCurrentFont = ResolveCurrentFont();
                }

                return cachedCurrentFont;
            }
        }

        /// <summary>
        /// Gets an actual Win32Font of the current leaf, or if currentLeaf is null, the default Win32Font.
        /// </summary>
        private Win32Font ResolveCurrentFont()
        {
            return FromDomFont(CurrentDomFont);
        }

        private Win32Font FromDomFont(Font font)
        {
            return FontHandler.FontToWin32Font(font, DocumentRenderer.TypefaceCache);
        }

        /// <summary>
        /// Strikeout sizes come from the font descriptor scaled by line spacing over cell spacing;
        /// double strikeout draws two bars, one width above and one below.
        /// </summary>
        private void RenderStrikeout(DrawingContext drawingContext, double width)
        {
            double lineCoefficient = CurrentFont.LineSpacing / CurrentFont.CellLineSpacing;
            double strikeoutPosition = lineCoefficient * CurrentFont.FontDescriptor.StrikeoutPosition;
            double strikeoutWidth = lineCoefficient * CurrentFont.FontDescriptor.StrikeoutSize;
            if ((CurrentFont.Style & Win32FontStyle.Strikeout) != 0)
            {
                drawingContext.DrawRectangle(CurrentColor,
                    Pen.Empty,
                    new Rect(currentXPosition, CurrentBaselinePosition - strikeoutPosition, width, strikeoutWidth));
            }
            else if ((CurrentFont.Style & Win32FontStyle.DoubleStrikeout) != 0)
            {
                drawingContext.DrawRectangle(CurrentColor,
                    Pen.Empty,
                    new Rect(currentXPosition, CurrentBaselinePosition - strikeoutPosition - strikeoutWidth, width, strikeoutWidth));
                drawingContext.DrawRectangle(CurrentColor,
                    Pen.Empty,
                    new Rect(currentXPosition, CurrentBaselinePosition - strikeoutPosition + strikeoutWidth, width, strikeoutWidth));
            }
        }

        /// <summary>
        /// Scans every later leaf of the paragraph, not only of the line, for one that can carry
        /// decoration.
        /// </summary>
        private bool HasContentInLineAfterCurrent()
        {
            ParagraphElementLeaf nextLeaf = currentLeaf;
            while ((nextLeaf = nextLeaf.GetNextLeaf()) != null)
            {
                if (SupportsUnderline(nextLeaf))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Non-whitespace text, tabs and drawings carry underlines; other leaves do not.
        /// </summary>
        private static bool SupportsUnderline(ParagraphElementLeaf leaf)
        {
            if (leaf is Text text)
            {
                return !Util.IsWhitespace(text.Content);
            }

            if (leaf is Character character)
            {
                return character.SymbolName == SymbolName.Tab;
            }

            return leaf is DrawingObject;
        }

        /// <summary>
        /// Computed at most once per RenderUnderline call and cached in the nullable.
        /// </summary>
        private bool SkipUnderline(ref bool? value, bool isWord)
        {
            if (value == null)
            {
                value = !isWord && !HasContentInLineAfterCurrent();
            }
            return (bool)value;
        }

        /// <summary>
        /// Underlines run continuously across leaves; a new pen ends the old run, and a run ends at
        /// the line end or before trailing content that cannot carry it.
        /// </summary>
        private void RenderUnderline(DrawingContext drawingContext, double width, bool isWord)
        {
            bool? skipUnderline = null;

            bool isDoubleUnderline;
            double verticalOffset;
            Pen pen = GetUnderlinePen(isWord, out isDoubleUnderline, out verticalOffset);

            if (!pen.Equals(currentUnderlinePen) || isDoubleUnderline != currentUnderlineIsDouble)
            {
                if (!currentUnderlinePen.IsEmpty)
                {
                    EndUnderline(drawingContext, currentXPosition);
                }

                if (!pen.IsEmpty)
                {
                    if (isWord || SupportsUnderline(currentLeaf) || !SkipUnderline(ref skipUnderline, isWord))
                    {
                        StartUnderline();

                        currentUnderlinePen = pen;
                        currentUnderlineIsDouble = isDoubleUnderline;
                        currentUnderlineYOffset = verticalOffset;
                    }
                }
            }

            // Ending here uses x plus this leaf's width, since x has not advanced yet.
            if (!currentUnderlinePen.IsEmpty && (currentLeaf == endLeaf || SkipUnderline(ref skipUnderline, isWord)))
            {
                EndUnderline(drawingContext, !isRenderingRightToLeft ? currentXPosition + width : currentXPosition - width);
            }

        }

        private Pen GetUnderlinePen(bool isWord, out bool isDoubleLine, out double verticalOffset)
        {
            isDoubleLine = false;
            verticalOffset = 0;

            Font domFont = CurrentDomFont;
            Underline underline = domFont.Underline;

            if (underline == Underline.None)
            {
                return Pen.Empty;
            }

            // Word-only underlines skip blanks and tabs.
            if (underline == Underline.Words && !isWord)
            {
                return Pen.Empty;
            }

            isDoubleLine = underline == Underline.Double;

            Win32Font win32Font = DefaultFont;
            // The offset is 0.55 of the default font's descent scaled to this line's baseline.
            double verticalInfoCellDescent = win32Font.CellDescent * currentVerticalInfo.Baseline / win32Font.CellAscent;
            verticalOffset = 0.55 * verticalInfoCellDescent;

            return new Pen(
                domFont.UnderlineColor,
                domFont.Size / (underline == Underline.Dotted ? 8 : 16),
                PenLineCap.Flat,
                PenLineJoin.Miter,
                10,
                DashStyles.Underline[(int)underline]
                );
        }

        private void StartUnderline()
        {
            currentUnderlineXStart = currentXPosition;
            currentUnderlineBaselinePosition = CurrentBaselinePosition;
        }

        private void EndUnderline(DrawingContext drawingContext, double xEnd)
        {
            double y = currentUnderlineBaselinePosition;
            y += currentUnderlineYOffset;

            // Double underlines draw two lines one pen width above and below the position.
            if (currentUnderlineIsDouble)
            {
                drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, y - currentUnderlinePen.Width), new Point(xEnd, y - currentUnderlinePen.Width));
                drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, y + currentUnderlinePen.Width), new Point(xEnd, y + currentUnderlinePen.Width));
            }
            else
            {
                drawingContext.DrawLine(currentUnderlinePen, new Point(currentUnderlineXStart, y), new Point(xEnd, y));
            }

            currentUnderlinePen = Pen.Empty;
            currentUnderlineIsDouble = false;
            currentUnderlineYOffset = 0.0;
        }

        /// <summary>
        /// Formats each inline drawing once and caches it in a dictionary that FinishLayoutInfo
        /// hands to rendering; floating drawings and other leaves give null.
        /// </summary>
        private FormattedDrawingObject CurrentInlineDrawing
        {
            get
            {
                var draweingObject = currentLeaf as DrawingObject;

                if (draweingObject == null || draweingObject.IsFloating)
                {
                    return null;
                }

                FormattedDrawingObject formattedDrawing = null;
                if (inlineDrawings == null)
                {
                    inlineDrawings = new Dictionary<DrawingObject, FormattedDrawingObject>();
                }
                else
                {
                    // lookup if we have already formatted the drawing
                    inlineDrawings.TryGetValue(draweingObject, out formattedDrawing);
                }

                if (formattedDrawing == null)
                {
                    inlineDrawings.Add(draweingObject, formattedDrawing =
                        FormattedDrawingObject.Format(draweingObject, DocumentRenderer, FieldInfos,
                            RenderInfo.FormatInfo.ChildPreviousRenderInfo, new Rect(0, 0, formattingArea.Width,
                                formattingArea.Height), isMinMaxMode));
                }

                return formattedDrawing;
            }
        }

        /// <summary>
        /// Indent added to widths in min-max mode: the first measurement of the first line includes
        /// the first-line indent and the marker, later ones only the base indents.
        /// </summary>
        double GetMinWidthIndent()
        {
            if (isFirstLine && minWidthWithIndent == 0)
            {
                return LeftIndent + RightIndent + listItemWidth;
            }
            
            return DocumentElement.Format.GetLeftIndent(FieldInfos.displayPageNr) +
                DocumentElement.Format.GetRightIndent(FieldInfos.displayPageNr);
        }

        /// <summary>
        /// Indent added to a stored line's width for the maximum width; the marker counts on the
        /// first line.
        /// </summary>
        double GetLineIndent()
        {
            return LeftIndent + RightIndent + (isFirstLine ? listItemWidth : 0);
        }
    }
}
