/*
 * Turns one source paragraph at a time into the rendering model's paragraphs, breaks, text runs,
 * fields, hyperlinks, notes and drawings, and appends them to a block collection the caller
 * supplies. The public ConvertAndAdd sets the per-paragraph state: target blocks, current element
 * list and counters. It then walks the inlines through AddInline, which dispatches by element type
 * and ends in AddExParaElement writing into the current element list. That list is null after a
 * break, and the next inline then opens a new rendering paragraph through AddNewParagraph.
 * Drawings, grouped shapes, charts and barcodes become shape objects, and text is split by
 * character category, font fallback and line-break opportunity.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using External.Rendering;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Rtl;
using External.Rendering.Svg;
using RalsaLin.Office.Characters;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Legacy;

namespace RalsaLin.Office.Document.Rendering
{
    /// <summary>
    /// Keeps the state of the paragraph being converted in mutable fields, so calls on one instance
    /// run one after another; a call that arrives while another paragraph is still open saves and
    /// restores that state in ConvertAndAdd.
    /// </summary>
    internal sealed class ParagraphConverter
    {
        /// <summary>
        /// Queried for table context (IsUnderTable, IsUnderFirstCell), the rasterization flag, the
        /// image size cache, existing footnotes and block conversion of note bodies; it is only
        /// assigned in the constructor.
        /// </summary>
        private DocumentConverter documentConverter;

        /// <summary>
        /// Required: the constructor throws ArgumentNullException for null, and every font
        /// conversion and fallback resolution goes through it.
        /// </summary>
        private readonly TypefaceCache typefaceCache;
        private readonly ListItemCollection listItems;
        /// <summary>
        /// Converts a list of source blocks into a target element collection; here it fills a text
        /// frame from a text box's blocks.
        /// </summary>
        private readonly Action<IList<Block>, External.Rendering.DocumentObjectModel.DocumentElements> blocksConverter;
        /// <summary>
        /// Invoked once for each floating drawing to get the index passed to ConvertFloatingLayout,
        /// so every floating drawing uses up a new value.
        /// </summary>
        private readonly Func<int> nextDrawingIndex;
        private readonly PaginatorOptions options;
        private readonly NoteRenderingContext noteContext;
        private readonly SequentialFieldResolver sequentialFieldResolver;
        /// <summary>
        /// Scratch buffer shared by GetTextParts and SplitText. SplitText runs while GetTextParts
        /// is suspended at a yield, and GetTextParts clears the buffer right after each yield, so
        /// neither relies on the other's contents.
        /// </summary>
        private readonly StringBuilder sb = new StringBuilder();
        /// <summary>
        /// Used as a set whose values are always null. It records the source paragraphs whose list
        /// label has already been emitted, so a paragraph split into several rendering paragraphs
        /// gets its number only once. AddBreak removes an entry when it drops an empty list
        /// paragraph.
        /// </summary>
        private readonly IDictionary<Paragraph, object> listParagraphs = new Dictionary<Paragraph, object>();
        private Paragraph paragraph;
        private ParagraphFormat paragraphFormat;
        /// <summary>
        /// Block collection that receives paragraphs and breaks for the current source paragraph;
        /// its Last element is treated as the rendering paragraph being filled.
        /// </summary>
        private External.Rendering.DocumentObjectModel.DocumentElements exBlockElements;
        private bool isUnderToc;
        /// <summary>
        /// True only while AddHyperlink runs, so GetEffectiveCharacterFormat can strip the
        /// Hyperlink style inside a table of contents.
        /// </summary>
        private bool isUnderHyperlink;
        private SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage;
        /// <summary>
        /// Element list that AddExParaElement writes into: a paragraph's body, a list label, a
        /// hyperlink part or a footnote mark. Null means no paragraph is open, and the next inline
        /// must call AddNewParagraph first.
        /// </summary>
        private External.Rendering.DocumentObjectModel.ParagraphElements exParagraphElements;
        /// <summary>
        /// Counts text additions with non-empty text since the last AddNewParagraph;
        /// hiddenInlineCount counts the ones whose effective format is hidden. When the paragraph
        /// mark is hidden, equal counts mean nothing visible was produced.
        /// </summary>
        private int inlineCount;
        private int hiddenInlineCount;
        /// <summary>
        /// Whether the next text piece may begin at a line-break opportunity. SplitText reads it
        /// and writes it back across runs, and inline drawings and new source paragraphs set it to
        /// true again.
        /// </summary>
        private bool isBreakBeforeNextText = true;

        /// <summary>
        /// Only typefaceCache is checked for null; the other dependencies are stored as given.
        /// </summary>
        public ParagraphConverter(DocumentConverter documentConverter, TypefaceCache typefaceCache, ListItemCollection listItems, Action<IList<Block>, External.Rendering.DocumentObjectModel.DocumentElements> blocksConverter, Func<int> nextDrawingIndex, PaginatorOptions options, NoteRenderingContext noteContext, SequentialFieldResolver sequentialFieldResolver)
        {
            this.documentConverter = documentConverter;
            this.typefaceCache = typefaceCache ?? throw new ArgumentNullException(nameof(typefaceCache));
            this.listItems = listItems;
            this.blocksConverter = blocksConverter;
            this.nextDrawingIndex = nextDrawingIndex;
            this.options = options;
            this.noteContext = noteContext;
            this.sequentialFieldResolver = sequentialFieldResolver;
        }

        /// <summary>
        /// Entry point for one source paragraph. paragraphIndex must be the paragraph's position in
        /// its parent collection. When a hidden paragraph absorbs the paragraphs after it, the
        /// index is moved past them so the caller skips them.
        /// </summary>
        public void ConvertAndAdd(Paragraph para, External.Rendering.DocumentObjectModel.DocumentElements exBlocks, bool underToc, SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fonts, ref int paragraphIndex)
        {
            // A paragraph with zero spacing before and after, zero Multiple line spacing and no
            // drawings produces no rendering paragraph; only its first page or column break, if
            // any, is emitted. Example: such a paragraph holding just a page break becomes a lone
            // Break block.
            if (HasNoSpace(para.ParagraphFormat) && !para.Inlines.Any(inline => inline is DrawingElement))
            {
                SpecialCharacter firstBreak = ParagraphConverter.GetFirstBreak(para.Inlines);
                if (firstBreak != null)
                {
                    AddBreak(firstBreak.CharacterType == SpecialCharacterType.PageBreak, firstBreak.Parent);
                }
            }
            else
            {
                // A non-null element list means this call is nested inside another paragraph's
                // conversion. That outer state is captured here and restored below so the outer
                // paragraph resumes where it stopped; fontsStorage and isBreakBeforeNextText are
                // not part of the snapshot.
                var backup = exParagraphElements != null ? new
                {
                    ExParagraphElements = exParagraphElements,
                    Paragraph = paragraph,
                    ExBlockElements = exBlockElements,
                    IsUnderToc = isUnderToc,
                    ParagraphFormat = paragraphFormat,
                    InlineCount = inlineCount,
                    HiddenInlineCount = hiddenInlineCount
                } : null;
                exParagraphElements = null;
                paragraph = para;
                exBlockElements = exBlocks;
                isUnderToc = underToc;
                paragraphFormat = para.ParagraphFormat;
                fontsStorage = fonts;
                isBreakBeforeNextText = true;
                inlineCount = 0;
                hiddenInlineCount = 0;
                // Counting blocks before and after the conversion lets CorrectRtlParagraphs touch
                // only the blocks this paragraph added.
                int initialBlocksCount = exBlockElements.Count;
                // Called before any inline is converted, so the resolver already has this
                // paragraph when AddField reaches Seq or page-related fields.
                sequentialFieldResolver.ParagraphStarted(para);
                // The third argument says whether the paragraph sits in a table cell, looking
                // through block content controls; it decides whether a fully hidden paragraph may
                // be dropped.
                ConvertAndAdd(paragraph.Inlines, true, FirstNonContentControlParent(paragraph).ElementType == ElementType.TableCell, ref paragraphIndex);
                int addedBlocks = exBlockElements.Count - initialBlocksCount;
                CorrectRtlParagraphs(addedBlocks);
                if (backup != null)
                {
                    exParagraphElements = backup.ExParagraphElements;
                    paragraph = backup.Paragraph;
                    exBlockElements = backup.ExBlockElements;
                    isUnderToc = backup.IsUnderToc;
                    paragraphFormat = backup.ParagraphFormat;
                    inlineCount = backup.InlineCount;
                    hiddenInlineCount = backup.HiddenInlineCount;
                }
                else
                {
                    // With no outer state, the element list is closed so the next paragraph opens
                    // its own rendering paragraph instead of appending to this one.
                    exParagraphElements = null;
                }
            }
        }

        /// <summary>
        /// Walks up past any number of nested block content controls and returns the first other
        /// ancestor, so a paragraph inside controls within a cell still reports the cell.
        /// </summary>
        private Element FirstNonContentControlParent(Element element)
        {
            Element parent = element.Parent;
            while (parent is BlockContentControl)
                parent = parent.Parent;
            return parent;
        }

        /// <summary>
        /// Applies ParagraphTextHelper.Correct to each newly added rendering paragraph that
        /// SplitText flagged as holding strong right-to-left text; breaks and other non-paragraph
        /// blocks are skipped.
        /// </summary>
        private void CorrectRtlParagraphs(int addedBlocks)
        {
            for (int i = exBlockElements.Count - addedBlocks; i < exBlockElements.Count; ++i)
            {
                External.Rendering.DocumentObjectModel.Paragraph exPara = exBlockElements[i] as External.Rendering.DocumentObjectModel.Paragraph;
                if (exPara != null && exPara.ContainsRtlText)
                    ParagraphTextHelper.Correct(exPara);
            }
        }

        private static bool HasNoSpace(ParagraphFormat format)
        {
            // All four conditions must hold, including line spacing of exactly zero under the
            // Multiple rule; any spacing at all keeps the paragraph as a rendering paragraph.
            return format.SpaceBefore == 0D && format.SpaceAfter == 0D && format.LineSpacing == 0D && format.LineSpacingRule == LineSpacingRule.Multiple;
        }

        /// <summary>
        /// Returns the first page or column break among the direct inlines, skipping other special
        /// characters; breaks nested inside fields or hyperlinks are not seen. Returns null when
        /// there is none.
        /// </summary>
        private static SpecialCharacter GetFirstBreak(InlineCollection inlines)
        {
            foreach (Inline inline in inlines)
                if (inline.ElementType == ElementType.SpecialCharacter)
                {
                    SpecialCharacter specialChar = (SpecialCharacter)inline;
                    SpecialCharacterType type = specialChar.CharacterType;
                    switch (type)
                    {
                        case SpecialCharacterType.PageBreak:
                        case SpecialCharacterType.ColumnBreak:
                            return specialChar;
                    }
                }
            return null;
        }

        /// <summary>
        /// Converts a sequence of inlines into the current paragraph, opening one first if needed.
        /// paragraphInlines is true only for a paragraph's own inlines; field results pass false,
        /// which skips the hidden-paragraph handling below, so their index argument is never used.
        /// </summary>
        internal void ConvertAndAdd(IEnumerable<Inline> inlines, bool paragraphInlines, bool isUnderTableCell, ref int paragraphIndex)
        {
            if (exParagraphElements == null)
                AddNewParagraph();

            // When the open rendering paragraph has a single decimal tab stop and these are the
            // inlines of a paragraph in a table cell, a synthetic Tab is emitted first so the
            // content starts at that stop. The Tab gets the paragraph's collection as its parent
            // but is not inserted into it.
            if ((exParagraphElements.Container as External.Rendering.DocumentObjectModel.Paragraph)?.Format.HasSingleDecimalTabStop ?? false)
            {
                var coll = inlines as InlineCollection;
                if (coll != null && coll.Parent.ElementType == ElementType.Paragraph && FirstNonContentControlParent(coll.Parent).ElementType == ElementType.TableCell)
                    AddInline(new SpecialCharacter(coll.Parent.Document, SpecialCharacterType.Tab) { ParentCollection = coll });
            }

            ConvertInlines(inlines);
            // Hidden paragraph mark with only hidden text: the rendering paragraph just added is
            // removed again.
            if (paragraphInlines && IsParagraphHidden(paragraph) && hiddenInlineCount == inlineCount)
            {
                if (exBlockElements.Count > 0)
                {
                    if (isUnderTableCell)
                    {
                        // Example: a cell whose only paragraph is hidden keeps its empty rendering
                        // paragraph, while a hidden paragraph followed by another paragraph in the
                        // same cell is removed.
                        if (exBlockElements.Count > 1 || paragraph != paragraph.ParentCollection[paragraph.ParentCollection.Count - 1])
                            exBlockElements.RemoveLast();
                    }
                    else
                        exBlockElements.RemoveLast();
                }
            }
            else if (paragraphInlines && IsParagraphHidden(paragraph) && hiddenInlineCount != inlineCount)
            {
                ConvertInlinesOfFollowingParagraphs(ref paragraphIndex);
            }
        }

        /// <summary>
        /// Reopens a paragraph before any inline that follows one that closed it, for example a
        /// page break, so text after a break lands in a fresh rendering paragraph with the same
        /// format.
        /// </summary>
        private void ConvertInlines(IEnumerable<Inline> inlines)
        {
            foreach (Inline inline in inlines)
            {
                if (exParagraphElements == null)
                    AddNewParagraph();
                AddInline(inline);
            }
        }

        /// <summary>
        /// Merges the sibling paragraphs that follow into the current rendering paragraph and
        /// advances paragraphIndex for each one merged. It stops at the end of the collection, at a
        /// block that is not a paragraph, or after merging a paragraph whose own mark is visible.
        /// Example: at index 3, with sibling 4 hidden-marked and sibling 5 normal, it merges 4 and
        /// then 5 and leaves the index at 5.
        /// </summary>
        private void ConvertInlinesOfFollowingParagraphs(ref int paragraphIndex)
        {
            do
            {
                if (paragraphIndex + 1 >= paragraph.ParentCollection.Count)
                    break;

                var nextParagraph = paragraph.ParentCollection[paragraphIndex + 1] as Paragraph;
                if (nextParagraph == null)
                    break;

                ConvertInlines(nextParagraph.Inlines);
                ++paragraphIndex;
            } while (IsParagraphHidden(paragraph.ParentCollection[paragraphIndex] as Paragraph));
        }

        /// <summary>
        /// A paragraph counts as hidden when its mark is formatted hidden, or when it is a tracked
        /// deletion and deletions are not shown.
        /// </summary>
        private bool IsParagraphHidden(Paragraph para)
        {
            return para.CharacterFormatForParagraphMark.Hidden || para.Revision?.RevisionType == RevisionType.Delete && !RevisionOptions.ShowDeletions;
        }

        /// <summary>
        /// Read from the current paragraph's document, so it is only usable while a paragraph is
        /// being converted.
        /// </summary>
        private RevisionOptions RevisionOptions
        {
            get
            {
                return paragraph.Document.RevisionOptions;
            }
        }

        /// <summary>
        /// Opens a new rendering paragraph for the current source paragraph and makes its element
        /// list the target. It runs at the start of a paragraph and again after any break inside
        /// it, so format, list label and spacing adjustments apply to each rendering paragraph.
        /// </summary>
        private void AddNewParagraph()
        {
            // The paragraph mark's character format is the base character format when the inlines
            // are empty or hold only floating drawings, bookmarks and preserved inlines; otherwise
            // the style's format is used, or null without a style. Whether the previous block is a
            // page break is also passed in.
            External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat = DocumentConverterHelper.Convert(paragraphFormat, ContainsIgnorableInlines(paragraph.Inlines) ? paragraph.CharacterFormatForParagraphMark : paragraphFormat.Style != null ? paragraphFormat.Style.CharacterFormat : null, paragraph.CharacterFormatForParagraphMark, FirstNonContentControlParent(paragraph), IsPageBreak(exBlockElements.Last), fontsStorage, typefaceCache.FallbackResolver);
            AdjustParagraphBordersAndShading(exParaFormat);
            AdjustLineSpacing(exParaFormat);
            var exPara = new External.Rendering.DocumentObjectModel.Paragraph { Format = exParaFormat, Tag = paragraph };
            // The list label is added only the first time a source paragraph opens a rendering
            // paragraph. AddListItem points the element target at the label, and the assignment
            // after the spacing logic points it back at the paragraph body.
            if (paragraph.ListFormat.IsList && !listParagraphs.ContainsKey(paragraph))
            {
                listParagraphs.Add(paragraph, null);
                ListItem listItem = listItems.GetListItem(paragraph);
                if (listItem != null)
                    AddListItem(exPara, listItem);
            }
            // Spacing between consecutive paragraphs of the same style is removed when either
            // paragraph's NoSpaceBetweenParagraphsOfSameStyle is set. currentRemovesSpace is read
            // from the previous paragraph's format, and previousRemovesSpace from the current
            // one's.
            External.Rendering.DocumentObjectModel.Paragraph previousExPara = exBlockElements.Last as External.Rendering.DocumentObjectModel.Paragraph;
            if (previousExPara?.Tag != null)
            {
                ParagraphFormat previousParaFormat = ((Paragraph)previousExPara.Tag).ParagraphFormat;
                bool currentRemovesSpace = previousParaFormat.NoSpaceBetweenParagraphsOfSameStyle;
                bool previousRemovesSpace = paragraphFormat.NoSpaceBetweenParagraphsOfSameStyle;
                if ((currentRemovesSpace || previousRemovesSpace) && paragraphFormat.Style == previousParaFormat.Style)
                {
                    // Example, with previous SpaceAfter 12 and current SpaceBefore 10. Both flags
                    // set gives 0 and 0. Only the previous paragraph's flag gives current
                    // SpaceBefore max(10 - 12, 0) = 0 and previous SpaceAfter 0. Only the current
                    // paragraph's flag gives current SpaceBefore 0 while the previous keeps 12.
                    // Auto spacing is switched off wherever a value is forced.
                    if (currentRemovesSpace && previousRemovesSpace)
                    {
                        exPara.Format.SpaceBefore = previousExPara.Format.SpaceAfter = 0;
                        exPara.Format.SpaceBeforeAuto = previousExPara.Format.SpaceAfterAuto = false;
                    }
                    else if (currentRemovesSpace)
                    {
                        exPara.Format.SpaceBefore = Math.Max(exPara.Format.SpaceBefore - previousExPara.Format.SpaceAfter, 0);
                        exPara.Format.SpaceBeforeAuto = false;
                        previousExPara.Format.SpaceAfter = 0;
                        previousExPara.Format.SpaceAfterAuto = false;
                    }
                    else
                    {
                        exPara.Format.SpaceBefore = 0;
                        exPara.Format.SpaceBeforeAuto = false;
                    }
                }
            }
            // The paragraph is added before it has any elements; inlines are appended afterwards
            // through exParagraphElements, and both counters restart for it.
            exBlockElements.Add(exPara);
            exParagraphElements = exPara.Elements;
            inlineCount = hiddenInlineCount = 0;
        }

        /// <summary>
        /// Marks the paragraph as first, middle or last in a run of adjacent paragraphs that share
        /// borders and position, and sets how far borders and shading reach into the spacing above
        /// and below. Neighbours are found through GetPreviousLeafBlock and GetNextLeafBlock, so
        /// content controls between paragraphs do not split a group.
        /// </summary>
        private void AdjustParagraphBordersAndShading(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            if (!exParaFormat.HasBorders && !exParaFormat.HasShading)
                return;
            External.Rendering.DocumentObjectModel.ParagraphBorders exBorders = exParaFormat.Borders;
            // Returns early when no side has a border style and there is no shading.
            if (exBorders.Top.Style == External.Rendering.DocumentObjectModel.BorderStyle.None && exBorders.Right.Style == External.Rendering.DocumentObjectModel.BorderStyle.None && exBorders.Bottom.Style == External.Rendering.DocumentObjectModel.BorderStyle.None && exBorders.Left.Style == External.Rendering.DocumentObjectModel.BorderStyle.None && !exParaFormat.HasShading)
                return;

            bool doesBelongsToSameBorderGroupAsPrevious = false;
            bool doesBelongsToSameBorderGroupAsNext = false;
            Paragraph previousParagraph = GetPreviousLeafBlock(paragraph) as Paragraph;
            if (previousParagraph != null && DoParagraphsBelongToSameBorderGroup(previousParagraph, paragraph))
                doesBelongsToSameBorderGroupAsPrevious = true;
            Paragraph nextParagraph = GetNextLeafBlock(paragraph) as Paragraph;
            if (nextParagraph != null && DoParagraphsBelongToSameBorderGroup(paragraph, nextParagraph))
                doesBelongsToSameBorderGroupAsNext = true;
            if (doesBelongsToSameBorderGroupAsPrevious && doesBelongsToSameBorderGroupAsNext)
                exBorders.IsInTheMiddleOfBorderGroup = true;
            else if (doesBelongsToSameBorderGroupAsPrevious)
                exBorders.IsLastInBorderGroup = true;
            else if (doesBelongsToSameBorderGroupAsNext)
                exBorders.IsFirstInBorderGroup = true;

            // The top border extent covers the part of SpaceBefore not already given by the
            // previous paragraph's SpaceAfter. Example: SpaceBefore 12 after a SpaceAfter of 6
            // gives 6, and after a SpaceAfter of 18 gives 0. A first paragraph without a
            // background colour uses its whole SpaceBefore.
            if (doesBelongsToSameBorderGroupAsPrevious || previousParagraph != null && paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                exBorders.BorderExtentTop = Math.Max(paragraph.ParagraphFormat.SpaceBefore - previousParagraph.ParagraphFormat.SpaceAfter, 0);
            else if (previousParagraph == null)
            {
                if (paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                    exBorders.BorderExtentTop = paragraph.ParagraphFormat.SpaceBefore;
            }

            // The bottom extent is SpaceAfter plus one, so SpaceAfter 6 gives 7.
            if (doesBelongsToSameBorderGroupAsNext || paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                exBorders.BorderExtentBottom = paragraph.ParagraphFormat.SpaceAfter + 1;

            // Shading reaches down into the gap toward the next paragraph. It stops at the text
            // instead when the next paragraph has no background colour and this one has no
            // borders. nextParagraph is non-null here because both flags need it.
            if (exBorders.IsFirstInBorderGroup || exBorders.IsInTheMiddleOfBorderGroup)
            {
                if (nextParagraph.ParagraphFormat.BackgroundColor.IsEmpty && !HasBorders(paragraph))
                    exParaFormat.ShadingExtentBottom = 0;
                else
                    exParaFormat.ShadingExtentBottom = paragraph.ParagraphFormat.SpaceAfter + 1;
            }

            // Same rule upward, using the overlap-adjusted gap toward the previous paragraph,
            // which is non-null whenever these flags are set.
            if (exBorders.IsInTheMiddleOfBorderGroup || exBorders.IsLastInBorderGroup)
            {
                if (previousParagraph.ParagraphFormat.BackgroundColor.IsEmpty && !HasBorders(paragraph))
                    exParaFormat.ShadingExtentTop = 0;
                else
                    exParaFormat.ShadingExtentTop = Math.Max(paragraph.ParagraphFormat.SpaceBefore - previousParagraph.ParagraphFormat.SpaceAfter, 0);
            }

            // With JoinBorder, the horizontal borders between paragraphs of one group are cleared,
            // so the group shows only its outer top and bottom lines.
            if (exParaFormat.JoinBorder)
            {
                if (doesBelongsToSameBorderGroupAsNext)
                    exBorders.Bottom = External.Rendering.DocumentObjectModel.Border.Empty;
                if (doesBelongsToSameBorderGroupAsPrevious)
                    exBorders.Top = External.Rendering.DocumentObjectModel.Border.Empty;
            }
        }

        /// <summary>
        /// Switches to grid line spacing with the section's line pitch when GetCurrentLinePitch
        /// returns one; otherwise the converted spacing stays as it is.
        /// </summary>
        private void AdjustLineSpacing(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            double? linePitch = GetCurrentLinePitch();
            if (!linePitch.HasValue)
                return;
            exParaFormat.LineSpacingRule = External.Rendering.DocumentObjectModel.LineSpacingRule.Grid;
            exParaFormat.LineSpacing = linePitch.Value;
        }

        /// <summary>
        /// Returns the document grid's line pitch in points, or null in any of these cases:
        /// SnapToGrid data is false, the rule is Exactly, the converter is in a table, there is no
        /// parent section or grid, the grid type is neither Lines nor LinesAndChars, or no pitch is
        /// set. Example: a pitch of 360 twips returns 18 points.
        /// </summary>
        private double? GetCurrentLinePitch()
        {
            if (paragraphFormat.Data.SnapToGrid == false)
                return null;

            if (paragraphFormat.LineSpacingRule == LineSpacingRule.Exactly)
                return null;

            if (documentConverter.IsUnderTable)
                return null;

            Section section = paragraph.GetParentElements(ElementType.Section).FirstOrDefault() as Section;
            if (section == null || section.PageSetup.DocumentGrid == null)
                return null;

            if (section.PageSetup.DocumentGrid.Type != DocumentGridType.Lines && section.PageSetup.DocumentGrid.Type != DocumentGridType.LinesAndChars)
                return null;

            double? linePitch = section.PageSetup.DocumentGrid.LinePitch;
            if (linePitch == null)
                return null;

            return LengthUnitConverter.Convert(section.PageSetup.DocumentGrid.LinePitch.Value, LengthUnit.Twip, LengthUnit.Point);
        }

        /// <summary>
        /// Returns the block just before currentBlock. A preceding block content control is
        /// descended to its last leaf, and at the start of a control the search climbs and looks
        /// before the control. It returns null at the start of a collection outside any control, or
        /// when the preceding control is empty.
        /// </summary>
        private static Block GetPreviousLeafBlock(Block currentBlock)
        {
            int currentBlockIndex = currentBlock.ParentCollection.IndexOf(currentBlock);
            if (currentBlockIndex > 0)
            {
                Block previousBlock = currentBlock.ParentCollection[currentBlockIndex - 1];
                Block previousLeaf = previousBlock.ElementType == ElementType.BlockContentControl ? GetLastLeafBlock((BlockContentControl)previousBlock) : previousBlock;
                return previousLeaf;
            }
            BlockContentControl parentControl = currentBlock.Parent as BlockContentControl;
            if (parentControl == null)
                return null;

            return GetPreviousLeafBlock(parentControl);
        }

        /// <summary>
        /// Mirror of GetPreviousLeafBlock: looks forward and descends controls to their first leaf.
        /// </summary>
        private static Block GetNextLeafBlock(Block currentBlock)
        {
            int currentBlockIndex = currentBlock.ParentCollection.IndexOf(currentBlock);
            if (currentBlockIndex < currentBlock.ParentCollection.Count - 1)
            {
                Block nextBlock = currentBlock.ParentCollection[currentBlockIndex + 1];
                Block nextLeaf = nextBlock.ElementType == ElementType.BlockContentControl ? GetFirstLeafBlock((BlockContentControl)nextBlock) : nextBlock;
                return nextLeaf;
            }
            BlockContentControl parentControl = currentBlock.Parent as BlockContentControl;
            if (parentControl == null)
                return null;

            return GetNextLeafBlock(parentControl);
        }

        /// <summary>
        /// Recurses while the first block is itself a control, and returns null as soon as a
        /// control along the way is empty.
        /// </summary>
        private static Block GetFirstLeafBlock(BlockContentControl blockContentControl)
        {
            if (blockContentControl.Blocks.Count == 0)
                return null;

            Block firstBlock = blockContentControl.Blocks[0];
            Block firstLeaf = firstBlock.ElementType == ElementType.BlockContentControl ? GetFirstLeafBlock((BlockContentControl)firstBlock) : firstBlock;
            return firstLeaf;
        }

        private static Block GetLastLeafBlock(BlockContentControl blockContentControl)
        {
            if (blockContentControl.Blocks.Count == 0)
                return null;

            Block lastBlock = blockContentControl.Blocks[blockContentControl.Blocks.Count - 1];
            Block lastLeaf = lastBlock.ElementType == ElementType.BlockContentControl ? GetLastLeafBlock((BlockContentControl)lastBlock) : lastBlock;
            return lastLeaf;
        }

        /// <summary>
        /// Two paragraphs share a border group when every border type the first supports is also
        /// supported by the second with an equal border, and their positions match. Only the first
        /// paragraph's supported types are iterated.
        /// </summary>
        private bool DoParagraphsBelongToSameBorderGroup(Paragraph para1, Paragraph para2)
        {
            ParagraphFormat para1Format = para1.ParagraphFormat, para2Format = para2.ParagraphFormat;
            foreach (SingleBorderType borderType in para1Format.Borders.SupportedBorderTypes)
            {
                if (!para2Format.Borders.SupportsBorderType(borderType) || para1Format.Borders[borderType] != para2Format.Borders[borderType])
                    return false;
            }
            return DoParagraphBelongToSamePositionGroup(para1, para2);
        }

        /// <summary>
        /// True when any supported border side has a style other than None.
        /// </summary>
        private bool HasBorders(Paragraph para)
        {
            var format = para.ParagraphFormat;
            foreach (var border in format.Borders.SupportedBorderTypes)
                if (format.Borders[border].Style != BorderStyle.None)
                    return true;

            return false;
        }

        /// <summary>
        /// Positions match when left and right indentation are equal and the second paragraph does
        /// not start on a new page.
        /// </summary>
        private bool DoParagraphBelongToSamePositionGroup(Paragraph para1, Paragraph para2)
        {
            ParagraphFormat para1Format = para1.ParagraphFormat, para2Format = para2.ParagraphFormat;
            if (para1Format.LeftIndentation != para2Format.LeftIndentation)
                return false;
            if (para1Format.RightIndentation != para2Format.RightIndentation)
                return false;
            if (para2Format.PageBreakBefore)
                return false;
            return true;
        }

        /// <summary>
        /// True when the collection is empty or holds only floating text boxes, shapes and
        /// pictures, bookmark markers and preserved inlines. Any other inline, an inline drawing
        /// included, makes it false.
        /// </summary>
        private static bool ContainsIgnorableInlines(InlineCollection inlines)
        {
            if (inlines.Count == 0)
                return true;

            foreach (Inline inline in inlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.TextBox:
                    case ElementType.Shape:
                    case ElementType.Picture:
                        if (!((DrawingElement)inline).Layout.IsFloating)
                            return false;
                        break;
                    case ElementType.BookmarkStart:
                    case ElementType.BookmarkEnd:
                    case ElementType.PreservedInline:
                        break;
                    default:
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Builds the rendering list label from the level format and fills it. Runs and inline
        /// pictures go into the label's own elements, and a trailing tab goes into the paragraph
        /// body; other inlines of the list item are dropped. exParagraphElements is left pointing
        /// at the label until AddNewParagraph resets it. The label is corrected when the paragraph
        /// is right-to-left.
        /// </summary>
        private void AddListItem(External.Rendering.DocumentObjectModel.Paragraph exPara, ListItem listItem)
        {
            ListLevelFormat listLevelFormat = listItem.Paragraph.ListFormat.ListLevelFormat;
            External.Rendering.DocumentObjectModel.ListItem exListItem = new External.Rendering.DocumentObjectModel.ListItem { Numbers = listItem.Numbers, Level = listLevelFormat.Level, NumberStyle = DocumentConverterHelper.GetExternalFormatFromNumberStyle(listLevelFormat.NumberStyle), Alignment = DocumentConverterHelper.Convert(listLevelFormat.Alignment, exPara.Format.RightToLeft), HasTrailingTab = listLevelFormat.TrailingCharacter == ListTrailingCharacter.Tab };
            exPara.ListItem = exListItem;
            exParagraphElements = exListItem.Elements;
            InlineCollection inlines = listItem.Inlines;
            for (int i = 0; i < inlines.Count; ++i)
            {
                Inline inline = inlines[i];
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        AddInline(inline);
                        continue;
                    case ElementType.Picture:
                        Picture picture = (Picture)inline;
                        // An inline picture bullet whose height equals the level's font size is
                        // shrunk to the ascent share of that size. That share is Ascent divided by
                        // Height, from the Win32 metrics of the level's Ascii font, times the font
                        // size. It only ever shrinks the picture, never enlarges it; floating
                        // pictures are skipped.
                        if (!picture.Layout.IsFloating)
                        {
                            CharacterFormat charFormat = listLevelFormat.CharacterFormat;
                            if (picture.Layout.Size.Height == charFormat.Size)
                            {
                                External.Rendering.DocumentObjectModel.Font hAnsiFont = DocumentConverterHelper.Convert(charFormat, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver);
                                Win32Font win32Font = FontHandler.FontToWin32Font(hAnsiFont, typefaceCache);
                                double bulletHeight = (win32Font.Ascent / win32Font.Height) * hAnsiFont.Size;
                                if (bulletHeight < hAnsiFont.Size)
                                    picture.Layout.Size = picture.Layout.Size.ScaleHeight(bulletHeight);
                            }
                            AddInline(picture);
                            continue;
                        }
                        continue;
                    case ElementType.SpecialCharacter:
                        SpecialCharacter specialChar = (SpecialCharacter)inline;
                        // Only a tab that is the last inline of the label, on a level whose
                        // trailing character is Tab, is kept. It is added after the label as a
                        // separate Character, which IsParagraphEmpty later recognises.
                        if (specialChar.CharacterType == SpecialCharacterType.Tab && i == inlines.Count - 1 && listLevelFormat.TrailingCharacter == ListTrailingCharacter.Tab)
                        {
                            exPara.Elements.Add(new External.Rendering.DocumentObjectModel.Character(SymbolName.Tab));
                            continue;
                        }
                        continue;
                    default:
                        continue;
                }
            }
            if (listItem.Paragraph.ParagraphFormat.RightToLeft)
                ListItemTextHelper.Correct(exListItem);
        }

        /// <summary>
        /// Central dispatch for every inline. Tracked deletions and moved-from content are dropped
        /// unless the revision options show them. Bookmark ends, preserved inlines, comment markers
        /// and move separators produce nothing, and everything else goes to its converter.
        /// </summary>
        private void AddInline(Inline inline)
        {
            if (inline.Revision?.RevisionType == RevisionType.Delete && !RevisionOptions.ShowDeletions)
                return;

            if (inline.Revision?.RevisionType == RevisionType.MoveFrom && !RevisionOptions.ShowMovedFrom)
                return;

            switch (inline.ElementType)
            {
                case ElementType.Run:
                    AddRun((Run)inline);
                    break;
                case ElementType.Field:
                    AddField((Field)inline);
                    break;
                // Hyperlinks with no display inlines produce nothing.
                case ElementType.Hyperlink:
                    Hyperlink hyperlink = (Hyperlink)inline;
                    if (hyperlink.DisplayInlines.Count > 0)
                    {
                        isUnderHyperlink = true;
                        AddHyperlink(hyperlink);
                        isUnderHyperlink = false;
                    }
                    break;
                case ElementType.SpecialCharacter:
                    AddSpecialCharacter((SpecialCharacter)inline);
                    break;
                case ElementType.BookmarkStart:
                    AddBookmarkField(((BookmarkStart)inline).Name);
                    break;
                case ElementType.Note:
                    AddNote((Note)inline);
                    break;
                // A floating, absolutely positioned group without rotation or flips is emitted as
                // its separate drawings. Otherwise, where WPF is available, it is rendered to one
                // PNG picture; without WPF such a group produces nothing.
                case ElementType.Group:
                    if (CanGroupBeConvertedAsMultipleShapes((Group)inline))
                    {
                        foreach (DrawingObject drawing in ConvertGroupAsMultipleDrawings((Group)inline))
                            AddDrawing(drawing);
                    }
                    else if (WpfInterop.CanUseWpf)
                    {
                        AddDrawing(ConvertPicture(ConvertGroupToPicture((Group)inline)));
                    }
                    break;

                case ElementType.InlineContentControl:
                    AddInlineContentControl((InlineContentControl)inline);
                    break;
                case ElementType.AlignmentTab:
                    AddAlignmentTab((AlignmentTab)inline);
                    break;
                case ElementType.BookmarkEnd:
                case ElementType.PreservedInline:
                case ElementType.CommentStart:
                case ElementType.CommentEnd:
                case ElementType.MoveRangeSeparator:
                    break;
                // Remaining inlines are drawings, and ConvertDrawing throws for any other type.
                // The font comes from the drawing's effective character format (Ascii, test
                // character 32, a space) and is computed only when the drawing was not hidden; the
                // drawing is then placed in a text run with that font.
                default:
                    External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawingObject = ConvertDrawing(inline);
                    External.Rendering.DocumentObjectModel.Font font = drawingObject != null ? (new Fonts(GetEffectiveCharacterFormat(((DrawingElement)inline).CharacterFormat), this)).GetFont(CharCategory.Ascii, 32) : null;
                    AddDrawing(drawingObject, font);
                    break;
            }
        }

        /// <summary>
        /// Alignment tabs are wrapped in a FormattedText with their effective format's Ascii font,
        /// so they merge with neighbouring text in the same font.
        /// </summary>
        private void AddAlignmentTab(AlignmentTab alignmentTab)
        {
            var exAlignmentTab = DocumentConverterHelper.Convert(alignmentTab);

            var font = new Fonts(GetEffectiveCharacterFormat(alignmentTab.CharacterFormat), this)
                .GetFont(CharCategory.Ascii, 32);

            AddExParaElement(font, exAlignmentTab);
        }

        /// <summary>
        /// Content controls add nothing of their own: their inlines go through AddInline as if they
        /// were in the paragraph, with the same revision filtering.
        /// </summary>
        private void AddInlineContentControl(InlineContentControl inlineContentControl)
        {
            foreach (var inline in inlineContentControl.Inlines)
                AddInline(inline);
        }

        /// <summary>
        /// Null drawings, whether hidden or not convertible, are ignored. An inline drawing allows
        /// a line break before the next text; a floating one leaves the break state as it is.
        /// </summary>
        private void AddDrawing(External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawing, External.Rendering.DocumentObjectModel.Font font = null)
        {
            if (drawing != null)
            {
                AddExParaElement(font, drawing);
                if (!drawing.IsFloating)
                    isBreakBeforeNextText = true;
            }
        }

        /// <summary>
        /// Converts one drawing inline. It returns null for hidden drawings, and for groups and
        /// charts when WPF is unavailable; it throws for types that are not drawings. The source
        /// inline is recorded on the result.
        /// </summary>
        public External.Rendering.DocumentObjectModel.Shapes.DrawingObject ConvertDrawing(Inline inline)
        {
            DrawingObject drawing = null;
            switch (inline.ElementType)
            {
                case ElementType.Shape:
                    drawing = ConvertShape((RalsaLin.Office.Document.Drawing.Shape)inline);
                    break;
                case ElementType.TextBox:
                    drawing = ConvertTextBox((TextBox)inline);
                    break;
                case ElementType.Picture:
                    drawing = ConvertPicture((Picture)inline);
                    break;
                case ElementType.Group:
                    if (WpfInterop.CanUseWpf)
                        drawing = ConvertPicture(ConvertGroupToPicture((Group)inline));
                    break;
                case ElementType.Chart:
                    if (WpfInterop.CanUseWpf)
                        drawing = ConvertChart((Chart)inline);
                    break;
                default:
                    throw DocumentConverterHelper.NewNotSupportedException(inline.ElementType);
            }
            if (drawing != null)
                drawing.Source = inline;
            return drawing;
        }

        private void AddBookmarkField(string bookmarkName)
        {
            AddExParaElement(new External.Rendering.DocumentObjectModel.Fields.BookmarkField(bookmarkName));
        }

        private External.Rendering.DocumentObjectModel.Shapes.Shape ConvertShape(RalsaLin.Office.Document.Drawing.Shape shape)
        {
            // Hidden shapes yield null, which callers treat as nothing to draw.
            if (IsDrawingHidden(shape, documentConverter))
                return null;
            External.Rendering.DocumentObjectModel.Shapes.Shape exShape = new External.Rendering.DocumentObjectModel.Shapes.Shape();
            SetShapeProperties(shape, exShape);
            return exShape;
        }

        private External.Rendering.DocumentObjectModel.Shapes.Image ConvertPicture(Picture picture)
        {
            if (IsDrawingHidden(picture, documentConverter))
                return null;

            // SVG pictures become a bitmap when the converter asks for rasterization or no SVG
            // factory is registered; other pictures serve as their own image source. The original
            // stream is still kept in Data, and crop, brightness, contrast, title and description
            // are copied.
            var source = IsVectorPicture(picture) && (documentConverter.rasterizeVectorPictures || SvgDocumentFactory.CurrentFactory == null)
                ? RasterizedVectorPicture.Create(picture)
                : (IImageSource) picture;

            var exPicture = new External.Rendering.DocumentObjectModel.Shapes.Image { DataKey = source.DataKey, DataFormat = source.DataFormat, DataStream = source.DataStream, Dpi = source.Dpi, Data = picture.PictureStream, CropLeft = picture.Crop.Left, CropTop = picture.Crop.Top, CropRight = picture.Crop.Right, CropBottom = picture.Crop.Bottom, Brightness = picture.Brightness, Contrast = picture.Contrast };
            if (picture.HasMetadata)
            {
                DrawingMetadata metadata = picture.Metadata;
                exPicture.Title = metadata.Title;
                exPicture.Description = metadata.Description;
            }
            SetShapeProperties(picture, exPicture);
            // Each image is registered in the converter's size cache after SetShapeProperties has
            // set its size.
            documentConverter.ImageMaxSizeCache.Add(exPicture);
            return exPicture;
        }

        private static bool IsVectorPicture(Picture picture)
        {
            return picture.Format == PictureFormat.Svg;
        }

        /// <summary>
        /// A text box becomes a text frame whose content blocks are converted through
        /// blocksConverter. When UpdateTextBoxHeights is on, the frame gets a callback that writes
        /// the measured height back to the source text box.
        /// </summary>
        private External.Rendering.DocumentObjectModel.Shapes.TextFrame ConvertTextBox(TextBox textBox)
        {
            if (IsDrawingHidden(textBox, documentConverter))
                return null;

            External.Rendering.DocumentObjectModel.Shapes.TextFrame exTextFrame = new External.Rendering.DocumentObjectModel.Shapes.TextFrame
            {
                Format = { VerticalAlignment = DocumentConverterHelper.ConvertVerticalAlignment(textBox.TextBoxFormat.VerticalAlignment), ResizeShapeToFitText = textBox.TextBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText, TextDirection = DocumentConverterHelper.ConvertTextDirection(textBox.TextBoxFormat.TextDirection), WrapTextInShape = textBox.TextBoxFormat.WrapText, InternalMargin = DocumentConverterHelper.ConvertPadding(textBox.TextBoxFormat.InternalMargin), DoNotRotateText = textBox.TextBoxFormat.DoNotRotateText, FitTextHeight = textBox.TextBoxFormat.FitTextHeight, PreciselyFitFontSize = textBox.ShapeType == ShapeType.TextPath },
                HeightSetter = options.UpdateTextBoxHeights ? new Action<double>(textBox.SetHeight) : null
            };

            blocksConverter.Invoke(textBox.Blocks, exTextFrame.Elements);
            SetShapeProperties(textBox, exTextFrame);
            // Legacy frame settings: width 0 means auto width, border space becomes the external
            // margin, and vertical and horizontal padding in twips are added on top of it.
            // Example: with an existing margin of 4 on every side, vertical padding of 20 twips
            // and horizontal padding of 40 twips give left 6, top 5, right 6 and bottom 5 points.
            if (textBox.TextFrameFormat != null)
            {
                if (textBox.TextFrameFormat.Width == 0)
                    exTextFrame.IsWidthAuto = true;
                int? borderSpace = textBox.TextFrameFormat.Border?.Space;
                if (borderSpace != null)
                    exTextFrame.Format.ExternalMargin = new External.Rendering.DocumentObjectModel.Padding(borderSpace.Value);
                double verticalPadding = textBox.TextFrameFormat.VerticalPaddingSpace;
                double horizontalPadding = textBox.TextFrameFormat.HorizontalPaddingSpace;
                if (verticalPadding > 0 || horizontalPadding > 0)
                {
                    verticalPadding = LengthUnitConverter.Convert(verticalPadding, LengthUnit.Twip, LengthUnit.Point);
                    horizontalPadding = LengthUnitConverter.Convert(horizontalPadding, LengthUnit.Twip, LengthUnit.Point);
                    External.Rendering.DocumentObjectModel.Padding previousMargin = exTextFrame.Format.ExternalMargin ?? External.Rendering.DocumentObjectModel.Padding.None;
                    exTextFrame.Format.ExternalMargin = new External.Rendering.DocumentObjectModel.Padding(previousMargin.Left + horizontalPadding, previousMargin.Top + verticalPadding, previousMargin.Right + horizontalPadding, previousMargin.Bottom + verticalPadding);
                }
            }
            return exTextFrame;
        }

        /// <summary>
        /// A group can be split into separate drawings only when it is floating with absolute
        /// Position on both axes, and neither it nor any nested group is rotated or flipped.
        /// </summary>
        private bool CanGroupBeConvertedAsMultipleShapes(Group group)
        {
            FloatingLayout floatingLayout = group.Layout as FloatingLayout;
            if (floatingLayout == null || floatingLayout.HorizontalPosition.PositionType != HorizontalPositionType.Position || floatingLayout.VerticalPosition.PositionType != VerticalPositionType.Position)
                return false;
            return HasGroupSupportedTransform(group);
        }

        /// <summary>
        /// Recursive check: elements that are not groups always pass, and a group fails when it or
        /// any descendant group has rotation or a flip. Rotated children that are not groups are
        /// allowed.
        /// </summary>
        private static bool HasGroupSupportedTransform(DrawingElement element)
        {
            Group group = element as Group;
            if (group != null)
            {
                RalsaLin.Office.Document.Drawing.Transform groupTransform = group.Layout.Transform;
                if (groupTransform.Rotation != 0 || groupTransform.FlipVertical || groupTransform.FlipHorizontal)
                    return false;
                if (group.DrawingsInternal.Any(child => !HasGroupSupportedTransform(child)))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Lazily yields one rendering drawing for each descendant that is not a group, flattening
        /// nested groups depth first and skipping preserved elements. Each child is deep-cloned, so
        /// the source is not touched, and given an absolute layout based on the root group's. A
        /// child with GroupFill takes its direct parent's fill. Results can be null for hidden
        /// children.
        /// </summary>
        private IEnumerable<DrawingObject> ConvertGroupAsMultipleDrawings(Group group)
        {
            foreach (var drawingElement in group.DrawingsInternal)
            {
                if (drawingElement is PreservedDrawingElement)
                    continue;
                var subGroup = drawingElement as Group;
                if (subGroup != null)
                {
                    foreach (var subDrawing in ConvertGroupAsMultipleDrawings(subGroup))
                    {
                        yield return subDrawing;
                    }
                }
                else
                {
                    var clonedDrawing = drawingElement.Clone(true);
                    clonedDrawing.Layout = TransformToAbsoluteLayout(drawingElement);
                    TransferFill(clonedDrawing, (Group)drawingElement.Parent);
                    yield return ConvertDrawing(clonedDrawing);
                }
            }
        }

        /// <summary>
        /// Brings the angle into 0 to 360 and reports whether it lies in 45 to 135 or 225 to 315.
        /// Example: -90 becomes 270 and returns true; 180 returns false.
        /// </summary>
        private static bool CausesRotationDimensionTwist(double rotation)
        {
            rotation = rotation % 360;
            if (rotation < 0)
                rotation += 360;
            return rotation >= 45 && rotation < 135 || rotation >= 225 && rotation < 315;
        }

        /// <summary>
        /// Maps a child rectangle from a group's content coordinates to the group's outer
        /// coordinates, then repeats for each enclosing group. Each scale is group size divided by
        /// content extent, or 0 when the extent is 0. Example: content at 0,0 sized 100 by 50, in a
        /// 200 by 100 group placed at 10,20, maps a child at 25,10 sized 40 by 20 to 60,40 sized 80
        /// by 40.
        /// </summary>
        private static void Transform(Group parent, ref double left, ref double top, ref double width, ref double height, double relativeRotation)
        {
            if (parent == null)
                return;
            FloatingLayout floatingLayout = (FloatingLayout)parent.Layout;
            LayoutData parentContent = parent.DrawingsInternal.LayoutData;
            double oldLeft = parentContent.Left, oldTop = parentContent.Top;
            double xScale = parentContent.Width > 0 ? floatingLayout.Size.Width / parentContent.Width : 0;
            double yScale = parentContent.Height > 0 ? floatingLayout.Size.Height / parentContent.Height : 0;
            left = left * xScale - oldLeft * xScale + floatingLayout.HorizontalPosition.Value;
            top = top * yScale - oldTop * yScale + floatingLayout.VerticalPosition.Value;
            // For a rotation in the ranges above, the position is shifted and the axis scales are
            // swapped before the size is scaled. Example: xScale 2, yScale 1 and a 40 by 20 child
            // move left by 20 and top by -10, and the size becomes 40 by 40.
            if (CausesRotationDimensionTwist(relativeRotation))
            {
                left += width / 2 * (xScale - yScale);
                top += height / 2 * (yScale - xScale);
                double c = xScale;
                xScale = yScale;
                yScale = c;
            }
            width *= xScale;
            height *= yScale;
            // The next level up is checked against this parent group's own rotation.
            double rotation = ((FloatingLayout)parent.Layout).Transform.Rotation;
            Transform(parent.Parent as Group, ref left, ref top, ref width, ref height, rotation);
        }

        /// <summary>
        /// Returns the drawing's own layout when it is not in a group. Otherwise it returns a clone
        /// of the root group's floating layout with the computed position and size, the drawing's
        /// own transform and the root group's anchors; no source layout is modified.
        /// </summary>
        private static FloatingLayout TransformToAbsoluteLayout(DrawingElement drawing)
        {
            FloatingLayout absoluteLayout = (FloatingLayout)drawing.Layout;
            if (!(drawing.Parent is Group))
                return absoluteLayout;

            double left = absoluteLayout.HorizontalPosition.Value;
            double top = absoluteLayout.VerticalPosition.Value;
            double width = absoluteLayout.Size.Width;
            double height = absoluteLayout.Size.Height;
            Transform((Group)drawing.Parent, ref left, ref top, ref width, ref height, absoluteLayout.Transform.Rotation);
            Group parentGroup = (Group)drawing.Parent;
            while (parentGroup.Parent is Group)
                parentGroup = (Group)parentGroup.Parent;

            FloatingLayout rootGroupLayout = (FloatingLayout)parentGroup.Layout;
            FloatingLayout clonedRootGroupLayout = (FloatingLayout)rootGroupLayout.Clone();
            clonedRootGroupLayout.HorizontalPosition = new HorizontalPosition(left, LengthUnit.Point, rootGroupLayout.HorizontalPosition.RelativeTo);
            clonedRootGroupLayout.VerticalPosition = new VerticalPosition(top, LengthUnit.Point, rootGroupLayout.VerticalPosition.RelativeTo);
            clonedRootGroupLayout.Size = new Size(width, height);
            clonedRootGroupLayout.Transform = absoluteLayout.Transform.Clone();
            return clonedRootGroupLayout;
        }

        /// <summary>
        /// Multiplies the drawing's size by the size-to-content ratio of every ancestor group.
        /// Example: 10 by 10 inside a group scaled 2, inside one scaled 0.5, stays 10 by 10. A zero
        /// content extent gives 0.
        /// </summary>
        private static Size CalculateAbsoluteSize(DrawingElement drawing)
        {
            if (!(drawing.Parent is Group))
                return drawing.Layout.Size;

            double width = drawing.Layout.Size.Width;
            double height = drawing.Layout.Size.Height;
            for (Group parentGroup = (Group)drawing.Parent; parentGroup != null; parentGroup = parentGroup.Parent as Group)
            {
                LayoutData data = parentGroup.DrawingsInternal.LayoutData;
                double x = data.Width > 0 ? parentGroup.Layout.Size.Width / data.Width : 0;
                double y = data.Height > 0 ? parentGroup.Layout.Size.Height / data.Height : 0;
                width *= x;
                height *= y;
            }
            return new Size(width, height);
        }

        /// <summary>
        /// Renders a group to a PNG picture. Its children are placed in a temporary document, which
        /// is saved as a page image and wrapped as a picture with the group's layout, cropped to
        /// the group's area. Nested groups are turned into pictures the same way first.
        /// </summary>
        private Picture ConvertGroupToPicture(Group group)
        {
            Padding padding = group.CalculateRenderingPadding();
            DocumentModel converted = FillDocumentWithShapes(group, padding);
            MemoryStream convertedStream = SaveDocument(converted);
            Picture convertedPicture = CreatePicture(convertedStream, group, paragraph.Document, padding);
            return convertedPicture;
        }

        private DocumentModel FillDocumentWithShapes(Group group, Padding padding)
        {
            // The temporary document is a clone of the source document without content
            // (Clone(false)) with copied settings, holding one section and one paragraph. The
            // local paragraph is a different object from the paragraph field.
            DocumentModel document = group.Document.Clone(false);
            document.Settings = group.Document.Settings.Clone();
            Paragraph paragraph = new Paragraph(document);
            document.Sections.Add(new Section(document, paragraph));
            Size absoluteGroupSize = CalculateAbsoluteSize(group);
            foreach (DrawingElement drawingElement in group.DrawingsInternal)
            {
                if (drawingElement is PreservedDrawingElement)
                    continue;

                DrawingElement convertedDrawing;
                Group subgroup = drawingElement as Group;
                if (subgroup != null)
                    convertedDrawing = ConvertGroupToPicture(subgroup);
                else
                    convertedDrawing = drawingElement.Clone(true);
                FloatingLayout individualLayout = (FloatingLayout)convertedDrawing.Layout;
                LayoutData layoutData = group.DrawingsInternal.LayoutData;
                double oldLeft = layoutData.Left, oldTop = layoutData.Top;
                // Each child is scaled by absolute group size over content extent, repositioned
                // from the content origin, shifted by the rendering padding and anchored to the
                // page through MoveLayout. GroupFill is resolved before the child is imported into
                // the temporary document.
                double currentPercentWidth = layoutData.Width > 0 ? absoluteGroupSize.Width / layoutData.Width : 0;
                double currentPercentHeight = layoutData.Height > 0 ? absoluteGroupSize.Height / layoutData.Height : 0;
                double newLeft = (individualLayout.HorizontalPosition.Value - oldLeft) * currentPercentWidth - oldLeft;
                double newTop = (individualLayout.VerticalPosition.Value - oldTop) * currentPercentHeight - oldTop;
                double newWidth = individualLayout.Size.Width * currentPercentWidth;
                double newHeight = individualLayout.Size.Height * currentPercentHeight;
                individualLayout.HorizontalPosition = new HorizontalPosition(newLeft, LengthUnit.Point, individualLayout.HorizontalPosition.RelativeTo);
                individualLayout.VerticalPosition = new VerticalPosition(newTop, LengthUnit.Point, individualLayout.VerticalPosition.RelativeTo);
                individualLayout.Size = new Size(newWidth, newHeight);
                MoveLayout(individualLayout, padding.Left, padding.Top);

                TransferFill(convertedDrawing, group);
                paragraph.Inlines.Add(document.Import(convertedDrawing, true));
            }
            return document;
        }

        /// <summary>
        /// Saves as PNG and rewinds the stream, so CreatePicture reads it from the start.
        /// </summary>
        private MemoryStream SaveDocument(DocumentModel document)
        {
            MemoryStream convertedStream = new MemoryStream();
            document.Save(convertedStream, new ImageSaveOptions { Format = ImageSaveFormat.Png });
            convertedStream.Position = 0;
            return convertedStream;
        }

        /// <summary>
        /// The saved image is a full page whose size comes from the two pixel constants, converted
        /// to points. The right and bottom crop fractions keep only the group plus its padding.
        /// Example: a group that with padding is a quarter of the page width gets a right crop of
        /// 0.75. The cloned layout has its relative size removed.
        /// </summary>
        private Picture CreatePicture(MemoryStream stream, Group group, DocumentModel document, Padding padding)
        {
            const int letterWidthInPixels = 793;
            const int letterHeightInPixels = 1122;
            double letterWidthInPoints = LengthUnitConverter.Convert(letterWidthInPixels, LengthUnit.Pixel, LengthUnit.Point);
            double letterHeightInPoints = LengthUnitConverter.Convert(letterHeightInPixels, LengthUnit.Pixel, LengthUnit.Point);
            Size absoluteGroupSize = CalculateAbsoluteSize(group);
            double groupWidthWithPadding = absoluteGroupSize.Width + padding.Left + padding.Right;
            double groupHeightWithPadding = absoluteGroupSize.Height + padding.Top + padding.Bottom;
            Layout layout = group.Layout.Clone();
            layout.RelativeSize = null;
            Picture picture = new Picture(document, stream, PictureFormat.Png, layout)
            {
                cropValue = new RelativePadding(0, 0, (letterWidthInPoints - groupWidthWithPadding) / letterWidthInPoints, (letterHeightInPoints - groupHeightWithPadding) / letterHeightInPoints)
            };
            return picture;
        }

        /// <summary>
        /// A shape or group whose fill is GroupFill gets a clone of the given parent's fill; other
        /// fills are left alone, and only that one parent is consulted.
        /// </summary>
        private static void TransferFill(DrawingElement drawingElement, Group parent)
        {
            RalsaLin.Office.Document.Drawing.Shape shape = drawingElement as RalsaLin.Office.Document.Drawing.Shape;
            if (shape != null && shape.Fill.BrushType == BrushType.GroupFill)
            {
                shape.Fill = parent.Fill.Clone();
                return;
            }
            Group group = drawingElement as Group;
            if (group != null && group.Fill.BrushType == BrushType.GroupFill)
                group.Fill = parent.Fill.Clone();
        }

        /// <summary>
        /// Charts are rendered to PNG through SpreadsheetUtility, and a null stream yields no
        /// drawing. The same stream serves as key, data stream and data.
        /// </summary>
        private External.Rendering.DocumentObjectModel.Shapes.Image ConvertChart(Chart chart)
        {
            MemoryStream image = SpreadsheetUtility.ConvertChart(chart);
            if (image == null)
                return null;
            External.Rendering.DocumentObjectModel.Shapes.Image exImage = new External.Rendering.DocumentObjectModel.Shapes.Image
            {
                DataKey = image,
                DataFormat = RalsaLin.Office.Drawing.Imaging.ImageFormat.Png,
                DataStream = image,
                Data = image
            };
            if (chart.HasMetadata)
            {
                DrawingMetadata metadata = chart.Metadata;
                exImage.Title = metadata.Title;
                exImage.Description = metadata.Description;
            }
            SetDrawingProperties(chart, exImage);
            documentConverter.ImageMaxSizeCache.Add(exImage);
            return exImage;
        }

        /// <summary>
        /// Adds the offset and re-anchors both positions to the page, replacing the previous
        /// anchors.
        /// </summary>
        private static void MoveLayout(FloatingLayout floatingLayout, double x, double y)
        {
            floatingLayout.HorizontalPosition = new HorizontalPosition(floatingLayout.HorizontalPosition.Value + x, LengthUnit.Point, HorizontalPositionAnchor.Page);
            floatingLayout.VerticalPosition = new VerticalPosition(floatingLayout.VerticalPosition.Value + y, LengthUnit.Point, VerticalPositionAnchor.Page);
        }

        /// <summary>
        /// A drawing is hidden when its metadata or character format says so. Inside a table, it is
        /// also hidden when it floats, is not laid out in the cell, and its wrapping and anchors
        /// are not supported outside the cell.
        /// </summary>
        private static bool IsDrawingHidden(DrawingElement drawingElement, DocumentConverter documentConverter)
        {
            if (drawingElement.HasMetadata && drawingElement.Metadata.Hidden || drawingElement.CharacterFormat.Hidden)
                return true;
            if (documentConverter.IsUnderTable && drawingElement.Layout.IsFloating)
            {
                FloatingLayout floatingLayout = drawingElement.Layout as FloatingLayout;
                if (floatingLayout != null && !floatingLayout.LayoutInCell && !IsLayoutOutsideCellSupported(floatingLayout, documentConverter))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Only Inline and Behind wrapping can go outside a cell. If the horizontal or vertical
        /// anchor is page, margin or top-left corner, that is allowed only in the first cell;
        /// otherwise it is allowed. Every other wrapping style returns false.
        /// </summary>
        private static bool IsLayoutOutsideCellSupported(FloatingLayout floatingLayout, DocumentConverter documentConverter)
        {
            switch (floatingLayout.WrappingStyle)
            {
                case TextWrappingStyle.Inline:
                case TextWrappingStyle.Behind:
                    switch (floatingLayout.HorizontalPosition.RelativeTo)
                    {
                        case HorizontalPositionAnchor.Page:
                        case HorizontalPositionAnchor.Margin:
                        case HorizontalPositionAnchor.TopLeftCorner:
                            return documentConverter.IsUnderFirstCell;
                        default:
                            {
                                switch (floatingLayout.VerticalPosition.RelativeTo)
                                {
                                    case VerticalPositionAnchor.Page:
                                    case VerticalPositionAnchor.Margin:
                                    case VerticalPositionAnchor.TopLeftCorner:
                                        return documentConverter.IsUnderFirstCell;
                                    default:
                                        return true;
                                }
                            }
                    }
                default:
                    return false;
            }
        }

        /// <summary>
        /// Copies the size, with a NaN height turned into 0, then the floating location, rotation
        /// and flips, and a hyperlink when the drawing's parent is one. Each floating drawing takes
        /// a new index from nextDrawingIndex.
        /// </summary>
        private void SetDrawingProperties(DrawingElement source, External.Rendering.DocumentObjectModel.Shapes.DrawingObject destination)
        {
            Size drawingSize = source.RenderSize;
            destination.Size = new RalsaLin.Office.Drawing.Size(drawingSize.Width, double.IsNaN(drawingSize.Height) ? 0 : drawingSize.Height);
            if (source.Layout.IsFloating)
                destination.Location = DocumentConverterHelper.ConvertFloatingLayout((FloatingLayout)source.Layout, nextDrawingIndex.Invoke(), documentConverter.IsUnderTable);
            RalsaLin.Office.Document.Drawing.Transform layoutTransform = source.Layout.Transform;
            if (layoutTransform != null)
            {
                destination.Transform.Rotation = layoutTransform.Rotation;
                destination.Transform.FlipHorizontal = layoutTransform.FlipHorizontal;
                destination.Transform.FlipVertical = layoutTransform.FlipVertical;
            }
            AddHyperlinkToDrawingObject(destination, source.Parent as Hyperlink);
        }

        /// <summary>
        /// The geometry provider is given as a factory, so it is built from the source shape only
        /// when asked for. Text paths keep the default outline. A line with no fill but with a head
        /// or tail end takes the outline colour as its fill.
        /// </summary>
        private void SetShapeProperties(RalsaLin.Office.Document.Drawing.Shape source, External.Rendering.DocumentObjectModel.Shapes.Shape destination)
        {
            SetDrawingProperties(source, destination);
            destination.SetGeometryProvider(() => CreateGeometryProvider(source));
            destination.Fill = DocumentConverterHelper.ConvertFill(source.ResolvedFill);
            if (source.ShapeType != ShapeType.TextPath)
                destination.Outline = DocumentConverterHelper.ConvertOutline(source.ResolvedOutline);
            if (destination.Fill.IsEmpty && source.ShapeType == ShapeType.Line)
            {
                if (source.HeadEnd != null || source.TailEnd != null)
                    destination.Fill = destination.Outline.Color;
            }
            destination.IsHorizontalRule = source.HorizontalRule;
        }

        /// <summary>
        /// Maps shape types to geometry calculators built from the shape's adjust values. Flowchart
        /// process shares the rectangle calculator and flowchart decision the diamond. Any type not
        /// listed gets the not-supported calculator, so this does not throw for an unknown type.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider CreateGeometryProvider(RalsaLin.Office.Document.Drawing.Shape shape)
        {
            IDictionary<string, double> adjustValues = shape.AdjustValues;
            switch (shape.ShapeType)
            {
                case ShapeType.Rectangle:
                case ShapeType.FlowchartProcess:
                case ShapeType.TextPath: // Fall back to Rectangle
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RectangleGeometryCalculator(adjustValues));  
                case ShapeType.Line:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.LineGeometryCalculator(adjustValues)
                    {
                        HeadEnd = DocumentConverterHelper.ConvertLineEnd(shape, shape.HeadEnd),
                        TailEnd = DocumentConverterHelper.ConvertLineEnd(shape, shape.TailEnd)
                    });
                case ShapeType.Oval:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.OvalGeometryCalculator(adjustValues));
                case ShapeType.RoundedRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RoundedRectangleCalculator(adjustValues));
                case ShapeType.RoundSingleCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.SingleCornerRoundedRectangleCalculator(adjustValues));
                case ShapeType.RoundDiagonalCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.DiagonalCornersRoundedRectangleCalculator(adjustValues));
                case ShapeType.RoundSameSideCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.TopCornersRoundedRectangleCalculator(adjustValues));
                case ShapeType.RightArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RightArrowGeometryCalculator(adjustValues));
                case ShapeType.DownArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.DownArrowGeometryCalculator(adjustValues));
                case ShapeType.LeftArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.LeftArrowGeometryCalculator(adjustValues));
                case ShapeType.UpArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.UpArrowGeometryCalculator(adjustValues));
                case ShapeType.LeftRightArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.LeftRightArrowGeometryCalculator(adjustValues));
                case ShapeType.UpDownArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.UpDownArrowGeometryCalculator(adjustValues));
                case ShapeType.RectangularCallout:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RectangleCalloutGeometryCalculator(adjustValues));
                case ShapeType.RoundedRectangularCallout:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RoundedRectangleCalloutGeometryCalculator(adjustValues));
                case ShapeType.OvalCallout:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.OvalCalloutGeometryCalculator(adjustValues));
                case ShapeType.PentagonArrow:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.PentagonArrowGeometryCalculator(adjustValues));
                case ShapeType.IsoscelesTriangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.IsoscelesTriangleGeometryCalculator(adjustValues));
                case ShapeType.RightTriangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RightTriangleGeometryCalculator(adjustValues));
                case ShapeType.Parallelogram:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.ParallelogramGeometryCalculator(adjustValues));
                case ShapeType.Trapezoid:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.TrapezoidGeometryCalculator(adjustValues));
                case ShapeType.Diamond:
                case ShapeType.FlowchartDecision:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.DiamondGeometryCalculator(adjustValues));
                case ShapeType.SnipSingleCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.SnipSingleCornerRectangleGeometryCalculator(adjustValues));
                case ShapeType.SnipSameSideCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.SnipSameSideCornerRectangleGeometryCalculator(adjustValues));
                case ShapeType.SnipDiagonalCornerRectangle:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.SnipDiagonalCornerRectangleGeometryCalculator(adjustValues));
                case ShapeType.Pentagon:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.RegularPentagonGeometryCalculator(adjustValues));
                case ShapeType.Hexagon:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.HexagonGeometryCalculator(adjustValues));
                case ShapeType.Octagon:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.OctagonGeometryCalculator(adjustValues));
                case ShapeType.FlowchartManualInput:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.FlowchartManualInputGeometryCalculator(adjustValues));
                default:
                    return new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.NotSupportedGeometryCalculator(adjustValues));
            }
        }

        /// <summary>
        /// Only floating drawings get their own hyperlink; an inline drawing reached through
        /// AddHyperlink already sits inside the hyperlink element.
        /// </summary>
        private static void AddHyperlinkToDrawingObject(External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawingObject, Hyperlink hyperlink)
        {
            if (hyperlink == null || !drawingObject.IsFloating)
                return;
            drawingObject.Hyperlink = CreateHyperlink(hyperlink);
        }

        private void AddRun(Run run)
        {
            AddText(run.Text, run.CharacterFormat);
        }

        /// <summary>
        /// Null or empty text is ignored without being counted. Every other call adds to
        /// inlineCount, and hidden text only adds to hiddenInlineCount and emits nothing. Visible
        /// text is split into category parts, and each part is written as small caps, all caps or
        /// plain text.
        /// </summary>
        private void AddText(string value, CharacterFormat charFormat)
        {
            if (string.IsNullOrEmpty(value))
                return;
            ++inlineCount;
            CharacterFormat format = GetEffectiveCharacterFormat(charFormat);
            if (format.Hidden)
            {
                ++hiddenInlineCount;
            }
            else
            {
                foreach (KeyValuePair<string, External.Rendering.DocumentObjectModel.Font> part in GetTextParts(value, format))
                {
                    string str = part.Key;
                    External.Rendering.DocumentObjectModel.Font font = part.Value;
                    if (format.SmallCaps)
                        AddSmallCapsText(str, font, format.RightToLeft);
                    else
                    {
                        if (format.AllCaps)
                            str = str.ToUpperInvariant();
                        AddFormattedText(str, font, format.RightToLeft);
                    }
                }
            }
        }

        /// <summary>
        /// Lazy cache, per character format, of the three category fonts. Being a struct, the cache
        /// lives in the variable its methods are called on, and a temporary made for one GetFont
        /// call caches nothing beyond it.
        /// </summary>
        private struct Fonts
        {
            private readonly CharacterFormat format;
            private readonly ParagraphConverter paragraphConverter;
            private External.Rendering.DocumentObjectModel.Font asciiFont;
            private External.Rendering.DocumentObjectModel.Font eastAsianFont;
            private External.Rendering.DocumentObjectModel.Font hAnsiFont;

            public Fonts(CharacterFormat format, ParagraphConverter paragraphConverter)
            {
                this.format = format;
                this.paragraphConverter = paragraphConverter;
                asciiFont = null;
                eastAsianFont = null;
                hAnsiFont = null;
            }

            /// <summary>
            /// East Asian and HAnsi have their own slots, and every other category shares the Ascii
            /// slot. The first testChar given for a slot decides its font, and later calls reuse
            /// that font whatever testChar they pass.
            /// </summary>
            public External.Rendering.DocumentObjectModel.Font GetFont(CharCategory category, int testChar)
            {
                switch (category)
                {
                    case CharCategory.EastAsian:
                        return GetFont(ref eastAsianFont, category, testChar);
                    case CharCategory.HAnsi:
                        return GetFont(ref hAnsiFont, category, testChar);
                    default:
                        return GetFont(ref asciiFont, category, testChar);
                }
            }

            private External.Rendering.DocumentObjectModel.Font GetFont(ref External.Rendering.DocumentObjectModel.Font fontField, CharCategory category, int testChar)
            {
                if (fontField == null)
                    fontField = DocumentConverterHelper.Convert(format, category, paragraphConverter.fontsStorage, paragraphConverter.typefaceCache.FallbackResolver, testChar);
                return fontField;
            }
        }

        /// <summary>
        /// Lazily splits text into runs of one character category, each paired with that category's
        /// font. A high surrogate and its pair count as HAnsi. Example: if the table classifies
        /// "ab" as Ascii and the CJK character after it as EastAsian, the two are yielded
        /// separately.
        /// </summary>
        private IEnumerable<KeyValuePair<string, External.Rendering.DocumentObjectModel.Font>> GetTextParts(string text, CharacterFormat format)
        {
            sb.Length = 0;
            Fonts fonts = new Fonts(format, this);
            CharCategory? previousCategory = CharCategory.Ascii;
            for (int j = 0; j < text.Length; )
            {
                char ch = text[j];
                bool surrogates = char.IsHighSurrogate(ch);
                CharCategory? category = surrogates ? CharCategory.HAnsi : UnicodeClassificationTable.GetCharCategory(ch, format.FontRenderingOptions);
                if (category != previousCategory && sb.Length > 0)
                {
                    // The font is chosen with the first code point of the finished part
                    // (sb.GetUtf32(0)), and the part is yielded before the current character is
                    // appended.
                    yield return new KeyValuePair<string, External.Rendering.DocumentObjectModel.Font>(sb.ToString(), fonts.GetFont((CharCategory) previousCategory, sb.GetUtf32(0)));
                    sb.Length = 0;
                }
                previousCategory = category;
                int advance;
                if (surrogates)
                {
                    sb.Append(ch);
                    sb.Append(text[j + 1]);
                    advance = 2;
                }
                else
                {
                    sb.Append(ch);
                    advance = 1;
                }
                j += advance;
            }
            if (sb.Length > 0)
                yield return new KeyValuePair<string, External.Rendering.DocumentObjectModel.Font>(sb.ToString(), fonts.GetFont((CharCategory) previousCategory, sb.GetUtf32(0)));
        }

        /// <summary>
        /// Returns the format to render. When a shown revision applies to the inline, or a
        /// formatting revision is shown, it is a copy with revision colours and effects. For
        /// hyperlink text in a table of contents, the Hyperlink character style is removed. Copies
        /// are held by a new Run that has the inline's collection as parent but is not inserted
        /// into it, so the source format is not changed here.
        /// </summary>
        private CharacterFormat GetEffectiveCharacterFormat(CharacterFormat format)
        {
            Inline inline = ((IFontsDataProvider)format).Provider as Inline;
            Revision revision = GetApplicableInlineRevision(inline);
            if (inline != null && revision != null || format.FormatRevision != null && (RevisionOptions.ShowRevisions & ShowRevisionType.Formatting) != 0)
            {
                if (inline != null)
                {
                    Run clonedRun = new Run(inline.Document) { ParentCollection = inline.ParentCollection };
                    ((IFlyweightProvider<CharacterFormatData>)clonedRun).Item = format.Data.Clone();
                    format = clonedRun.CharacterFormat;
                }
                else
                    format = format.Clone();
                if (revision != null)
                    ApplyRevisionFormat(format, revision.RevisionType);
                if (format.FormatRevision != null && paragraph.Document.RevisionOptions.ShowFormatting)
                    ApplyRevisionFormat(format, RevisionType.FormatChange);
            }
            if (isUnderToc && isUnderHyperlink)
            {
                CharacterStyle style = format.Style;
                // The style is matched by its name. Inside a table-of-contents hyperlink, the
                // format falls back to the style's base style: a copy with the base style when the
                // inline is known, else the base style's own format, else the document default.
                if (style != null && style.Name == "Hyperlink")
                {
                    if (inline != null)
                    {
                        CharacterFormatData clonedFormat = format.Data.Clone();
                        clonedFormat.Style = style.BaseStyle;
                        Run clonedRun = new Run(inline.Document) { ParentCollection = inline.ParentCollection };
                        ((IFlyweightProvider<CharacterFormatData>)clonedRun).Item = clonedFormat;
                        return clonedRun.CharacterFormat;
                    }
                    CharacterStyle baseStyle = style.BaseStyle;
                    if (baseStyle != null)
                        return baseStyle.CharacterFormat;
                    return format.Document.DefaultCharacterFormat;
                }
            }
            return format;
        }

        /// <summary>
        /// Uses the inline's own revision or the nearest ancestor inline's, and returns null when
        /// that revision type is not enabled in ShowRevisions.
        /// </summary>
        private Revision GetApplicableInlineRevision(Inline inline)
        {
            if (inline == null)
                return null;
            Revision revision = inline.Revision;
            for (Element element = inline; revision == null && element != null; element = element.Parent)
            {
                Inline elementInline = element as Inline;
                if (elementInline != null && elementInline.Revision != null)
                    revision = elementInline.Revision;
            }
            if (revision == null)
                return null;
            if ((RevisionOptions.ShowRevisions & RevisionOptions.ConvertRevisionType(revision.RevisionType)) == ShowRevisionType.None)
                return null;
            return revision;
        }

        /// <summary>
        /// The revision colour becomes the font colour only when the revision has a text effect;
        /// the effect itself is applied in every case, None included.
        /// </summary>
        private void ApplyRevisionFormat(CharacterFormat characterFormat, RevisionType revisionType)
        {
            RalsaLin.Office.Document.Tracking.RevisionOptions revisionOptions = paragraph.Document.RevisionOptions;
            RevisionColor revisionColor = revisionOptions.GetColor(revisionType);
            RevisionTextEffect textEffect = revisionOptions.GetTextEffect(revisionType);
            if (textEffect != RevisionTextEffect.None)
                characterFormat.FontColor = RalsaLin.Office.Document.Tracking.RevisionOptions.ConvertRevisionColor(revisionColor);

            RalsaLin.Office.Document.Tracking.RevisionOptions.ApplyRevisionEffect(characterFormat, textEffect);
        }

        /// <summary>
        /// The fallback resolver splits the text into pieces that each need a particular typeface.
        /// A piece whose cloned font differs from the given one is passed through fontsStorage.Add,
        /// and the returned instance is used; otherwise the given font is kept.
        /// </summary>
        private void AddFormattedText(string text, External.Rendering.DocumentObjectModel.Font font, bool isRtl)
        {
            var fallbackResolver = typefaceCache.FallbackResolver;
            foreach (KeyValuePair<string, TypefaceKey> part in fallbackResolver.ResolveTextFonts(text, font.Name, font.Italic, font.Bold))
            {
                External.Rendering.DocumentObjectModel.Font actualFont = font.Clone(part.Value);
                AddFormattedTextInternal(part.Key, actualFont != font ? fontsStorage.Add(actualFont) : font, isRtl);
            }
        }

        private void AddFormattedTextInternal(string text, External.Rendering.DocumentObjectModel.Font font, bool isRtl)
        {
            AddExParaElement(font, isRtl, SplitText(text, font));
        }

        /// <summary>
        /// Splits text into alternating runs of uppercase and lowercase letters, and non-letters
        /// join the current run. Uppercase runs keep the font; lowercase runs are uppercased at 0.8
        /// of the size through a font registered in fontsStorage. Example: "Hi there" gives "H" at
        /// full size and "I THERE" at 0.8 size.
        /// </summary>
        private void AddSmallCapsText(string text, External.Rendering.DocumentObjectModel.Font font, bool isRtl)
        {
            int startIndex = 0;
            int currentLength = 0;
            bool isUpperText = true;
            foreach (char ch in text)
            {
                if (char.IsLetter(ch))
                {
                    bool isUpper = char.IsUpper(ch);
                    if (currentLength == 0)
                        isUpperText = isUpper;
                    else if (isUpper != isUpperText)
                    {
                        AddSmallCapsText(text, startIndex, currentLength, font, isUpperText, isRtl);
                        isUpperText = isUpper;
                        startIndex += currentLength;
                        currentLength = 0;
                    }
                }
                ++currentLength;
            }
            AddSmallCapsText(text, startIndex, currentLength, font, isUpperText, isRtl);
        }

        private void AddSmallCapsText(string text, int startIndex, int length, External.Rendering.DocumentObjectModel.Font font, bool isUpperText, bool isRtl)
        {
            External.Rendering.DocumentObjectModel.Font convertedFont;
            string str = text.Substring(startIndex, length);
            if (isUpperText)
            {
                convertedFont = font;
            }
            else
            {
                convertedFont = fontsStorage.Add(font.Clone(0.8 * font.Size));
                str = str.ToUpperInvariant();
            }
            AddFormattedText(str, convertedFont, isRtl);
        }

        /// <summary>
        /// Depth first, emits each page-related field nested at any depth in the instruction text
        /// ahead of the outer field's output, but only when that field has character formatting of
        /// its own.
        /// </summary>
        private void AddInstructionPageRelatedFieldsRecursively(Field parent)
        {
            foreach (Inline inline in parent.InstructionInlines)
            {
                Field parentField = inline as Field;
                if (parentField != null)
                {
                    AddInstructionPageRelatedFieldsRecursively(parentField);
                    if (FieldResolver.IsExternalPageRelated(parentField.FieldType))
                    {
                        NumericFieldBase exField = DocumentConverterHelper.Convert(parentField, options.UpdateFields, sequentialFieldResolver);
                        CharacterFormat charFormat = FieldResolver.GetCharacterFormatting(parentField);
                        if (charFormat.Data != parentField.Document.FormatCache.EmptyCharacterFormatData)
                            AddExParaElement(DocumentConverterHelper.Convert(charFormat, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver), exField);
                    }
                }
            }
        }

        /// <summary>
        /// Bookmarks in the instruction are emitted first; the rest depends on the field type.
        /// DisplayBarcode gives a barcode drawing, page-related and Seq fields a numeric field, and
        /// ListNum its result with list numbering. Set is updated with no output. Every other field
        /// renders its locked result, its updated result or the resolver's result.
        /// </summary>
        private void AddField(Field field)
        {
            foreach (Inline inline in field.InstructionInlines)
            {
                if (inline.ElementType == ElementType.BookmarkStart)
                    AddBookmarkField(((BookmarkStart)inline).Name);
            }
            // Runs only when fields are updated, and before the outer field, so nested page fields
            // appear ahead of its result.
            if (options.UpdateFields)
                AddInstructionPageRelatedFieldsRecursively(field);
            if (field.FieldType == FieldType.DisplayBarcode)
            {
                AddBarcode(field);
            }
            else if (FieldResolver.IsExternalPageRelated(field.FieldType) || field.FieldType == FieldType.Seq)
            {
                NumericFieldBase exField = DocumentConverterHelper.Convert(field, options.UpdateFields, sequentialFieldResolver);
                CharacterFormat charFormat = FieldResolver.GetCharacterFormatting(field);
                if (charFormat.Data != field.Document.FormatCache.EmptyCharacterFormatData)
                    AddExParaElement(DocumentConverterHelper.Convert(charFormat, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver), exField);
                else
                    AddExParaElement(exField);
            }
            else if (field.FieldType == FieldType.ListNum)
            {
                // Field results pass paragraphInlines false, so this index is never used to merge
                // paragraphs.
                int paragraphIndex = int.MaxValue;
                ConvertAndAdd(field.GetResultInlines(listItems), false, false, ref paragraphIndex);
            }
            else if (field.FieldType == FieldType.Set)
            {
                field.Update();
            }
            else
            {
                int paragraphIndex = int.MaxValue;
                IEnumerable<Inline> resultInlines;
                // Locked fields keep their stored result, while updatable fields are updated in
                // the source document before their result is read.
                if (field.IsLocked)
                    resultInlines = field.ResultInlines;
                else if (FieldResolver.IsUpdatableField(field.FieldType))
                {
                    field.Update();
                    resultInlines = field.ResultInlines;
                }
                else
                    resultInlines = FieldResolver.Resolve(field);
                ConvertAndAdd(resultInlines, false, false, ref paragraphIndex);
            }
        }

        private void AddBarcode(Field field)
        {
            External.Rendering.DocumentObjectModel.Shapes.Barcode barcode = Convert(field);
            if (barcode != null)
                AddDrawing(barcode);
        }

        /// <summary>
        /// Reads a barcode field's instruction switches: the first switch's argument is the data,
        /// the second's the type name. Fewer than two switches or an unknown type returns null.
        /// Defaults are set before the loop, later switches override them, and values that do not
        /// parse are ignored.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.Barcode Convert(Field field)
        {
            List<FieldSwitch> switches = FieldSwitch.Parse(field.GetInstructionText()).ToList();
            if (switches.Count < 2)
                return null;
            External.Rendering.DocumentObjectModel.Shapes.Barcode barcode = new External.Rendering.DocumentObjectModel.Shapes.Barcode()
            {
                Data = switches[0].FieldArgument
            };
            BarcodeType? barcodeType = ParagraphConverter.ConvertBarcodeType(switches[1].FieldArgument);
            if (!barcodeType.HasValue)
                return null;
            barcode.BarcodeType = barcodeType.Value;
            barcode.Height = 83.0;
            barcode.QrErrorCorrectionLevel = 3;
            foreach (FieldSwitch fieldSwitch in switches)
            {
                switch (fieldSwitch.FieldSwitchCharacter)
                {
                    case "h":
                        double height;
                        if (double.TryParse(fieldSwitch.FieldArgument, out height))
                        {
                            // The h switch is in twips, so 1440 gives 72 points.
                            barcode.Height = LengthUnitConverter.Convert(height, LengthUnit.Twip, LengthUnit.Point);
                            continue;
                        }
                        continue;
                    case "s":
                        double scaling;
                        if (double.TryParse(fieldSwitch.FieldArgument, out scaling))
                        {
                            barcode.Scaling = scaling;
                            continue;
                        }
                        continue;
                    case "q":
                        int errorCorrectionLevel;
                        if (int.TryParse(fieldSwitch.FieldArgument, out errorCorrectionLevel))
                        {
                            barcode.QrErrorCorrectionLevel = errorCorrectionLevel;
                            continue;
                        }
                        continue;
                    case "f":
                        RalsaLin.Office.Drawing.Color foregroundColor;
                        if (ParagraphConverter.TryParseBarcodeColor(fieldSwitch.FieldArgument, out foregroundColor))
                        {
                            barcode.ForegroundColor = foregroundColor;
                            continue;
                        }
                        continue;
                    case "b":
                        RalsaLin.Office.Drawing.Color backgroundColor;
                        if (ParagraphConverter.TryParseBarcodeColor(fieldSwitch.FieldArgument, out backgroundColor))
                        {
                            barcode.BackgroundColor = backgroundColor;
                            continue;
                        }
                        continue;
                    case "t":
                        barcode.DisplayText = true;
                        continue;
                    case "d":
                        barcode.AddStartStopCharacters = true;
                        continue;
                    default:
                        continue;
                }
            }
            return barcode;
        }

        /// <summary>
        /// Accepts an optional 0x prefix and parses the rest as invariant hexadecimal. After
        /// byte.MaxValue, the lowest byte becomes the second constructor argument, the next byte
        /// the third and the next the fourth. Example: "0x0000FF" gives the arguments 255, 255, 0,
        /// 0. On failure the default colour is returned.
        /// </summary>
        private static bool TryParseBarcodeColor(string colorString, out RalsaLin.Office.Drawing.Color color)
        {
            if (colorString.StartsWith("0x"))
                colorString = colorString.Substring(2);
            int result;
            if (int.TryParse(colorString, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out result))
            {
                color = new RalsaLin.Office.Drawing.Color(byte.MaxValue, (byte)result, (byte)(result >> 8), (byte)(result >> 16));
                return true;
            }
            color = default(RalsaLin.Office.Drawing.Color);
            return false;
        }

        /// <summary>
        /// Matching ignores case through upper-casing. NW7 maps to Codabar, both ITF14 and CASE map
        /// to ITF14, and anything else gives null.
        /// </summary>
        private static BarcodeType? ConvertBarcodeType(string type)
        {
            switch (type.ToUpperInvariant())
            {
                case "QR":
                    return BarcodeType.QR;
                case "CODE128":
                    return BarcodeType.Code128;
                case "CODE39":
                    return BarcodeType.Code39;
                case "EAN8":
                    return BarcodeType.EAN8;
                case "EAN13":
                    return BarcodeType.EAN13;
                case "JAN8":
                    return BarcodeType.JAN8;
                case "JAN13":
                    return BarcodeType.JAN13;
                case "UPCA":
                    return BarcodeType.UPCA;
                case "NW7":
                    return BarcodeType.Codabar;
                case "ITF14":
                case "CASE":
                    return BarcodeType.ITF14;
                default:
                    return new BarcodeType?();
            }
        }

        /// <summary>
        /// Special characters of any other type throw InvalidOperationException. Only tabs carry a
        /// font; line breaks and carriage returns are added without one.
        /// </summary>
        private void AddSpecialCharacter(SpecialCharacter specialChar)
        {
            switch (specialChar.CharacterType)
            {
                case SpecialCharacterType.Tab:
                    AddSpecialChar(SymbolName.Tab, specialChar.CharacterFormat);
                    break;
                case SpecialCharacterType.LineBreak:
                    AddSpecialChar(SymbolName.LineBreak);
                    break;
                case SpecialCharacterType.PageBreak:
                case SpecialCharacterType.ColumnBreak:
                    AddBreak(specialChar.CharacterType == SpecialCharacterType.PageBreak, specialChar.Parent);
                    break;
                case SpecialCharacterType.NoteMark:
                    // Note marks take their text from the note context and use the mark's
                    // formatting.
                    AddText(noteContext.CurrentNoteMark, specialChar.CharacterFormat);
                    break;
                case SpecialCharacterType.Separator:
                case SpecialCharacterType.ContinuationSeparator:
                    // Separators are drawn as a fixed line of dashes at size 11, on a copy so the
                    // source format stays unchanged.
                    CharacterFormat format = specialChar.CharacterFormat.Clone();
                    format.Size = 11;
                    AddText("––––––––––––––––––––––––––", format);
                    break;
                case SpecialCharacterType.CarriageReturn:
                    AddSpecialChar(SymbolName.CarriageReturn);
                    break;
                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Ends the current paragraph with a page or column break block, and the next inline opens
        /// a new paragraph. Breaks are ignored when the target collection belongs to a table.
        /// </summary>
        private void AddBreak(bool isPageBreak, Element parent)
        {
            if (exBlockElements != null && exBlockElements.Container is External.Rendering.DocumentObjectModel.Tables.Table)
                return;

            var parentParagraph = parent.ElementType == ElementType.Paragraph ? parent as Paragraph : null;
            // A list paragraph that so far holds only its trailing tab is removed and dropped from
            // listParagraphs, so the label is emitted again on the paragraph opened after the
            // break.
            if (exParagraphElements != null && IsParagraphEmpty(exParagraphElements) && exParagraphElements.Container == exBlockElements.Last && parentParagraph != null && listParagraphs.ContainsKey(parentParagraph))
            {
                exBlockElements.RemoveLast();
                listParagraphs.Remove(parentParagraph);
            }
            exBlockElements.Add(new External.Rendering.DocumentObjectModel.Break(isPageBreak));
            exParagraphElements = null;
        }

        /// <summary>
        /// True only for a paragraph whose single element is a tab and whose list label has a
        /// trailing tab, that is, nothing but the tab that AddListItem places after the label.
        /// </summary>
        private static bool IsParagraphEmpty(External.Rendering.DocumentObjectModel.ParagraphElements elements)
        {
            if (elements.Count == 1)
            {
                External.Rendering.DocumentObjectModel.Character character = elements.First as External.Rendering.DocumentObjectModel.Character;
                if (character != null && character.SymbolName == SymbolName.Tab)
                {
                    External.Rendering.DocumentObjectModel.Paragraph parentPara = elements.Container as External.Rendering.DocumentObjectModel.Paragraph;
                    if (parentPara != null)
                        return parentPara.ListItem?.HasTrailingTab ?? false;
                }
            }
            return false;
        }

        private void AddSpecialChar(SymbolName name, CharacterFormat characterFormat)
        {
            Fonts fonts = new Fonts(GetEffectiveCharacterFormat(characterFormat), this);
            External.Rendering.DocumentObjectModel.Font font = fonts.GetFont(CharCategory.Ascii, 32);
            AddSpecialChar(name, font);
        }

        private void AddSpecialChar(SymbolName name, External.Rendering.DocumentObjectModel.Font font = null)
        {
            External.Rendering.DocumentObjectModel.ParagraphElementLeaf characterElement = new External.Rendering.DocumentObjectModel.Character(name);
            AddExParaElement(font, characterElement);
        }

        /// <summary>
        /// Wraps the display inlines in rendering hyperlink elements. If a break closes the
        /// paragraph partway through, a new paragraph and a new hyperlink part are opened so the
        /// link continues there, and the target restored at the end is the latest paragraph's. In a
        /// table of contents, the Hyperlink style is removed from the field and from each inline
        /// while it is converted.
        /// </summary>
        private void AddHyperlink(Hyperlink hyperlink)
        {
            External.Rendering.DocumentObjectModel.ParagraphElements exParaElements = exParagraphElements;
            exParagraphElements = AddHyperlinkPart(hyperlink).Elements;
            Field parentField = hyperlink.Parent as Field;
            // A hyperlink counts as a table-of-contents link when its parent is a field whose
            // parent's parent is a table of entries.
            bool isTocLink = (parentField?.Parent)?.Parent?.ElementType == ElementType.TableOfEntries;
            using (new HyperlinkCharacterStyleContext(isTocLink ? (Inline)parentField : null))
            {
                foreach (Inline inline in hyperlink.RenderingDisplayInlines)
                {
                    if (exParagraphElements == null)
                    {
                        AddNewParagraph();
                        exParaElements = exParagraphElements;
                        exParagraphElements = AddHyperlinkPart(hyperlink).Elements;
                    }
                    using (new HyperlinkCharacterStyleContext(isTocLink ? (Inline)inline : null))
                        AddInline(inline);
                }
            }
            exParagraphElements = exParaElements;
        }

        private External.Rendering.DocumentObjectModel.Hyperlink AddHyperlinkPart(Hyperlink hyperlink)
        {
            var exHyperlink = CreateHyperlink(hyperlink);
            AddExParaElement(exHyperlink);
            return exHyperlink;
        }

        private static External.Rendering.DocumentObjectModel.Hyperlink CreateHyperlink(Hyperlink hyperlink)
        {
            return new External.Rendering.DocumentObjectModel.Hyperlink { Type = DocumentConverterHelper.Convert(hyperlink), Name = hyperlink.Address, ScreenTip = hyperlink.ScreenTip };
        }

        /// <summary>
        /// Notes whose NoteType is zero become a footnote object with its mark, its separator note
        /// and its converted body. The separator note is the first existing footnote of type
        /// "separator", and the mark is written into MarkText by briefly retargeting the element
        /// list. Other notes emit only their mark text.
        /// </summary>
        private void AddNote(Note note)
        {
            if (note.NoteType == 0)
            {
                External.Rendering.DocumentObjectModel.Footnote footnote = new External.Rendering.DocumentObjectModel.Footnote { FormatBelowContent = noteContext.CurrentFootnoteSettings.Location == NoteLocation.BelowText, Type = note.Type, SeparatorNote = documentConverter.Footnotes.FirstOrDefault(x => x.Type == "separator") };
                External.Rendering.DocumentObjectModel.ParagraphElements originalParagraphElements = exParagraphElements;
                exParagraphElements = footnote.MarkText;
                AddText(noteContext.GenerateNoteMark(note, false), note.CharacterFormat);
                exParagraphElements = originalParagraphElements;
                documentConverter.ConvertBlocks(note.Blocks, footnote.Elements);
                AddExParaElement(footnote);
            }
            else
                AddText(noteContext.GenerateNoteMark(note, true), note.CharacterFormat);
        }

        /// <summary>
        /// Appends text pieces to the last FormattedText when it has the same font and direction;
        /// otherwise it opens a new one. SplitText yields the pieces lazily, so its side effects,
        /// the right-to-left flag and the break state, happen during this loop.
        /// </summary>
        private void AddExParaElement(External.Rendering.DocumentObjectModel.Font font, bool isRtl, IEnumerable<External.Rendering.DocumentObjectModel.Text> exParaElementLeafs)
        {
            External.Rendering.DocumentObjectModel.FormattedText formattedText = exParagraphElements.Last as External.Rendering.DocumentObjectModel.FormattedText;
            if (formattedText == null || formattedText.Font != font || formattedText.RightToLeft != isRtl)
            {
                External.Rendering.DocumentObjectModel.FormattedText newText = new External.Rendering.DocumentObjectModel.FormattedText { Font = font, RightToLeft = isRtl };
                formattedText = newText;
                AddExParaElement(newText);
            }
            foreach (External.Rendering.DocumentObjectModel.Text text in exParaElementLeafs)
                formattedText.Elements.Add(text);
        }

        /// <summary>
        /// With no font, the leaf is added directly. Otherwise it joins the last FormattedText only
        /// if that one has the same font and is left-to-right; if not, it gets its own
        /// left-to-right FormattedText.
        /// </summary>
        private void AddExParaElement(External.Rendering.DocumentObjectModel.Font font, External.Rendering.DocumentObjectModel.ParagraphElementLeaf exParaElementLeaf)
        {
            if (font == null)
            {
                AddExParaElement(exParaElementLeaf);
            }
            else
            {
                External.Rendering.DocumentObjectModel.FormattedText formattedText = exParagraphElements.Last as External.Rendering.DocumentObjectModel.FormattedText;
                if (formattedText != null && formattedText.Font == font && !formattedText.RightToLeft)
                {
                    formattedText.Elements.Add(exParaElementLeaf);
                }
                else
                {
                    External.Rendering.DocumentObjectModel.FormattedText newText = new External.Rendering.DocumentObjectModel.FormattedText { Font = font };
                    newText.Elements.Add(exParaElementLeaf);
                    AddExParaElement(newText);
                }
            }
        }

        private void AddExParaElement(External.Rendering.DocumentObjectModel.ParagraphElement exParaElement)
        {
            exParagraphElements.Add(exParaElement);
        }

        /// <summary>
        /// Splits text into Text pieces, each flagged with whether a line may break before it. A
        /// hyphen ends a piece unless a digit follows it, and soft and non-breaking hyphens stand
        /// alone and forbid a break before the next piece. Each East Asian character stands alone
        /// with a break allowed. Example: "ab cd" gives "ab", " " and a breakable "cd".
        /// </summary>
        private IEnumerable<External.Rendering.DocumentObjectModel.Text> SplitText(string text, External.Rendering.DocumentObjectModel.Font font)
        {
            bool breakBefore = isBreakBeforeNextText;
            sb.Length = 0;
            int i = 0;
            while (i < text.Length)
            {
                int advance = 1;
                char ch = text[i];
                switch (ch)
                {
                    case '\t':
                    case '\n':
                    case '\r':
                    case ' ':
                        if (sb.Length > 0)
                        {
                            yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                            sb.Length = 0;
                        }
                        // Tabs, newlines and carriage returns inside run text are rendered as one
                        // plain space each.
                        yield return new External.Rendering.DocumentObjectModel.Text(" ", true);
                        breakBefore = true;
                        break;
                    case '-':
                        sb.Append(ch);
                        // Example: "well-known" yields "well-" and then a breakable "known", while
                        // "-5" stays one piece.
                        if (i == text.Length - 1 || !char.IsDigit(text[i + 1]))
                        {
                            yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                            sb.Length = 0;
                            breakBefore = true;
                        }
                        break;
                    case '\u00AD':
                        if (sb.Length > 0)
                        {
                            yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                            sb.Length = 0;
                        }
                        yield return new External.Rendering.DocumentObjectModel.Text("\u00AD", false);
                        breakBefore = false;
                        break;
                    case '‑':
                        if (sb.Length > 0)
                        {
                            yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                            sb.Length = 0;
                        }
                        yield return new External.Rendering.DocumentObjectModel.Text("‑", false);
                        breakBefore = false;
                        break;
                    default:
                        // Any strong right-to-left character flags the current rendering paragraph
                        // for CorrectRtlParagraphs.
                        if (CharacterInfo.IsRtlStrong(text, i))
                            SetCurrentParagraphContainsRtlText();
                        // A surrogate pair is copied whole and is not tested further.
                        if (char.IsHighSurrogate(ch))
                        {
                            sb.Append(text[i]);
                            sb.Append(text[i + 1]);
                            advance = 2;
                            break;
                        }
                        if (UnicodeClassificationTable.IsEastAsianChar(ch, font.IsEastAsiaHint))
                        {
                            if (sb.Length > 0)
                            {
                                yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                                sb.Length = 0;
                            }
                            yield return new External.Rendering.DocumentObjectModel.Text(ch.ToString(), true);
                            breakBefore = true;
                            break;
                        }
                        // For symbol fonts, characters below 61440 are shifted up by 61440 before
                        // being added.
                        sb.Append(font.IsSymbol && ch < 61440 ? (char)((int)ch + 61440) : ch);
                        break;
                }
                i += advance;
            }
            // The last piece ends the call with breaks turned off, so the next run's first piece
            // joins it with no break opportunity unless this text ended in whitespace or a hyphen.
            // Example: runs "foo" and "bar" give an unbreakable "bar".
            if (sb.Length > 0)
            {
                yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                sb.Length = 0;
                breakBefore = false;
            }
            isBreakBeforeNextText = breakBefore;
        }

        /// <summary>
        /// Flags the last block, which is the rendering paragraph being filled.
        /// </summary>
        private void SetCurrentParagraphContainsRtlText()
        {
            External.Rendering.DocumentObjectModel.Paragraph paragraph = exBlockElements.Last as External.Rendering.DocumentObjectModel.Paragraph;
            if (paragraph != null)
                paragraph.ContainsRtlText = true;
        }

        /// <summary>
        /// True only for a Break that is a page break; column breaks and other blocks give false.
        /// </summary>
        private static bool IsPageBreak(External.Rendering.DocumentObjectModel.DocumentObject docObj)
        {
            External.Rendering.DocumentObjectModel.Break @break = docObj as External.Rendering.DocumentObjectModel.Break;
            return @break != null && @break.IsPageBreak;
        }

        /// <summary>
        /// Temporarily removes the Hyperlink character style from one inline's format and restores
        /// it on Dispose. A null inline, an unsupported inline type or another style makes it do
        /// nothing. It edits the source format, so it has to be disposed, as the using blocks in
        /// AddHyperlink do.
        /// </summary>
        private sealed class HyperlinkCharacterStyleContext : IDisposable
        {
            private readonly CharacterFormat characterFormat;
            private readonly CharacterStyle characterStyle;

            public HyperlinkCharacterStyleContext(Inline inline)
            {
                CharacterFormat characterFormat = GetCharacterFormat(inline);
                if (characterFormat?.Style?.Name != "Hyperlink")
                    return;

                this.characterFormat = characterFormat;
                characterStyle = this.characterFormat.Style;
                this.characterFormat.Style = null;
            }

            /// <summary>
            /// Only runs, special characters, fields and alignment tabs are handled; other inlines
            /// give null.
            /// </summary>
            private static CharacterFormat GetCharacterFormat(Inline inline)
            {
                Run run = inline as Run;
                if (run != null)
                    return run.CharacterFormat;
                SpecialCharacter specialCharacter = inline as SpecialCharacter;
                if (specialCharacter != null)
                    return specialCharacter.CharacterFormat;
                Field field = inline as Field;
                if (field != null)
                    return field.CharacterFormat;
                AlignmentTab alignmentTab = inline as AlignmentTab;
                return alignmentTab != null ? alignmentTab.CharacterFormat : (CharacterFormat)null;
            }

            public void Dispose()
            {
                if (!(characterFormat != null))
                    return;
                characterFormat.Style = characterStyle;
            }
        }

        /// <summary>
        /// Image source for SVG pictures. It uses the picture's existing bitmap data when present,
        /// otherwise rasterizes the SVG to PNG. If that fails, it uses the shared invalid-image
        /// stream, also as PNG.
        /// </summary>
        private sealed class RasterizedVectorPicture : IImageSource
        {
            private readonly Picture picture;
            private MemoryStream bitmapStream;
            private PictureFormat bitmapFormat;

            private RasterizedVectorPicture(Picture picture)
            {
                this.picture = picture;
            }

            internal static RasterizedVectorPicture Create(Picture picture)
            {
                RasterizedVectorPicture result = new RasterizedVectorPicture(picture);
                result.LoadStreamAndFormat();
                return result;
            }

            private void LoadStreamAndFormat()
            {
                if (picture.bitmapData.Stream != null)
                {
                    bitmapStream = picture.bitmapData.Stream;
                    bitmapFormat = picture.bitmapData.Format;
                }
                else
                {
                    Stream rasterizedSvg = null;
                    if (SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, ref rasterizedSvg))
                    {
                        bitmapStream = (MemoryStream)rasterizedSvg;
                        bitmapStream.Seek(0, SeekOrigin.Begin);
                        bitmapFormat = PictureFormat.Png;
                    }
                    else
                    {
                        bitmapStream = PictureData.invalidImage;
                        bitmapFormat = PictureFormat.Png;
                    }
                }
            }

            object IImageSource.DataKey
            {
                get { return bitmapStream; }
            }

            /// <summary>
            /// Indexed by the numeric value of PictureFormat, so this array's order must match that
            /// enum's order.
            /// </summary>
            private static readonly RalsaLin.Office.Drawing.Imaging.ImageFormat[] dataFormats = {
                RalsaLin.Office.Drawing.Imaging.ImageFormat.Jpeg, RalsaLin.Office.Drawing.Imaging.ImageFormat.Gif, RalsaLin.Office.Drawing.Imaging.ImageFormat.Png, RalsaLin.Office.Drawing.Imaging.ImageFormat.Tiff,
                RalsaLin.Office.Drawing.Imaging.ImageFormat.Emf, RalsaLin.Office.Drawing.Imaging.ImageFormat.Wmf, RalsaLin.Office.Drawing.Imaging.ImageFormat.Svg
            };

            RalsaLin.Office.Drawing.Imaging.ImageFormat IImageSource.DataFormat
            {
                get { return dataFormats[(int)bitmapFormat]; }
            }

            System.IO.Stream IImageSource.DataStream
            {
                get { return bitmapStream; }
            }

            double IImageSource.Width
            {
                get { return picture.Layout.Size.Width; }
            }

            double IImageSource.Height
            {
                get { return picture.Layout.Size.Height; }
            }

            /// <summary>
            /// Always reports 0 DPI, while width and height come from the picture's layout.
            /// </summary>
            double IImageSource.Dpi
            {
                get { return 0d; }
            }
        }
    }
}
