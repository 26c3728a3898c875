/*
 * Converts one paragraph of the source document model into elements of the external rendering
 * model: paragraphs, formatted text runs, fields, breaks, footnotes, hyperlinks and drawings. The
 * public ConvertAndAdd sets up per-paragraph state, and AddInline then routes each inline to a
 * converter that writes into exParagraphElements. A new external paragraph is started lazily
 * whenever that target is null. Text runs are split by script category and fallback font, then cut
 * into pieces at break opportunities, while groups of shapes are either flattened into separate
 * absolute drawings or drawn into a PNG picture. All of this runs on shared mutable fields: the
 * current paragraph, its target collections, counters, a shared StringBuilder and a flag that
 * carries over between runs. A nested paragraph conversion saves and restores most of those fields
 * around its work.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

using RalsaLin.Characters;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Fields;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes.GeometryProviders;
using External.Rendering.Rtl;
using External.Rendering.Svg;

using Break = External.Rendering.DocumentObjectModel.Break;
using Character = External.Rendering.DocumentObjectModel.Character;
using Font = External.Rendering.DocumentObjectModel.Font;
using FormattedText = External.Rendering.DocumentObjectModel.FormattedText;
using Image = External.Rendering.DocumentObjectModel.Shapes.Image;
using ImageFormat = RalsaLin.Drawing.Imaging.ImageFormat;
using Paragraph = RalsaLin.Document.Paragraph;
using ShapeType = RalsaLin.Document.Drawing.ShapeType;
using Table = External.Rendering.DocumentObjectModel.Tables.Table;
using Text = External.Rendering.DocumentObjectModel.Text;

namespace RalsaLin.Document.Rendering
{
    /// <summary>
    /// One instance keeps converting paragraphs across calls, so the fields below describe the
    /// paragraph currently being converted rather than the converter as a whole.
    /// </summary>
    internal sealed class ParagraphConverter
    {
        /// <summary>
        /// Source of table context (IsUnderTable, IsUnderFirstCell), the footnote list, the image
        /// size cache, the rasterization switch and block conversion for notes.
        /// </summary>
        DocumentConverter documentConverter;
        readonly TypefaceCache typefaceCache;
        readonly ListItemCollection listItems;
        /// <summary>
        /// Converts a block list into an external element collection; text box content is converted
        /// through it.
        /// </summary>
        readonly Action<IList<RalsaLin.Document.Block>, DocumentElements> blocksConverter;
        /// <summary>
        /// Called once per floating drawing to get the index passed to the floating-layout
        /// conversion, so each call uses up a value.
        /// </summary>
        readonly Func<int> nextDrawingIndex;
        readonly PaginatorOptions options;
        readonly NoteRenderingContext noteContext;
        readonly SequentialFieldResolver sequentialFieldResolver;
        /// <summary>
        /// Source paragraph being converted; revision options, list lookup and hidden-paragraph
        /// checks all read it.
        /// </summary>
        Paragraph paragraph;
        ParagraphFormat paragraphFormat;
        /// <summary>
        /// External block collection that new paragraphs and breaks are appended to.
        /// </summary>
        DocumentElements exBlockElements;
        bool isUnderToc;
        bool isUnderHyperlink;
        SimpleFlyweight<Font> fontsStorage;
        /// <summary>
        /// Element list that inline conversions currently write into. It can be a paragraph's
        /// elements, a list item's, a hyperlink's or a footnote mark. Null means the next inline
        /// must first start a new external paragraph.
        /// </summary>
        ParagraphElements exParagraphElements;
        /// <summary>
        /// Counts non-empty text pieces added through AddText since the last new external
        /// paragraph; hiddenInlineCount counts those that were hidden. Comparing the two decides
        /// whether a paragraph with a hidden mark is dropped or merged.
        /// </summary>
        int inlineCount;
        int hiddenInlineCount;

        /// <summary>
        /// Only typefaceCache is checked for null. The other dependencies are stored as given and
        /// are used unchecked later.
        /// </summary>
        public ParagraphConverter(DocumentConverter documentConverter, TypefaceCache typefaceCache, ListItemCollection listItems,
                           Action<IList<RalsaLin.Document.Block>, DocumentElements> blocksConverter,
                           Func<int> nextDrawingIndex, PaginatorOptions options, NoteRenderingContext noteContext,
                           SequentialFieldResolver sequentialFieldResolver)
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
        /// Converts para and appends the result to exBlocks. paragraphIndex must be para's index in
        /// its parent collection, because merging hidden-mark paragraphs reads the following
        /// siblings from there and advances the index so the caller can skip them.
        /// </summary>
        public void ConvertAndAdd(RalsaLin.Document.Paragraph para, DocumentElements exBlocks, bool underToc, SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fonts, ref int paragraphIndex)
        {
            // A paragraph with zero spacing before and after, zero multiple line spacing and no
            // drawing inlines is not rendered as a paragraph at all. If it holds a page or column
            // break, only that break is emitted; otherwise nothing is added.
            if (HasNoSpace(para.ParagraphFormat) &&
                !para.Inlines.Any(inline => inline is RalsaLin.Document.Drawing.DrawingElement))
            {
                var firstBreak = GetFirstBreak(para.Inlines);
                if (firstBreak != null)
                {
                    // AddBreak writes into exBlockElements and clears exParagraphElements, so both
                    // are pointed at this call's target and then put back afterwards. An outer
                    // conversion in progress keeps its targets.
                    var oldBlockElements = exBlockElements;
                    var oldParagraphElements = exParagraphElements;
                    exBlockElements = exBlocks;
                    AddBreak(firstBreak.CharacterType == SpecialCharacterType.PageBreak, firstBreak.Parent);
                    exBlockElements = oldBlockElements;
                    exParagraphElements = oldParagraphElements;
                }
                return;
            }

            // When exParagraphElements is non-null a conversion is already under way (for example
            // while an outer paragraph's inlines are being added), so its context is captured here
            // and restored at the end. fontsStorage and isBreakBeforeNextText are not part of this
            // snapshot.
            var oldContext = exParagraphElements != null
                ? Tuple.Create(exParagraphElements, paragraph, exBlockElements, isUnderToc, paragraphFormat, inlineCount, hiddenInlineCount)
                : null;

            exParagraphElements = null;
            paragraph = para;
            exBlockElements = exBlocks;
            isUnderToc = underToc;
            paragraphFormat = para.ParagraphFormat;
            fontsStorage = fonts;
            // Every paragraph starts with a break opportunity before its first word.
            isBreakBeforeNextText = true;
            inlineCount = 0;
            hiddenInlineCount = 0;

            // Block count before conversion, so CorrectRtlParagraphs can visit only the blocks
            // this paragraph added, which can be several once page breaks split it.
            int elementBlockLast = exBlockElements.Count;
            sequentialFieldResolver.ParagraphStarted(para);
            // The third argument tells the hidden-paragraph logic whether the paragraph lives in a
            // table cell, looking through any block content controls around it.
            ConvertAndAdd(paragraph.Inlines, true, FirstNonContentControlParent(paragraph).ElementType == ElementType.TableCell, ref paragraphIndex);
            CorrectRtlParagraphs(exBlockElements.Count - elementBlockLast);

            // Without a saved context, exParagraphElements is reset to null so the next top-level
            // paragraph starts its own external paragraph.
            if (oldContext != null)
            {
                exParagraphElements = oldContext.Item1;
                paragraph = oldContext.Item2;
                exBlockElements = oldContext.Item3;
                isUnderToc = oldContext.Item4;
                paragraphFormat = oldContext.Item5;
                inlineCount = oldContext.Item6;
                hiddenInlineCount = oldContext.Item7;
            }
            else
            {
                exParagraphElements = null;
            }
        }

        /// <summary>
        /// Walks up past any number of nested block content controls and returns the first other
        /// ancestor, for example the table cell, section or text box that really contains the
        /// element.
        /// </summary>
        Element FirstNonContentControlParent(Element element)
        {
            Element parent = element.Parent;
            while (parent is BlockContentControl)
                parent = parent.Parent;
            return parent;
        }

        /// <summary>
        /// For example, with 3 blocks before and 5 after, addedBlocks is 2 and blocks 3 and 4 are
        /// checked. Only external paragraphs that SplitText flagged as containing RTL text are
        /// corrected.
        /// </summary>
        void CorrectRtlParagraphs(int addedBlocks)
        {
            for (int i = (exBlockElements.Count - addedBlocks); i < exBlockElements.Count; i++)
            {
                External.Rendering.DocumentObjectModel.Paragraph exPara = exBlockElements[i] as External.Rendering.DocumentObjectModel.Paragraph;
                if (exPara != null && exPara.ContainsRtlText)
                    ParagraphTextHelper.Correct(exPara);
            }
        }

        /// <summary>
        /// True only when spacing before, spacing after and line spacing are all exactly 0 and the
        /// rule is Multiple. Any non-zero value makes the paragraph render normally.
        /// </summary>
        static bool HasNoSpace(RalsaLin.Document.ParagraphFormat format)
        {
            return format.SpaceBefore == 0 &&
                   format.SpaceAfter == 0 &&
                   format.LineSpacing == 0 &&
                   format.LineSpacingRule == LineSpacingRule.Multiple;
        }

        /// <summary>
        /// Returns the first page or column break among the direct inlines in document order.
        /// Breaks inside fields, hyperlinks or content controls are not searched, and the result is
        /// null when there is none.
        /// </summary>
        static SpecialCharacter GetFirstBreak(InlineCollection inlines)
        {
            foreach (Inline inline in inlines)
            {
                if (inline.ElementType == ElementType.SpecialCharacter)
                {
                    SpecialCharacter specialCharacter = (SpecialCharacter)inline;
                    switch (specialCharacter.CharacterType)
                    {
                        case SpecialCharacterType.PageBreak:
                        case SpecialCharacterType.ColumnBreak:
                            return specialCharacter;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Shared buffer used by both GetTextParts and SplitText. It works because each part
        /// yielded by GetTextParts is fully consumed by SplitText, which clears the buffer on exit,
        /// before GetTextParts resumes and clears it again. Interleaving those two enumerations
        /// differently would corrupt the text.
        /// </summary>
        readonly StringBuilder sb = new StringBuilder();
        /// <summary>
        /// Used as a set, and the values are always null. It holds source paragraphs whose list
        /// number has already been emitted, so a paragraph split by breaks gets its number only
        /// once unless AddBreak removes the entry.
        /// </summary>
        readonly IDictionary<Document.Paragraph, object> listParagraphs = new Dictionary<Document.Paragraph, object>();
        /// <summary>
        /// Break-before flag for the first text piece of the next run. SplitText sets it from how
        /// the previous text ended, and a new paragraph or an inline drawing sets it to true.
        /// </summary>
        bool isBreakBeforeNextText = true;

        /// <summary>
        /// Converts a sequence of inlines into the current external paragraph. It is used for a
        /// paragraph's own inlines (paragraphInlines true) and for field results (false). Only the
        /// paragraph case applies hidden-mark removal or merging.
        /// </summary>
        internal void ConvertAndAdd(IEnumerable<Inline> inlines, bool paragraphInlines, bool isUnderTableCell, ref int paragraphIndex)
        {
            // Field results can arrive after a break has cleared the target, so a paragraph is
            // started here as well as inside the loop.
            if (exParagraphElements == null)
                AddNewParagraph();

            // In a table cell whose paragraph format has a single decimal tab stop, a tab is
            // inserted before the paragraph's own inlines so the content starts at that tab. This
            // happens only when the inlines are a paragraph's InlineCollection.
            if ((exParagraphElements.Container as External.Rendering.DocumentObjectModel.Paragraph)?.Format.HasSingleDecimalTabStop == true)
            {
                var inlineCollection = inlines as InlineCollection;

                if (inlineCollection != null && inlineCollection.Parent.ElementType == ElementType.Paragraph &&
                    FirstNonContentControlParent(inlineCollection.Parent).ElementType == ElementType.TableCell)
                {
                    AddInline(new SpecialCharacter(inlineCollection.Parent.Document, SpecialCharacterType.Tab)
                    {
                        ParentCollection = inlineCollection
                    });
                }
            }

            // Handles most of the inlines. A break among them clears exParagraphElements, and the
            // loop then opens a fresh external paragraph for the rest.
            ConvertInlines(inlines);

            // The paragraph mark is hidden and every counted text piece was hidden, so the last
            // block is dropped. This also holds when no text was counted at all (0 == 0), for
            // example a paragraph made only of drawings or fields.
            if (paragraphInlines && IsParagraphHidden(paragraph) && (hiddenInlineCount == inlineCount) && exBlockElements.Count > 0)
            {
                // In a table cell, the block is kept when it is the only block so far and the
                // paragraph is the cell's last one, so the cell is not left without a paragraph.
                if (isUnderTableCell)
                {
                    if (exBlockElements.Count > 1 || paragraph != paragraph.ParentCollection[paragraph.ParentCollection.Count - 1])
                        exBlockElements.RemoveLast();
                }
                else
                {
                    exBlockElements.RemoveLast();
                }
            }
            else if (paragraphInlines && IsParagraphHidden(paragraph) && hiddenInlineCount != inlineCount)
            {
                // Visible text with a hidden paragraph mark joins this paragraph with the next
                // one. The following siblings' inlines are appended to the same external
                // paragraph.
                ConvertInlinesOfFollowingParagraphs(ref paragraphIndex);
            }
        }

        /// <summary>
        /// Inlines are converted in order, and a new external paragraph is opened whenever a
        /// preceding break has set the target to null.
        /// </summary>
        void ConvertInlines(IEnumerable<Inline> inlines)
        {
            foreach (var inline in inlines)
            {
                if (exParagraphElements == null)
                    AddNewParagraph();
                AddInline(inline);
            }
        }

        /// <summary>
        /// Appends the inlines of the following sibling paragraphs and advances paragraphIndex over
        /// each one. It keeps going while the paragraph just merged is itself hidden, and stops at
        /// the end of the collection or at a non-paragraph block. For example, with index 2,
        /// paragraph 3 is merged and the index becomes 3; if paragraph 3 is hidden too, paragraph 4
        /// follows.
        /// </summary>
        void ConvertInlinesOfFollowingParagraphs(ref int paragraphIndex)
        {
            Paragraph current;
            do
            {
                // Field results pass false for paragraphInlines, so their int.MaxValue index never
                // reaches this check.
                if (paragraphIndex + 1 >= paragraph.ParentCollection.Count)
                    break;
                if (!(paragraph.ParentCollection[paragraphIndex + 1] is Paragraph next))
                    break;
                ConvertInlines(next.Inlines);
                ++paragraphIndex;
                current = next;
            }
            while (IsParagraphHidden(current));
        }

        /// <summary>
        /// A paragraph counts as hidden when its mark is formatted hidden, or when the paragraph is
        /// a deletion revision and deletions are not shown.
        /// </summary>
        bool IsParagraphHidden(Document.Paragraph para)
        {
            return para.CharacterFormatForParagraphMark.Hidden || (para.Revision?.RevisionType == RevisionType.Delete && !RevisionOptions.ShowDeletions);
        }

        RevisionOptions RevisionOptions => paragraph.Document.RevisionOptions;

        /// <summary>
        /// Opens a new external paragraph for the current source paragraph, appends it to
        /// exBlockElements and makes its elements the write target. The inline counters reset here,
        /// so they always describe the newest external paragraph.
        /// </summary>
        void AddNewParagraph()
        {
            // The mark's character format is used when the paragraph holds only ignorable inlines,
            // so an empty line gets the mark's size; otherwise the style's character format (or
            // null) is used. Whether the preceding block is a page break is also passed to the
            // converter.
            External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat = DocumentConverterHelper.Convert(paragraphFormat,
                                                                 ContainsIgnorableInlines(paragraph.Inlines) ? paragraph.CharacterFormatForParagraphMark : (paragraphFormat.Style != null ? paragraphFormat.Style.CharacterFormat : null),
                                                                 paragraph.CharacterFormatForParagraphMark,
                                                                 FirstNonContentControlParent(paragraph),
                                                                 IsPageBreak(exBlockElements.Last), fontsStorage, typefaceCache.FallbackResolver);

            // Both adjustments need the converted format and the source paragraph's neighbours, so
            // they must run before the external paragraph is added to exBlockElements.
            AdjustParagraphBordersAndShading(exParaFormat);
            AdjustLineSpacing(exParaFormat);

            External.Rendering.DocumentObjectModel.Paragraph exPara = new External.Rendering.DocumentObjectModel.Paragraph { Format = exParaFormat, Tag = paragraph };

            // List numbering is attached only to the first external paragraph produced for a list
            // paragraph. Later parts after a break skip this unless AddBreak removed the entry.
            if (paragraph.ListFormat.IsList && !listParagraphs.ContainsKey(paragraph))
            {
                listParagraphs.Add(paragraph, null);
                var listItem = listItems.GetListItem(paragraph);
                if (listItem != null)
                    AddListItem(exPara, listItem);
            }

            // Handles spacing between consecutive paragraphs of the same style when either one
            // says to ignore it. This applies only when the previous block is an external
            // paragraph that carries a source paragraph in Tag.
            if (exBlockElements.Last is External.Rendering.DocumentObjectModel.Paragraph lastParagraph && lastParagraph.Tag != null)
            {
                var prevParagraphFormat = ((RalsaLin.Document.Paragraph)lastParagraph.Tag).ParagraphFormat;
                bool prevIgnoreNextSpacing = prevParagraphFormat.NoSpaceBetweenParagraphsOfSameStyle;
                bool defaultIgnoreNextSpacing = paragraphFormat.NoSpaceBetweenParagraphsOfSameStyle;
                // Styles are compared by reference, and the rule applies only when at least one of
                // the two paragraphs sets NoSpaceBetweenParagraphsOfSameStyle.
                if ((prevIgnoreNextSpacing || defaultIgnoreNextSpacing) && (paragraphFormat.Style == prevParagraphFormat.Style))
                {
                    // When both paragraphs set the flag, the gap between them becomes zero and
                    // automatic spacing is turned off on both sides.
                    if (prevIgnoreNextSpacing && defaultIgnoreNextSpacing)
                    {
                        exPara.Format.SpaceBefore = lastParagraph.Format.SpaceAfter = 0;
                        exPara.Format.SpaceBeforeAuto = lastParagraph.Format.SpaceAfterAuto = false;
                    }
                    else if (prevIgnoreNextSpacing)
                    {
                        // Only the previous paragraph sets the flag, so its space after is removed
                        // and subtracted from this paragraph's space before. For example, before
                        // 12 and after 10 give before 2 and after 0, and before 6 with after 10
                        // clamps to 0.
                        exPara.Format.SpaceBefore = Math.Max(exPara.Format.SpaceBefore - lastParagraph.Format.SpaceAfter, 0);
                        exPara.Format.SpaceBeforeAuto = false;
                        lastParagraph.Format.SpaceAfter = 0;
                        lastParagraph.Format.SpaceAfterAuto = false;

                    }
                    else
                    {
                        // Only this paragraph sets the flag, so only its own space before is
                        // removed and the previous paragraph keeps its space after.
                        exPara.Format.SpaceBefore = 0;
                        exPara.Format.SpaceBeforeAuto = false;
                    }
                }
            }

            // Added before exParagraphElements is set: AddListItem above writes the number into
            // the list item's elements, and the next line points the target back at the
            // paragraph's own elements.
            exBlockElements.Add(exPara);

            exParagraphElements = exPara.Elements;

            inlineCount = hiddenInlineCount = 0;
        }

        /// <summary>
        /// Merges bordered or shaded paragraphs with their bordered neighbours into one visual
        /// group. It marks the group position, sets how far borders and shading reach into the
        /// spacing, and drops the inner borders when JoinBorder is set.
        /// </summary>
        void AdjustParagraphBordersAndShading(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            // Paragraphs whose four sides all have style None and no shading are left alone, even
            // if HasBorders reports true.
            if (!exParaFormat.HasBorders && !exParaFormat.HasShading)
                return;

            if (exParaFormat.Borders.Top.Style == External.Rendering.DocumentObjectModel.BorderStyle.None &&
                exParaFormat.Borders.Right.Style == External.Rendering.DocumentObjectModel.BorderStyle.None &&
                exParaFormat.Borders.Bottom.Style == External.Rendering.DocumentObjectModel.BorderStyle.None &&
                exParaFormat.Borders.Left.Style == External.Rendering.DocumentObjectModel.BorderStyle.None &&
                exParaFormat.HasShading == false)
            {
                return;
            }

            var borders = exParaFormat.Borders;

            bool paraHasSamePreviousBorders = false;
            bool paraHasSameNextBorders = false;

            // Neighbours are found as leaf blocks, so a paragraph inside a content control still
            // joins a group with one just outside it. A non-paragraph neighbour, such as a table,
            // breaks the group.
            var previousPara = GetPreviousLeafBlock(paragraph) as RalsaLin.Document.Paragraph;
            if (previousPara != null && DoParagraphsBelongToSameBorderGroup(previousPara, paragraph))
                paraHasSamePreviousBorders = true;

            var nextPara = GetNextLeafBlock(paragraph) as RalsaLin.Document.Paragraph;
            if (nextPara != null && (DoParagraphsBelongToSameBorderGroup(paragraph, nextPara)))
                paraHasSameNextBorders = true;

            // The three flags are mutually exclusive. A paragraph with the same borders on both
            // sides is in the middle, one matching only the previous paragraph is last, one
            // matching only the next paragraph is first, and one matching neither gets no flag.
            if (paraHasSamePreviousBorders && paraHasSameNextBorders)
                borders.IsInTheMiddleOfBorderGroup = true;
            else if (paraHasSamePreviousBorders)
                borders.IsLastInBorderGroup = true;
            else if (paraHasSameNextBorders)
                borders.IsFirstInBorderGroup = true;

            //Specify border extents. 
            if (paraHasSamePreviousBorders || previousPara != null && paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                borders.BorderExtentTop = Math.Max(paragraph.ParagraphFormat.SpaceBefore - previousPara.ParagraphFormat.SpaceAfter, 0);
            else if (previousPara == null && paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                borders.BorderExtentTop = paragraph.ParagraphFormat.SpaceBefore;

            // Above this, the top extent is the part of the space before that exceeds the previous
            // paragraph's space after (for example 12 before and 6 after give 6), or the full
            // space before when there is no previous paragraph and no background. The bottom
            // extent is the space after plus 1, so 8 gives 9.
            if (paraHasSameNextBorders || paragraph.ParagraphFormat.BackgroundColor.IsEmpty)
                borders.BorderExtentBottom = paragraph.ParagraphFormat.SpaceAfter + 1;

            //shading extents
            if (borders.IsFirstInBorderGroup || borders.IsInTheMiddleOfBorderGroup)
            {
                // For the first or middle paragraph of a group, shading stops at the text bottom
                // when the next paragraph has no background and this one draws no border.
                // Otherwise it covers the space after plus 1.
                if (nextPara.ParagraphFormat.BackgroundColor.IsEmpty && !HasBorders(paragraph))
                    exParaFormat.ShadingExtentBottom = 0;
                else
                    exParaFormat.ShadingExtentBottom = paragraph.ParagraphFormat.SpaceAfter + 1;
            }

            // For the middle or last paragraph of a group, shading reaches up into the surplus
            // space before in the same way, or stops at 0 when the previous paragraph has no
            // background and this one draws no border.
            if (borders.IsInTheMiddleOfBorderGroup || borders.IsLastInBorderGroup)
            {
                if (previousPara.ParagraphFormat.BackgroundColor.IsEmpty && !HasBorders(paragraph))
                    exParaFormat.ShadingExtentTop = 0;
                else
                    exParaFormat.ShadingExtentTop = Math.Max(paragraph.ParagraphFormat.SpaceBefore - previousPara.ParagraphFormat.SpaceAfter, 0);
            }

            // Replacing the inner top and bottom borders with Border.Empty leaves one outline
            // around the whole group instead of lines between its paragraphs.
            if (exParaFormat.JoinBorder)
            {
                if (paraHasSameNextBorders)
                    borders.Bottom = External.Rendering.DocumentObjectModel.Border.Empty;
                if (paraHasSamePreviousBorders)
                    borders.Top = External.Rendering.DocumentObjectModel.Border.Empty;
            }            
        }

        /// <summary>
        /// Adjusts the line spacing to the line pitch of the section's document grid.
        /// </summary>
        void AdjustLineSpacing(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            // A null pitch means the grid does not apply, and the paragraph's own line spacing
            // stays.
            var linePitch = GetCurrentLinePitch();
            if (linePitch == null) return;

            exParaFormat.LineSpacingRule = External.Rendering.DocumentObjectModel.LineSpacingRule.Grid;
            exParaFormat.LineSpacing = linePitch.Value;
        }

        double? GetCurrentLinePitch()
        {
            // The grid applies only when snapping is not switched off, the line spacing is not
            // Exactly, the paragraph is not being converted inside a table, and the section uses a
            // Lines or LinesAndChars grid with a pitch set.
            if (paragraphFormat.Data.SnapToGrid == false)
                return null;
            if (paragraphFormat.LineSpacingRule == LineSpacingRule.Exactly)
                return null;
            if (documentConverter.IsUnderTable)
                return null;

            // The first Section ancestor is used; a paragraph with no such ancestor, such as one
            // in a detached structure, gets no grid.
            var section = paragraph.GetParentElements(ElementType.Section).FirstOrDefault() as Section;
            if (section == null || section.PageSetup.DocumentGrid == null)
                return null;
            if ((section.PageSetup.DocumentGrid.Type != DocumentGridType.Lines)
                && (section.PageSetup.DocumentGrid.Type != DocumentGridType.LinesAndChars))
                return null;
            var linePitch = section.PageSetup.DocumentGrid.LinePitch;
            if (linePitch == null)
                return null;

            // The pitch is stored in twips and the external format uses points, so 360 twips
            // become 18 points.
            return LengthUnitConverter.Convert(linePitch.Value, LengthUnit.Twip, LengthUnit.Point);
        }

        /// <summary>
        /// Returns the block just before currentBlock in reading order, descending into the last
        /// leaf of a preceding content control or climbing out of an enclosing one. It returns null
        /// at the start of a cell, section or other non-control container, and also when the
        /// neighbouring control is empty.
        /// </summary>
        static RalsaLin.Document.Block GetPreviousLeafBlock(RalsaLin.Document.Block currentBlock)
        {
            int currentBlockBlockIndex = currentBlock.ParentCollection.IndexOf(currentBlock);
            // Index 0 means there is no sibling before, so the search continues from the enclosing
            // content control, if there is one.
            if (currentBlockBlockIndex > 0)
            {
                RalsaLin.Document.Block prev = currentBlock.ParentCollection[currentBlockBlockIndex - 1];
                return prev.ElementType == ElementType.BlockContentControl ? GetLastLeafBlock((RalsaLin.Document.CustomMarkups.BlockContentControl)prev) : prev;
            }

            // The container itself is used as the starting point, so its own previous sibling is
            // looked at next.
            if (currentBlock.Parent is RalsaLin.Document.CustomMarkups.BlockContentControl container)
                return GetPreviousLeafBlock(container);

            return null;
        }

        /// <summary>
        /// Mirror of GetPreviousLeafBlock: the next block in reading order through content
        /// controls, or null past the last block of a non-control container.
        /// </summary>
        static RalsaLin.Document.Block GetNextLeafBlock(RalsaLin.Document.Block currentBlock)
        {
            int currentBlockBlockIndex = currentBlock.ParentCollection.IndexOf(currentBlock);
            if (currentBlockBlockIndex < currentBlock.ParentCollection.Count - 1)
            {
                Block next = currentBlock.ParentCollection[currentBlockBlockIndex + 1];
                return next.ElementType == ElementType.BlockContentControl ? GetFirstLeafBlock((RalsaLin.Document.CustomMarkups.BlockContentControl)next) : next;
            }

            if (currentBlock.Parent is RalsaLin.Document.CustomMarkups.BlockContentControl container)
                return GetNextLeafBlock(container);

            return null;
        }

        /// <summary>
        /// Descends through nested content controls to the first real block; an empty control at
        /// any level gives null.
        /// </summary>
        static RalsaLin.Document.Block GetFirstLeafBlock(RalsaLin.Document.CustomMarkups.BlockContentControl blockContentControl)
        {
            if (blockContentControl.Blocks.Count == 0)
                return null;
            RalsaLin.Document.Block firstBlock = blockContentControl.Blocks[0];
            return firstBlock.ElementType == ElementType.BlockContentControl ? GetFirstLeafBlock((RalsaLin.Document.CustomMarkups.BlockContentControl)firstBlock) : firstBlock;
        }

        /// <summary>
        /// Descends through nested content controls to the last real block; an empty control at any
        /// level gives null.
        /// </summary>
        static RalsaLin.Document.Block GetLastLeafBlock(RalsaLin.Document.CustomMarkups.BlockContentControl blockContentControl)
        {
            if (blockContentControl.Blocks.Count == 0)
                return null;
            RalsaLin.Document.Block lastBlock = blockContentControl.Blocks[blockContentControl.Blocks.Count - 1];
            return lastBlock.ElementType == ElementType.BlockContentControl ? GetLastLeafBlock((RalsaLin.Document.CustomMarkups.BlockContentControl)lastBlock) : lastBlock;
        }

        /// <summary>
        /// Two paragraphs share a border group when every border type supported by the first is
        /// also supported by the second and equal there, and they also fall in the same position
        /// group.
        /// </summary>
        bool DoParagraphsBelongToSameBorderGroup(RalsaLin.Document.Paragraph para1, RalsaLin.Document.Paragraph para2)
        {
            var para1Format = para1.ParagraphFormat;
            var para2Format = para2.ParagraphFormat;
            // Only para1's supported types are iterated, so a border type only para2 supports does
            // not affect the result.
            foreach (var borderType in para1Format.Borders.SupportedBorderTypes)
            {
                if (!para2Format.Borders.SupportsBorderType(borderType))
                    return false;
                if (para1Format.Borders[borderType] != para2Format.Borders[borderType])
                    return false;
            }
            // Matching borders are not enough; a different indentation or a page break before the
            // second paragraph also separates the groups.
            return DoParagraphBelongToSamePositionGroup(para1, para2);
        }

        /// <summary>
        /// True when any supported border type of the paragraph has a style other than None. The
        /// shading rules above use it to decide whether shading must extend into the spacing.
        /// </summary>
        bool HasBorders(RalsaLin.Document.Paragraph para)
        {
            ParagraphFormat paraFormat = para.ParagraphFormat;
            foreach (var borderType in paraFormat.Borders.SupportedBorderTypes)
            {
                if (paraFormat.Borders[borderType].Style != BorderStyle.None)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Left and right indentation must be equal, and para2 must not start on a new page.
        /// </summary>
        bool DoParagraphBelongToSamePositionGroup(RalsaLin.Document.Paragraph para1, RalsaLin.Document.Paragraph para2)
        {
            var para1Format = para1.ParagraphFormat;
            var para2Format = para2.ParagraphFormat;
            if (para1Format.LeftIndentation != para2Format.LeftIndentation)
                return false;
            if (para1Format.RightIndentation != para2Format.RightIndentation)
                return false;
            if (para2Format.PageBreakBefore)
                return false;
            return true;
        }

        /// <summary>
        /// True when the paragraph has no content that affects line height: no inlines at all, or
        /// only floating drawings, bookmark markers and preserved inlines. Any run, field, inline
        /// drawing or other inline makes it false.
        /// </summary>
        static bool ContainsIgnorableInlines(InlineCollection inlines)
        {
            if (inlines.Count == 0)
                return true;
            foreach (var i in inlines)
            {
                switch (i.ElementType)
                {
                    case ElementType.Shape:
                    case ElementType.TextBox:
                    case ElementType.Picture:
                        if (!((RalsaLin.Document.Drawing.DrawingElement)i).Layout.IsFloating)
                            return false;
                        break;
                    case ElementType.BookmarkStart:
                    case ElementType.BookmarkEnd:
                    case ElementType.PreservedInline:
                        // ignorable
                        break;
                    default:
                        return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Builds the external list item (number text, level, style, alignment and trailing tab)
        /// and renders the list item's inlines into it. As a side effect it leaves
        /// exParagraphElements pointing at the list item's elements, which the caller replaces
        /// afterwards.
        /// </summary>
        void AddListItem(External.Rendering.DocumentObjectModel.Paragraph exPara, ListItem listItem)
        {
            RalsaLin.Document.ListLevelFormat levelFormat = listItem.Paragraph.ListFormat.ListLevelFormat;

            // Alignment is converted together with the paragraph's right-to-left setting, so the
            // converted alignment can depend on text direction.
            var exListItem = new External.Rendering.DocumentObjectModel.ListItem
            {
                Numbers = listItem.Numbers,
                Level = levelFormat.Level,
                NumberStyle = DocumentConverterHelper.GetExternalFormatFromNumberStyle(levelFormat.NumberStyle),
                Alignment = DocumentConverterHelper.Convert(levelFormat.Alignment, exPara.Format.RightToLeft),
                HasTrailingTab = levelFormat.TrailingCharacter == ListTrailingCharacter.Tab,
            };

            exPara.ListItem = exListItem;
            // The AddInline calls below now write into the list item rather than the paragraph
            // body.
            exParagraphElements = exListItem.Elements;

            var inlines = listItem.Inlines;

            // Only runs, inline pictures and a final tab are used from the list item's inlines;
            // every other element type is ignored.
            for (int i = 0; i < inlines.Count; i++)
            {
                var inline = inlines[i];
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        AddInline(inline);
                        break;

                    case ElementType.Picture:
                        var pic = (Picture)inline;
                        if (!pic.Layout.IsFloating)
                        {
                            var format = levelFormat.CharacterFormat;
                            // An inline picture bullet whose height equals the level's font size
                            // is shrunk to the ascent's share of that size, using the system font
                            // metrics. It is changed only when that result is smaller than the
                            // font size.
                            if (pic.Layout.Size.Height == format.Size)
                            {
                                var font = DocumentConverterHelper.Convert(format, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver);
                                var win32Font = FontHandler.FontToWin32Font(font, typefaceCache);
                                // Scaling changes the picture's own layout size, so the source
                                // picture object is modified in place.
                                var minSize = (win32Font.Ascent /win32Font.Height) * font.Size;
                                if (minSize < font.Size)
                                {
                                    pic.Layout.Size = pic.Layout.Size.ScaleHeight(minSize);
                                }
                            }
                            AddInline(pic);
                        }
                        break;

                    case ElementType.SpecialCharacter:
                        var specialChar = (SpecialCharacter)inline;
                        // A tab that ends the number text when the level has no trailing character
                        // is added to the paragraph's own elements, not to the list item, so it is
                        // laid out as body text.
                        if (specialChar.CharacterType == SpecialCharacterType.Tab && 
                            i == inlines.Count - 1 &&
                            levelFormat.TrailingCharacter == ListTrailingCharacter.Nothing)
                            exPara.Elements.Add(new External.Rendering.DocumentObjectModel.Character(SymbolName.Tab));
                        break;
                }
            }

            // Right-to-left paragraphs get their list item text reordered after all parts have
            // been added.
            if (listItem.Paragraph.ParagraphFormat.RightToLeft)
                ListItemTextHelper.Correct(exListItem);
        }

        /// <summary>
        /// Central dispatch for one inline. Hidden revisions are dropped first, then each element
        /// type goes to its converter; markers with no visual output fall through, and anything
        /// else is treated as a drawing.
        /// </summary>
        void AddInline(Inline inline)
        {
            // Deleted content is skipped unless deletions are shown, and moved-from content is
            // skipped unless ShowMovedFrom is set. Nothing is counted for these inlines.
            if (inline.Revision?.RevisionType == RevisionType.Delete && !RevisionOptions.ShowDeletions)
                return;
            if (inline.Revision?.RevisionType == RevisionType.MoveFrom && !RevisionOptions.ShowMovedFrom)
                return;

            switch (inline.ElementType)
            {
                case ElementType.Run:
                    AddRun((Run)inline); break;
                case ElementType.Field:
                    AddField((Field)inline); break;
                case ElementType.Hyperlink:
                    var hyperlink = (Hyperlink)inline;
                    // A hyperlink with no display inlines produces nothing. The flag set around
                    // AddHyperlink is what GetEffectiveCharacterFormat reads to strip the
                    // hyperlink style from table-of-contents entries.
                    if (hyperlink.DisplayInlines.Count > 0)
                    {
                        isUnderHyperlink = true;
                        AddHyperlink(hyperlink);
                        isUnderHyperlink = false;
                    }
                    break;
                case ElementType.SpecialCharacter:
                    AddSpecialCharacter((SpecialCharacter)inline); break;
                case ElementType.BookmarkStart:
                    AddBookmarkField(((BookmarkStart)inline).Name); break;
                case ElementType.Note:
                    AddNote((Note)inline); break;
                case ElementType.Group:
                    // A group positioned absolutely both ways, with no rotation or flip at any
                    // level, is flattened into separate absolute drawings. Otherwise it is drawn
                    // to a picture when WPF is available, and dropped when it is not.
                    if (CanGroupBeConvertedAsMultipleShapes((RalsaLin.Document.Drawing.Group)inline))
                    {
                        foreach (DrawingObject drawing in ConvertGroupAsMultipleDrawings((RalsaLin.Document.Drawing.Group)inline))
                            AddDrawing(drawing);
                    }
                    else if (WpfInterop.CanUseWpf)
                    {
                        // The group is rasterized through a temporary document, so nested shapes
                        // keep their combined look in one image.
                        Picture picture = ConvertGroupToPicture((RalsaLin.Document.Drawing.Group)inline);
                        Image image = ConvertPicture(picture);
                        AddDrawing(image);
                    }
                    break;
                case ElementType.InlineContentControl:
                    AddInlineContentControl((InlineContentControl)inline); break;
                case ElementType.AlignmentTab:
                    AddAlignmentTab((AlignmentTab)inline); break;
                case ElementType.BookmarkEnd:
                case ElementType.PreservedInline:
                case ElementType.CommentStart:
                case ElementType.CommentEnd:
                case ElementType.MoveRangeSeparator:
                    // NOP
                    break;
                default:
                    // Shapes, text boxes, pictures and charts get here. A font is derived from the
                    // drawing's character format only when conversion succeeded, with a test
                    // character code of 32, so the drawing sits in a FormattedText carrying that
                    // font.
                    DrawingObject drawingObject = ConvertDrawing(inline);
                    Font font = drawingObject == null ? null : new Fonts(GetEffectiveCharacterFormat(((RalsaLin.Document.Drawing.DrawingElement)inline).CharacterFormat), this).GetFont(CharCategory.Ascii, 32);
                    AddDrawing(drawingObject, font);
                    break;
            }
        }

        /// <summary>
        /// Alignment tabs are placed in a FormattedText with the font of their own effective
        /// character format, so revision and TOC rules apply to them as to text.
        /// </summary>
        void AddAlignmentTab(AlignmentTab alignmentTab)
        {
            External.Rendering.DocumentObjectModel.AlignmentTab exAlignmentTab = DocumentConverterHelper.Convert(alignmentTab);
            Font font = new Fonts(GetEffectiveCharacterFormat(alignmentTab.CharacterFormat), this).GetFont(CharCategory.Ascii, 32);
            AddExParaElement(font, exAlignmentTab);
        }

        /// <summary>
        /// Content control wrappers add no element of their own; their inlines are converted as if
        /// they were direct children, including revision filtering.
        /// </summary>
        void AddInlineContentControl(InlineContentControl inlineContentControl)
        {
            foreach (Inline i in inlineContentControl.Inlines)
                AddInline(i);
        }

        /// <summary>
        /// A null drawing (hidden, or not convertible) adds nothing. An inline drawing behaves like
        /// a word boundary, so the next text piece may break before it.
        /// </summary>
        void AddDrawing(DrawingObject drawing, Font font = null)
        {
            if (drawing == null) return;
            AddExParaElement(font, drawing);
            if (!drawing.IsFloating) isBreakBeforeNextText = true; //Tab - like
        }

        /// <summary>
        /// Converts a drawing inline and records the source inline on the result. It returns null
        /// for hidden drawings, and for groups or charts when WPF is not available.
        /// </summary>
        public DrawingObject ConvertDrawing(Inline inline)
        {
            DrawingObject drawing;
            switch (inline.ElementType)
            {
                case ElementType.Shape:
                    drawing = ConvertShape((Document.Drawing.Shape)inline);
                    break;
                case ElementType.TextBox:
                    drawing = ConvertTextBox((TextBox)inline);
                    break;
                case ElementType.Picture:
                    drawing = ConvertPicture((Picture)inline);
                    break;
                case ElementType.Group:
                    drawing = WpfInterop.CanUseWpf ? ConvertPicture(ConvertGroupToPicture((Document.Drawing.Group)inline)) : null;
                    break;
                case ElementType.Chart:
                    drawing = WpfInterop.CanUseWpf ? ConvertChart((Chart)inline) : null;
                    break;
                default:
                    // Any other element type routed here, for example a drawing kind not listed in
                    // AddInline, throws.
                    throw DocumentConverterHelper.NewNotSupportedException(inline.ElementType);
            }
            if (drawing != null)
                drawing.Source = inline;
            return drawing;
        }

        /// <summary>
        /// Bookmarks become a BookmarkField element at their position, carrying only the bookmark
        /// name.
        /// </summary>
        void AddBookmarkField(string bookmarkName)
        {
            AddExParaElement(new External.Rendering.DocumentObjectModel.Fields.BookmarkField(bookmarkName));
        }

        /// <summary>
        /// Hidden shapes are dropped; otherwise size, position, transform, geometry, fill and
        /// outline are copied by SetShapeProperties.
        /// </summary>
        External.Rendering.DocumentObjectModel.Shapes.Shape ConvertShape(Document.Drawing.Shape shape)
        {
            if (IsDrawingHidden(shape, documentConverter))
                return null;
            var exShape = new External.Rendering.DocumentObjectModel.Shapes.Shape();
            SetShapeProperties(shape, exShape);
            return exShape;
        }

        /// <summary>
        /// Builds the image element from an image source plus the picture's own crop, brightness
        /// and contrast. Hidden pictures give null. Every converted picture is also registered in
        /// the converter's image size cache.
        /// </summary>
        Image ConvertPicture(Picture picture)
        {
            if (IsDrawingHidden(picture, documentConverter))
                return null;

            // SVG pictures use a PNG substitute when rasterization is requested or no SVG factory
            // is registered. All other formats, and SVG in other cases, use the picture itself as
            // the image source.
            IImageSource imageSource = IsVectorPicture(picture) && (documentConverter.rasterizeVectorPictures || SvgDocumentFactory.CurrentFactory == null)
                                           ? RasterizedVectorPicture.Create(picture)
                                           : (IImageSource)picture;

            // DataKey, DataFormat, DataStream and Dpi come from the image source, which may be the
            // rasterized substitute, while Data always holds the original picture stream.
            var exPicture = new Image
            {
                DataKey = imageSource.DataKey,
                DataFormat = imageSource.DataFormat,
                DataStream = imageSource.DataStream,
                Dpi = imageSource.Dpi,

                Data = picture.PictureStream,
                CropLeft = picture.Crop.Left,
                CropTop = picture.Crop.Top,
                CropRight = picture.Crop.Right,
                CropBottom = picture.Crop.Bottom,
                Brightness = picture.Brightness,
                Contrast = picture.Contrast
            };

            if (picture.HasMetadata)
            {
                RalsaLin.Document.Drawing.DrawingMetadata metadata = picture.Metadata;
                exPicture.Title = metadata.Title;
                exPicture.Description = metadata.Description;
            }

            SetShapeProperties(picture, exPicture);

            documentConverter.ImageMaxSizeCache.Add(exPicture);

            return exPicture;
        }

        /// <summary>
        /// Only the SVG format counts as vector here, so other vector-like formats are never
        /// rasterized by this path.
        /// </summary>
        private static bool IsVectorPicture(Picture picture)
        {
            return picture.Format == PictureFormat.Svg;
        }

        /// <summary>
        /// Converts a text box: its text frame format, its block content (through blocksConverter),
        /// its shape properties, and for frames the automatic width and the outer margins. Hidden
        /// text boxes give null.
        /// </summary>
        TextFrame ConvertTextBox(TextBox textBox)
        {
            if (IsDrawingHidden(textBox, documentConverter))
                return null;
            // With UpdateTextBoxHeights set, the source text box's SetHeight is passed as
            // HeightSetter so the height computed during layout can be written back to the
            // document.
            var exTextBox = new TextFrame
            {
                Format =
                {
                    VerticalAlignment = DocumentConverterHelper.ConvertVerticalAlignment(textBox.TextBoxFormat.VerticalAlignment),
                    ResizeShapeToFitText = textBox.TextBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText,
                    TextDirection = DocumentConverterHelper.ConvertTextDirection(textBox.TextBoxFormat.TextDirection),
                    WrapTextInShape = textBox.TextBoxFormat.WrapText,
                    InternalMargin = DocumentConverterHelper.ConvertPadding(textBox.TextBoxFormat.InternalMargin),
                    DoNotRotateText = textBox.TextBoxFormat.DoNotRotateText,
                    FitTextHeight = textBox.TextBoxFormat.FitTextHeight,
                    PreciselyFitFontSize = textBox.ShapeType == ShapeType.TextPath 
                },
                HeightSetter = options.UpdateTextBoxHeights ? (Action<double>)textBox.SetHeight : null
            };

            // Block content is converted into the frame's element collection before shape
            // properties are set, so nested paragraphs are created while this text box is being
            // converted.
            blocksConverter(textBox.Blocks, exTextBox.Elements);

            SetShapeProperties(textBox, exTextBox);
            if (textBox.TextFrameFormat != null)
            {
                // A frame width of 0 marks the frame as sized to its content.
                if (textBox.TextFrameFormat.Width == 0)
                    exTextBox.IsWidthAuto = true;

                // A frame border spacing becomes an equal external margin on all four sides.
                int? border = textBox.TextFrameFormat.Border?.Space;
                if (border.HasValue)
                    exTextBox.Format.ExternalMargin = new External.Rendering.DocumentObjectModel.Padding(border.Value);

                double verticalPaddingPoint = textBox.TextFrameFormat.VerticalPaddingSpace;
                double horizontalPaddingPoint = textBox.TextFrameFormat.HorizontalPaddingSpace;

                // Frame padding is in twips and is added on top of any border spacing: for example
                // 144 twips vertical becomes 7.2 points added to the top and bottom margins.
                if (verticalPaddingPoint > 0 || horizontalPaddingPoint > 0)
                {
                    verticalPaddingPoint = LengthUnitConverter.Convert(verticalPaddingPoint, LengthUnit.Twip, LengthUnit.Point);
                    horizontalPaddingPoint = LengthUnitConverter.Convert(horizontalPaddingPoint, LengthUnit.Twip, LengthUnit.Point);

                    // Without a border spacing, Padding.None is the base the padding is added to.
                    External.Rendering.DocumentObjectModel.Padding shapePaddingValue = exTextBox.Format.ExternalMargin ?? External.Rendering.DocumentObjectModel.Padding.None;

                    exTextBox.Format.ExternalMargin = new External.Rendering.DocumentObjectModel.Padding(
                        shapePaddingValue.Left + horizontalPaddingPoint,
                        shapePaddingValue.Top + verticalPaddingPoint,
                        shapePaddingValue.Right + horizontalPaddingPoint,
                        shapePaddingValue.Bottom + verticalPaddingPoint);
                }
            }
            return exTextBox;
        }

        /// <summary>
        /// Flattening needs a floating layout with absolute horizontal and vertical positions and
        /// no rotation or flip in the whole group tree. Inline groups and relatively positioned
        /// groups are rasterized instead.
        /// </summary>
        bool CanGroupBeConvertedAsMultipleShapes(Document.Drawing.Group group)
        {
            var floatingLayout = group.Layout as FloatingLayout;
            if (floatingLayout == null || floatingLayout.HorizontalPosition.PositionType != HorizontalPositionType.Absolute || floatingLayout.VerticalPosition.PositionType != VerticalPositionType.Absolute)
                return false;

            if (!HasGroupSupportedTransform(group))
                return false;
            return true;
        }

        /// <summary>
        /// Recursive check: a group whose own transform or any descendant group's transform rotates
        /// or flips is rejected. Non-group elements are accepted whatever their own transform.
        /// </summary>
        static bool HasGroupSupportedTransform(Document.Drawing.DrawingElement element)
        {
            if (element is Document.Drawing.Group group)
            {
                Document.Drawing.Transform transform = group.Layout.Transform;
                if (transform.Rotation != 0 || transform.FlipVertical || transform.FlipHorizontal)
                    return false;
                if (group.DrawingsInternal.Any(child => !HasGroupSupportedTransform(child)))
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Yields one drawing per leaf of the group tree, depth first. Preserved elements are
        /// skipped, and each leaf is cloned with an absolute layout and the group fill resolved. A
        /// leaf that is hidden or fails to convert yields null, which AddDrawing ignores.
        /// </summary>
        IEnumerable<DrawingObject> ConvertGroupAsMultipleDrawings(RalsaLin.Document.Drawing.Group group)
        {
            foreach (var e in group.DrawingsInternal)
            {
                if (e is Document.Drawing.Group innerGroup)
                {
                    foreach (var drawing in ConvertGroupAsMultipleDrawings(innerGroup))
                        yield return drawing;
                }
                else if (!(e is Document.Drawing.PreservedDrawingElement))
                {
                    // The clone is changed instead of the document's element, so the source group
                    // stays as it was.
                    var transformed = e.Clone(true);
                    transformed.Layout = TransformToAbsoluteLayout(e);
                    // The fill comes from the leaf's direct parent group, not from the outermost
                    // group.
                    TransferFill(transformed, (Document.Drawing.Group)e.Parent);
                    yield return ConvertDrawing(transformed);
                }
            }
        }

        /// <summary>
        /// True when a rotation turns the shape by roughly a quarter or three quarters of a turn,
        /// after wrapping the angle into 0..360. For example, -90 becomes 270, which is true; 30 is
        /// false; 45 is true; 135 is false.
        /// </summary>
        static bool CausesRotationDimensionTwist(double rotation)
        {
            rotation %= 360;
            if (rotation < 0)
                rotation += 360;

            return rotation >= 45 && rotation < 135 || rotation >= 225 && rotation < 315;
        }

        /// <summary>
        /// Maps a box from a group's internal coordinate space into its parent's space, then
        /// repeats for each enclosing group up to the top. Each level scales by the group's size
        /// divided by the extent of its children's layout data, offsets by the children's origin
        /// and adds the group's position.
        /// </summary>
        static void Transform(Document.Drawing.Group parent, ref double left, ref double top, ref double width, ref double height, double relativeRotation)
        {
            if (parent == null)
                return;
            Document.FloatingLayout parentLayout = (Document.FloatingLayout)parent.Layout;

            // A layout-data extent of 0 gives a scale of 0 in that direction, so such boxes
            // collapse to zero size.
            var parentLayoutData = parent.DrawingsInternal.LayoutData;
            double parentLeft = parentLayoutData.Left;
            double parentTop = parentLayoutData.Top;
            double scaledWidth = parentLayoutData.Width > 0 ? parentLayout.Size.Width / parentLayoutData.Width : 0;
            double scaledHeight = parentLayoutData.Height > 0 ? parentLayout.Size.Height / parentLayoutData.Height : 0;

            // Example: layout data left 0 and width 1000, group width 100 and position 50; a child
            // at left 200 and width 300 maps to left 200*0.1+50 = 70 and width 30.
            left = left * scaledWidth - parentLeft * scaledWidth + parentLayout.HorizontalPosition.Value;
            top = top * scaledHeight - parentTop * scaledHeight + parentLayout.VerticalPosition.Value;
            // For a shape turned about 90 degrees its width runs along the group's vertical axis,
            // so the two scale factors are swapped. The offset keeps the box centre at
            // (left+width/2)*scaledWidth, where it would be without the swap.
            if (CausesRotationDimensionTwist(relativeRotation))
            {
                left += width / 2.0 * (scaledWidth - scaledHeight);
                top += height / 2.0 * (scaledHeight - scaledWidth);
                double t = scaledWidth;
                scaledWidth = scaledHeight;
                scaledHeight = t;
            }

            width *= scaledWidth;
            height *= scaledHeight;

            // At the next level up, the quarter-turn test uses this group's rotation, not the
            // leaf's.
            double parentRotation = ((Document.FloatingLayout)parent.Layout).Transform.Rotation;
            Transform(parent.Parent as Document.Drawing.Group, ref left, ref top, ref width, ref height, parentRotation);
        }

        /// <summary>
        /// Gives a grouped drawing a stand-alone floating layout equal in place and size to where
        /// the groups put it. The anchoring of the outermost group is kept, and positions are in
        /// points.
        /// </summary>
        static Document.FloatingLayout TransformToAbsoluteLayout(Document.Drawing.DrawingElement drawing)
        {
            var drawingFloatingLayout = (Document.FloatingLayout)drawing.Layout;
            // A drawing not directly inside a group keeps its own layout object unchanged.
            if (!(drawing.Parent is Document.Drawing.Group))
                return drawingFloatingLayout;
            double x = drawingFloatingLayout.HorizontalPosition.Value;
            double y = drawingFloatingLayout.VerticalPosition.Value;
            double w = drawingFloatingLayout.Size.Width;
            double h = drawingFloatingLayout.Size.Height;
            Transform((Document.Drawing.Group)drawing.Parent, ref x, ref y, ref w, ref h, drawingFloatingLayout.Transform.Rotation);

            // The anchor settings come from the outermost group, because the computed coordinates
            // are in that group's positioning space after the recursive transform.
            Document.Drawing.Group group = (Document.Drawing.Group)drawing.Parent;
            while (group.Parent is Document.Drawing.Group parent)
                group = parent;
            var groupFloatingLayout = (Document.FloatingLayout)group.Layout;
            // The outermost group's layout is cloned, so the source group is not modified, and
            // only position, size and the drawing's own transform are replaced.
            var resultLayout = (Document.FloatingLayout)groupFloatingLayout.Clone();
            resultLayout.HorizontalPosition = new HorizontalPosition(x, LengthUnit.Point, groupFloatingLayout.HorizontalPosition.RelativeTo);
            resultLayout.VerticalPosition = new VerticalPosition(y, LengthUnit.Point, groupFloatingLayout.VerticalPosition.RelativeTo);
            resultLayout.Size = new Size(w, h);
            resultLayout.Transform = drawingFloatingLayout.Transform.Clone();
            return resultLayout;
        }

        /// <summary>
        /// Multiplies the drawing's size by every enclosing group's size-to-children-extent ratio,
        /// up to the top group. For example, width 300 inside a group scaled 0.1 and then 2 becomes
        /// 60.
        /// </summary>
        static Size CalculateAbsoluteSize(Document.Drawing.DrawingElement drawing)
        {
            if (!(drawing.Parent is Document.Drawing.Group))
                return drawing.Layout.Size;

            double w = drawing.Layout.Size.Width;
            double h = drawing.Layout.Size.Height;

            var group = (Document.Drawing.Group)drawing.Parent;
            while (group != null)
            {
                var groupLayoutData = group.DrawingsInternal.LayoutData;
                double scaleWidth = groupLayoutData.Width > 0 ? group.Layout.Size.Width / groupLayoutData.Width : 0;
                double scaleHeight = groupLayoutData.Height > 0 ? group.Layout.Size.Height / groupLayoutData.Height : 0;
                w *= scaleWidth;
                h *= scaleHeight;
                group = group.Parent as Document.Drawing.Group;
            }
            return new Size(w, h);
        }

        /// <summary>
        /// Draws the group into a PNG by building a one-paragraph document containing the group's
        /// children, saving it as an image, and wrapping the stream as a picture that keeps the
        /// group's layout. Nested groups are rasterized first, recursively.
        /// </summary>
        Picture ConvertGroupToPicture(RalsaLin.Document.Drawing.Group group)
        {
            // The padding gives room for parts drawn outside the group's box; it shifts content
            // into the image and is added back when the picture is cropped.
            var padding = group.CalculateRenderingPadding();
            var groupDocument = FillDocumentWithShapes(group, padding);
            MemoryStream stream = SaveDocument(groupDocument);

            return CreatePicture(stream, group, paragraph.Document, padding);
        }

        /// <summary>
        /// Creates a document with the source document's settings and one section and paragraph,
        /// then places each child of the group with its position and size scaled to the group's
        /// absolute size and shifted by the padding.
        /// </summary>
        DocumentModel FillDocumentWithShapes(Document.Drawing.Group group, Padding padding)
        {
            // Settings are cloned separately and set on the new document, so the temporary
            // document draws with the same settings as the source.
            DocumentModel document = group.Document.Clone(false);
            document.Settings = group.Document.Settings.Clone();
            Paragraph paragraph = new Paragraph(document);
            document.Sections.Add(new Section(document, paragraph));
            Size absoluteSize = CalculateAbsoluteSize(group);
            foreach (var element in group.DrawingsInternal)
            {
                if (element is Document.Drawing.PreservedDrawingElement)
                    continue;
                Document.Drawing.DrawingElement newElement;
                // Nested groups become pictures so that only plain drawings are placed in the
                // temporary document.
                if (element is Document.Drawing.Group nestedGroup)
                {
                    newElement = ConvertGroupToPicture(nestedGroup);
                }
                else
                {
                    newElement = element.Clone(true);
                }
                var layout = (Document.FloatingLayout)newElement.Layout;
                var groupLayout = group.DrawingsInternal.LayoutData;
                double groupLeft = groupLayout.Left;
                double groupTop = groupLayout.Top;
                double scaleWidth = groupLayout.Width > 0 ? absoluteSize.Width / groupLayout.Width : 0;
                double scaleHeight = groupLayout.Height > 0 ? absoluteSize.Height / groupLayout.Height : 0;
                // Position and size are scaled from the group's child coordinate space by
                // absoluteSize divided by the layout-data extent; a zero extent collapses the
                // child to zero size.
                var left = (layout.HorizontalPosition.Value - groupLeft) * scaleWidth - groupLeft;
                var top = (layout.VerticalPosition.Value - groupTop) * scaleHeight - groupTop;
                var width = layout.Size.Width * scaleWidth;
                var height = layout.Size.Height * scaleHeight;
                layout.HorizontalPosition = new HorizontalPosition(left, LengthUnit.Point, layout.HorizontalPosition.RelativeTo);
                layout.VerticalPosition = new VerticalPosition(top, LengthUnit.Point, layout.VerticalPosition.RelativeTo);
                layout.Size = new Size(width, height);
                // MoveLayout anchors the element to the page after shifting it, so the image
                // content starts at the padding offset from the page corner.
                MoveLayout(layout, padding.Left, padding.Top);
                TransferFill(newElement, group);
                // The element is imported into the temporary document, so the clone or nested
                // picture belongs to that document.
                paragraph.Inlines.Add(document.Import(newElement, true));
            }
            return document;
        }

        /// <summary>
        /// Renders the document to PNG in memory and rewinds the stream so readers start at the
        /// first byte.
        /// </summary>
        MemoryStream SaveDocument(DocumentModel document)
        {
            MemoryStream stream = new MemoryStream();
            document.Save(stream, new ImageSaveOptions { Format = ImageSaveFormat.Png });
            // Without the rewind, a later read of the stream would start at its end and find no
            // data.
            stream.Position = 0;
            return stream;
        }

        /// <summary>
        /// Wraps the rendered image as a picture with the group's layout and a crop that keeps only
        /// the top-left area of size group plus padding. The constants are converted from pixels to
        /// points first.
        /// </summary>
        Picture CreatePicture(MemoryStream stream, Document.Drawing.Group group, DocumentModel document, Padding padding)
        {
            const double widthOfA4InPoint = 793.0;
            const double heightOfA4InPoint = 1122.0;
            double widthInPoint = LengthUnitConverter.Convert(widthOfA4InPoint, LengthUnit.Pixel, LengthUnit.Point);
            double heightInPoint = LengthUnitConverter.Convert(heightOfA4InPoint, LengthUnit.Pixel, LengthUnit.Point);
            Size absoluteSize = CalculateAbsoluteSize(group);
            double width = absoluteSize.Width + padding.Left + padding.Right;
            double height = absoluteSize.Height + padding.Top + padding.Bottom;

            // The layout is cloned so the picture does not share layout state with the group, and
            // its relative size is cleared so the picture keeps the group's absolute size.
            Layout resultLayout = (Layout)group.Layout.Clone();
            resultLayout.RelativeSize = null;

            // Crop is relative: with a page width of 600 and a needed width of 150, three quarters
            // are cut from the right; the bottom is cut the same way from the heights.
            return new Picture(document, stream, PictureFormat.Png, resultLayout)
            {
                cropValue = new RelativePadding(0, 0, (widthInPoint - width) / widthInPoint, (heightInPoint - height) / heightInPoint)
            };
        }

        /// <summary>
        /// A shape or group whose fill is GroupFill gets a clone of the parent group's fill, so it
        /// keeps that appearance once it is moved out of the group. Other elements and other fill
        /// types are left as they are.
        /// </summary>
        static void TransferFill(Document.Drawing.DrawingElement drawingElement, Document.Drawing.Group parent)
        {
            if (drawingElement is Document.Drawing.Shape shape && shape.Fill.BrushType == BrushType.GroupFill)
                shape.Fill = parent.Fill.Clone();
            else if (drawingElement is Document.Drawing.Group inGroup && inGroup.Fill.BrushType == BrushType.GroupFill)
                inGroup.Fill = parent.Fill.Clone();
        }

        /// <summary>
        /// The chart is turned into a PNG stream by the spreadsheet utility, and a null result
        /// produces no image. The same stream serves as key, data stream and data, and the image
        /// gets drawing properties but no shape geometry.
        /// </summary>
        Image ConvertChart(Chart chart)
        {
            MemoryStream imageStream = SpreadsheetUtility.ConvertChart(chart);
            if (imageStream == null)
                return null;

            var exImage = new Image
            {
                DataKey = imageStream,
                DataFormat = ImageFormat.Png,
                DataStream = imageStream,
                Data = imageStream,
            };

            if (chart.HasMetadata)
            {
                RalsaLin.Document.Drawing.DrawingMetadata metadata = chart.Metadata;
                exImage.Title = metadata.Title;
                exImage.Description = metadata.Description;
            }

            SetDrawingProperties(chart, exImage);
            documentConverter.ImageMaxSizeCache.Add(exImage);
            return exImage;
        }

        /// <summary>
        /// Shifts a floating layout by x and y points and re-anchors both axes to the page,
        /// dropping the previous anchors.
        /// </summary>
        static void MoveLayout(Document.FloatingLayout floatingLayout, double x, double y)
        {
            floatingLayout.HorizontalPosition = new HorizontalPosition(floatingLayout.HorizontalPosition.Value + x, LengthUnit.Point, HorizontalPositionAnchor.Page);
            floatingLayout.VerticalPosition = new VerticalPosition(floatingLayout.VerticalPosition.Value + y, LengthUnit.Point, VerticalPositionAnchor.Page);
        }

        /// <summary>
        /// A drawing is hidden when its metadata or character format says so, or when it floats
        /// inside a table with LayoutInCell off and its wrapping and anchoring cannot be placed
        /// outside the cell.
        /// </summary>
        static bool IsDrawingHidden(Document.Drawing.DrawingElement drawingElement, DocumentConverter documentConverter)
        {
            if ((drawingElement.HasMetadata && drawingElement.Metadata.Hidden) || drawingElement.CharacterFormat.Hidden)
                return true;

            if (documentConverter.IsUnderTable && drawingElement.Layout.IsFloating && drawingElement.Layout is FloatingLayout floatingLayout && !floatingLayout.LayoutInCell && !IsLayoutOutsideCellSupported(floatingLayout, documentConverter))
                return true;

            return false;
        }

        /// <summary>
        /// Only Square and Tight wrapping can be placed outside a cell. For those, margin, column
        /// or corner anchors are allowed only in the first cell; any other anchor combination is
        /// allowed.
        /// </summary>
        private static bool IsLayoutOutsideCellSupported(FloatingLayout floatingLayout, DocumentConverter documentConverter)
        {
            switch (floatingLayout.WrappingStyle)
            {
                case TextWrappingStyle.Square:
                case TextWrappingStyle.Tight:
                    // The horizontal anchor is checked first, and when it matches its answer is
                    // final, so the vertical anchor is checked only when the horizontal one is not
                    // in the list.
                    switch (floatingLayout.HorizontalPosition.RelativeTo)
                    {
                        case HorizontalPositionAnchor.LeftMargin:
                        case HorizontalPositionAnchor.Column:
                        case HorizontalPositionAnchor.TopLeftCorner:
                            return documentConverter.IsUnderFirstCell;
                    }
                    switch (floatingLayout.VerticalPosition.RelativeTo)
                    {
                        case VerticalPositionAnchor.TopMargin:
                        case VerticalPositionAnchor.Paragraph:
                        case VerticalPositionAnchor.TopLeftCorner:
                            return documentConverter.IsUnderFirstCell;
                    }
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Copies size, floating position, rotation and flips, and a link from a surrounding
        /// hyperlink, to the external drawing.
        /// </summary>
        void SetDrawingProperties(Document.Drawing.DrawingElement source, DrawingObject destination)
        {
            Size sz = source.RenderSize;
            // A NaN height, for example from an automatic size not yet computed, becomes 0, while
            // the width is used as it is.
            destination.Size = new RalsaLin.Drawing.Size(sz.Width, double.IsNaN(sz.Height) ? 0 : sz.Height);
            if (source.Layout.IsFloating)
            {
                // nextDrawingIndex is called only for floating drawings, so inline drawings do not
                // use up indexes.
                destination.Location = DocumentConverterHelper.ConvertFloatingLayout((FloatingLayout)source.Layout, nextDrawingIndex(), documentConverter.IsUnderTable);
            }

            Document.Drawing.Transform srcTr = source.Layout.Transform;
            if (srcTr != null)
            {
                destination.Transform.Rotation = srcTr.Rotation;
                destination.Transform.FlipHorizontal = srcTr.FlipHorizontal;
                destination.Transform.FlipVertical = srcTr.FlipVertical;
            }

            // Only a direct Hyperlink parent counts, and AddHyperlinkToDrawingObject attaches it
            // only to floating drawings.
            var hyperlink = source.Parent as Hyperlink;
            AddHyperlinkToDrawingObject(destination, hyperlink);
        }

        /// <summary>
        /// Shape setup for shapes, pictures and text boxes: shared drawing properties, a geometry
        /// factory, and resolved fill and outline.
        /// </summary>
        void SetShapeProperties(Document.Drawing.Shape source, External.Rendering.DocumentObjectModel.Shapes.Shape destination)
        {
            SetDrawingProperties(source, destination);

            // The geometry provider is created through a lambda, so it is built only when the
            // external shape asks for it.
            destination.SetGeometryProvider(() => CreateGeometryProvider(source));

            destination.Fill = DocumentConverterHelper.ConvertFill(source.ResolvedFill);

            // TextPath shapes get no outline from the source.
            if (source.ShapeType != ShapeType.TextPath)
            {
                destination.Outline = DocumentConverterHelper.ConvertOutline(source.ResolvedOutline);
            }

            // A line with an arrowhead and no fill takes its fill from the outline colour, so the
            // arrowheads are filled with the line colour.
            if (destination.Fill.IsEmpty)
            {
                if (source.ShapeType == ShapeType.Line && (source.HeadEnd != null || source.TailEnd != null))
                    destination.Fill = destination.Outline.Color;
            }

            destination.IsHorizontalRule = source.HorizontalRule;
        }

        /// <summary>
        /// Maps a shape type to a geometry calculator built with the shape's adjust values; several
        /// types share a calculator, for example Diamond and FlowchartDecision.
        /// </summary>
        public static GeometryProvider CreateGeometryProvider(Document.Drawing.Shape shape)
        {
            var adjustValues = shape.AdjustValues;

            switch (shape.ShapeType)
            {
                case ShapeType.Rectangle:
                case ShapeType.FlowchartProcess:
                case ShapeType.TextPath:
                    return new GeometryProvider(new RectangleGeometryCalculator(adjustValues));

                case ShapeType.Line:
                    return new GeometryProvider(new LineGeometryCalculator(adjustValues)
                    {
                        HeadEnd = DocumentConverterHelper.ConvertLineEnd(shape, shape.HeadEnd),
                        TailEnd = DocumentConverterHelper.ConvertLineEnd(shape, shape.TailEnd),
                    });

                case ShapeType.Oval:
                    return new GeometryProvider(new OvalGeometryCalculator(adjustValues));

                case ShapeType.RoundedRectangle:
                    return new GeometryProvider(new RoundedRectangleCalculator(adjustValues));

                case ShapeType.RoundSingleCornerRectangle:
                    return new GeometryProvider(new SingleCornerRoundedRectangleCalculator(adjustValues));

                case ShapeType.RoundDiagonalCornerRectangle:
                    return new GeometryProvider(new DiagonalCornersRoundedRectangleCalculator(adjustValues));

                case ShapeType.RoundSameSideCornerRectangle:
                    return new GeometryProvider(new TopCornersRoundedRectangleCalculator(adjustValues));

                case ShapeType.RightArrow:
                    return new GeometryProvider(new RightArrowGeometryCalculator(adjustValues));

                case ShapeType.DownArrow:
                    return new GeometryProvider(new DownArrowGeometryCalculator(adjustValues));

                case ShapeType.LeftArrow:
                    return new GeometryProvider(new LeftArrowGeometryCalculator(adjustValues));

                case ShapeType.UpArrow:
                    return new GeometryProvider(new UpArrowGeometryCalculator(adjustValues));

                case ShapeType.LeftRightArrow:
                    return new GeometryProvider(new LeftRightArrowGeometryCalculator(adjustValues));

                case ShapeType.UpDownArrow:
                    return new GeometryProvider(new UpDownArrowGeometryCalculator(adjustValues));

                case ShapeType.RectangularCallout:
                    return new GeometryProvider(new RectangleCalloutGeometryCalculator(adjustValues));

                case ShapeType.RoundedRectangularCallout:
                    return new GeometryProvider(new RoundedRectangleCalloutGeometryCalculator(adjustValues));

                case ShapeType.OvalCallout:
                    return new GeometryProvider(new OvalCalloutGeometryCalculator(adjustValues));

                case ShapeType.PentagonArrow:
                    return new GeometryProvider(new PentagonArrowGeometryCalculator(adjustValues));

                case ShapeType.IsoscelesTriangle:
                    return new GeometryProvider(new IsoscelesTriangleGeometryCalculator(adjustValues));

                case ShapeType.RightTriangle:
                    return new GeometryProvider(new RightTriangleGeometryCalculator(adjustValues));

                case ShapeType.Parallelogram:
                    return new GeometryProvider(new ParallelogramGeometryCalculator(adjustValues));

                case ShapeType.Trapezoid:
                    return new GeometryProvider(new TrapezoidGeometryCalculator(adjustValues));

                case ShapeType.Diamond:
                case ShapeType.FlowchartDecision:
                    return new GeometryProvider(new DiamondGeometryCalculator(adjustValues));

                case ShapeType.SnipSingleCornerRectangle:
                    return new GeometryProvider(new SnipSingleCornerRectangleGeometryCalculator(adjustValues));

                case ShapeType.SnipSameSideCornerRectangle:
                    return new GeometryProvider(new SnipSameSideCornerRectangleGeometryCalculator(adjustValues));

                case ShapeType.SnipDiagonalCornerRectangle:
                    return new GeometryProvider(new SnipDiagonalCornerRectangleGeometryCalculator(adjustValues));

                case ShapeType.Pentagon:
                    return new GeometryProvider(new RegularPentagonGeometryCalculator(adjustValues));

                case ShapeType.Hexagon:
                    return new GeometryProvider(new HexagonGeometryCalculator(adjustValues));

                case ShapeType.Octagon:
                    return new GeometryProvider(new OctagonGeometryCalculator(adjustValues));

                case ShapeType.FlowchartManualInput:
                    return new GeometryProvider(new FlowchartManualInputGeometryCalculator(adjustValues));

                // Any type not listed gets the not-supported calculator instead of an exception,
                // so conversion goes on.
                default:
                    return new GeometryProvider(new NotSupportedGeometryCalculator(adjustValues));
            }
        }

        /// <summary>
        /// Floating drawings carry their own hyperlink object, built from the source link's type,
        /// address and screen tip.
        /// </summary>
        static void AddHyperlinkToDrawingObject(DrawingObject drawingObject, Hyperlink hyperlink)
        {
            if (hyperlink != null && drawingObject.IsFloating)
                drawingObject.Hyperlink = CreateHyperlink(hyperlink);
        }

        void AddRun(Run run)
        {
            AddText(run.Text, run.CharacterFormat);
        }

        /// <summary>
        /// Adds text with the given format after applying revision and TOC rules. The text is split
        /// into script parts, and small caps and all caps are applied as it goes.
        /// </summary>
        private void AddText(string value, CharacterFormat charFormat)
        {
            // Null or empty text is not counted, so an empty run does not affect the
            // hidden-paragraph comparison.
            if (String.IsNullOrEmpty(value))
                return;

            inlineCount++;

            CharacterFormat format = GetEffectiveCharacterFormat(charFormat);
            // Hidden text is counted in both counters but adds no element.
            if (format.Hidden)
            {
                hiddenInlineCount++;
                return;
            }

            foreach (var keyValue in GetTextParts(value, format))
            {
                string text = keyValue.Key;
                Font font = keyValue.Value;
                // Small caps takes precedence: AllCaps is not applied to that text, and the
                // small-caps routine uppercases only its lowercase segments.
                if (format.SmallCaps)
                {
                    AddSmallCapsText(text, font, format.RightToLeft);
                }
                else
                {
                    // Invariant uppercasing is used, so the result does not depend on the current
                    // culture.
                    if (format.AllCaps)
                        text = text.ToUpperInvariant();
                    AddFormattedText(text, font, format.RightToLeft);
                }

            }
        }

        /// <summary>
        /// Returns string parts (substrings) of a run which contains the same scripts.
        /// e.g. Simple example: 'Hello Árvíztűrő tükörfúrógép' runs up in two parts: 'Hello ' and 'Árvíztűrő tükörfúrógép'
        /// </summary>
        /// <returns>KeyValuePair object list, KeyValuePair(string, External.Rendering.DocumentObjectModel.Font)</returns>
        IEnumerable<KeyValuePair<string, Font>> GetTextParts(string text, CharacterFormat format)
        {
            // The parts come from a lazy iterator that reuses the shared buffer, so each part must
            // be consumed before the next is requested, as the caller's foreach does.
            sb.Length = 0;
            var fonts = new Fonts(format, this);
            CharCategory currCharCategory = CharCategory.Ascii;

            for (int i = 0; i < text.Length;)
            {
                char c = text[i];
                var isSurrogatePair = char.IsHighSurrogate(c);
                // A high surrogate is classed as HAnsi without a table lookup and is always kept
                // together with the next char, so a pair is never split between parts.
                var newCharCategory = isSurrogatePair
                    ? CharCategory.HAnsi
                    : UnicodeClassificationTable.GetCharCategory(c, format.FontRenderingOptions);

                // A part ends where the category changes, and its font is chosen by category with
                // the part's first code point as test character. For example, categories A, A, B,
                // A give three parts: the first two characters, the third, and the fourth.
                if (newCharCategory != currCharCategory && sb.Length > 0) // category is changed
                {
                    yield return new KeyValuePair<string, Font>(sb.ToString(), fonts.GetFont(currCharCategory, sb.GetUtf32(0)));
                    sb.Length = 0;
                }

                currCharCategory = newCharCategory;

                if (isSurrogatePair)
                {
                    sb.Append(c);
                    sb.Append(text[i + 1]);
                    i += 2;
                }
                else
                {
                    sb.Append(c);
                    i++;
                }
            }

            // return final item
            if (sb.Length > 0)
            {
                yield return new KeyValuePair<string, Font>(sb.ToString(), fonts.GetFont(currCharCategory, sb.GetUtf32(0)));
            }
        }

        /// <summary>
        /// Returns the character format to render with. A revision colour or effect is applied to a
        /// copy when a visible revision affects the inline or a formatting revision is shown.
        /// Inside a table-of-contents hyperlink, the Hyperlink character style is replaced by its
        /// base style.
        /// </summary>
        CharacterFormat GetEffectiveCharacterFormat(CharacterFormat format)
        {
            // Finds the inline that owns this format; formats not owned by an inline give null,
            // and only the format-revision rule can then apply.
            Inline inline = ((IFontsDataProvider)format).Provider as Inline;
            Revision inlineRevision = GetApplicableInlineRevision(inline);

            if (inline != null && inlineRevision != null || format.FormatRevision != null && (RevisionOptions.ShowRevisions & ShowRevisionType.Formatting) != 0)
            {
                // A new Run with the same ParentCollection and a cloned data item supplies a
                // format that resolves in the inline's context, so revision changes go to the
                // clone and not to the document.
                if (inline != null)
                {
                    Run run = new Run(inline.Document) { ParentCollection = inline.ParentCollection };
                    ((IFlyweightProvider<CharacterFormatData>)run).Item = format.Data.Clone();
                    format = run.CharacterFormat;
                }
                else
                {
                    format = format.Clone();
                }

                if (inlineRevision != null)
                    ApplyRevisionFormat(format, inlineRevision.RevisionType);

                if (format.FormatRevision != null && paragraph.Document.RevisionOptions.ShowFormatting)
                    ApplyRevisionFormat(format, RevisionType.FormatChange);
            }

            // Only for hyperlinks inside a table of contents: text styled with the Hyperlink
            // character style renders in that style's base style.
            if (isUnderToc && isUnderHyperlink)
            {
                CharacterStyle charStyle = format.Style;
                if (charStyle != null && charStyle.Name == "Hyperlink")
                {
                    if (inline != null)
                    {
                        CharacterFormatData characterFormatData = format.Data.Clone();
                        characterFormatData.Style = charStyle.BaseStyle;
                        Run run = new Run(inline.Document) { ParentCollection = inline.ParentCollection };
                        ((IFlyweightProvider<CharacterFormatData>)run).Item = characterFormatData;
                        return run.CharacterFormat;
                    }
                    // Without an owning inline, the base style's format is used, or the document
                    // default when there is no base style.
                    return charStyle.BaseStyle?.CharacterFormat ?? format.Document.DefaultCharacterFormat;
                }
            }

            return format;
        }

        /// <summary>
        /// Finds the revision that governs an inline: its own, or else that of the nearest ancestor
        /// inline that has one. It returns null when none is found or when ShowRevisions does not
        /// include that revision type.
        /// </summary>
        Revision GetApplicableInlineRevision(Inline inline)
        {
            if (inline == null)
                return null;
            Revision revision = inline.Revision;
            Element parent = inline;
            // The loop stops as soon as a revision is found; an element that is not an Inline,
            // such as a paragraph, is passed over and the search goes on to its parent.
            while (revision == null && parent != null)
            {
                if (parent is Inline parentInline && parentInline.Revision != null)
                    revision = parentInline.Revision;
                else
                    parent = parent.Parent;
            }
            if (revision == null)
                return null;
            if ((RevisionOptions.ShowRevisions & RevisionOptions.ConvertRevisionType(revision.RevisionType)) == 0)
                return null;
            return revision;
        }

        /// <summary>
        /// Applies the colour and effect configured for a revision type to the given format. The
        /// colour is applied only when the effect is not None.
        /// </summary>
        void ApplyRevisionFormat(CharacterFormat characterFormat, RevisionType revisionType)
        {
            var options = paragraph.Document.RevisionOptions;
            RevisionColor color = options.GetColor(revisionType);
            RevisionTextEffect textEffect = options.GetTextEffect(revisionType);
            if (textEffect != RevisionTextEffect.None)
                characterFormat.FontColor = RevisionOptions.ConvertRevisionColor(color);

            RevisionOptions.ApplyRevisionEffect(characterFormat, textEffect);
        }

        /// <summary>
        /// Splits text by the fonts the fallback resolver picks for its characters, given the
        /// requested font name and style. Each piece gets a font with the resolved name, stored in
        /// fontsStorage unless it is the original font instance.
        /// </summary>
        void AddFormattedText(string text, Font font, bool isRtl)
        {
            var formattedTexts = typefaceCache.FallbackResolver.ResolveTextFonts(text, font.Name, font.Italic, font.Bold);
            foreach (var kvp in formattedTexts)
            {
                var fontWithName = font.Clone(kvp.Value);
                // Fonts taken from fontsStorage let adjacent pieces with equal fonts merge into
                // the same FormattedText in AddExParaElement.
                AddFormattedTextInternal(kvp.Key, !ReferenceEquals(fontWithName, font) ? fontsStorage.Add(fontWithName) : font, isRtl);
            }
        }

        /// <summary>
        /// The text is cut into break-opportunity pieces and appended under one font and direction.
        /// </summary>
        void AddFormattedTextInternal(string text, Font font, bool isRtl)
        {
            AddExParaElement(font, isRtl, SplitText(text, font));
        }

        /// <summary>
        /// Splits text into runs of uppercase and lowercase letters. Uppercase runs keep the font,
        /// and lowercase runs are uppercased at 0.8 times the size. For example, "Hello" at size 12
        /// gives "H" at 12 and "ELLO" at 9.6. Non-letters stay with the current run.
        /// </summary>
        void AddSmallCapsText(string text, Font font, bool isRtl)
        {
            int index = 0, length = 0;
            bool isCurrUpper = true;
            foreach (char c in text)
            {
                if (char.IsLetter(c))
                {
                    bool isUpper = char.IsUpper(c);

                    //Init: Last indexed char of preceding upper, lower, upper... sequence type (caps == 1st char of current run instance)
                    if (length == 0)
                        isCurrUpper = isUpper;

                    else if (isUpper != isCurrUpper)
                    {
                        // A case change after at least one character ends the current segment, and
                        // a new one starts at the letter that changed case.
                        AddSmallCapsText(text, index, length, font, isCurrUpper, isRtl);
                        isCurrUpper = isUpper;
                        index += length;
                        length = 0;
                    }
                }
                length++;
            }
            // The last segment is always emitted, even if it holds only non-letters; its case flag
            // is then the initial true unless a letter set it.
            AddSmallCapsText(text, index, length, font, isCurrUpper, isRtl);
        }

        void AddSmallCapsText(string text, int startIndex, int length, Font font, bool isUpperText, bool isRtl)
        {
            Font fontToUse;
            string substring = text.Substring(startIndex, length);
            if (isUpperText)
            {
                fontToUse = font;
            }
            else
            {
                // The smaller font is stored in fontsStorage so identical lowercase segments share
                // one Font instance.
                fontToUse = fontsStorage.Add(font.Clone(0.8 * font.Size));
                substring = substring.ToUpperInvariant();
            }
            AddFormattedText(substring, fontToUse, isRtl);
        }

        /// <summary>
        /// Goes through a field's instruction inlines depth first, and for each nested page-related
        /// field adds a numeric field element carrying that field's character formatting. Nested
        /// page-related fields without formatting produce nothing here.
        /// </summary>
        void AddInstructionPageRelatedFieldsRecursively(Field parent)
        {
            foreach (Inline currInline in parent.InstructionInlines)
            {
                Field currField = currInline as Field;
                if (currField != null)
                {
                    AddInstructionPageRelatedFieldsRecursively(currField);
                    // Children are handled before their parent check, so deeper page-related
                    // fields are emitted before the ones that contain them.
                    if (FieldResolver.IsExternalPageRelated(currField.FieldType))
                    {
                        NumericFieldBase exField = DocumentConverterHelper.Convert(currField, options.UpdateFields, sequentialFieldResolver);
                        CharacterFormat format = FieldResolver.GetCharacterFormatting(currField);

                        if (format.Data != currField.Document.FormatCache.EmptyCharacterFormatData)
                        {
                            AddExParaElement(DocumentConverterHelper.Convert(format, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver), exField);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Converts a field into the elements of its result. Bookmarks inside its instruction come
        /// first, then (when fields are updated) page-related fields nested in the instruction,
        /// then the field's own output according to its type.
        /// </summary>
        void AddField(Field field)
        {
            // Only bookmark starts directly in the instruction inlines are emitted; deeper ones
            // are not searched.
            foreach (var innerInline in field.InstructionInlines)
            {
                if (innerInline.ElementType == ElementType.BookmarkStart)
                {
                    AddBookmarkField(((BookmarkStart)innerInline).Name);
                }
            }

            if (options.UpdateFields)
            {
                AddInstructionPageRelatedFieldsRecursively(field);
            }

            // Barcode fields render only as a barcode drawing, or as nothing when their switches
            // are not valid.
            if (field.FieldType == FieldType.DisplayBarcode)
            {
                AddBarcode(field);
                return;
            }

            // Page-related fields and sequence numbers become numeric field elements evaluated by
            // the external layout. A font is attached only when the field has formatting that
            // differs from the empty format data.
            if (FieldResolver.IsExternalPageRelated(field.FieldType) || field.FieldType == FieldType.Seq)
            {
                NumericFieldBase exField = DocumentConverterHelper.Convert(field, options.UpdateFields, sequentialFieldResolver);
                CharacterFormat format = FieldResolver.GetCharacterFormatting(field);

                if (format.Data != field.Document.FormatCache.EmptyCharacterFormatData)
                {
                    AddExParaElement(DocumentConverterHelper.Convert(format, CharCategory.Ascii, fontsStorage, typefaceCache.FallbackResolver), exField);
                }
                else
                {
                    AddExParaElement(exField);
                }
                return;
            }

            // ListNum results are produced from the list item data and converted like other
            // inlines.
            if (field.FieldType == FieldType.ListNum)
            {
                // int.MaxValue is only a placeholder index; with paragraphInlines false the merge
                // logic that would read it is not reached.
                int i = int.MaxValue;
                ConvertAndAdd(field.GetResultInlines(listItems), false, false, ref i);
                return;
            }

            // A Set field is evaluated for its side effects and produces no visible output.
            if (field.FieldType == FieldType.Set)
            {
                field.Update();
                return;
            }

            int paragraphIndex = int.MaxValue;

            IEnumerable<Inline> resultInlines;
            // Locked fields keep their stored result. Updatable fields are recalculated and their
            // new result used. Other fields are resolved by FieldResolver without changing the
            // stored result.
            if (field.IsLocked)
            {
                resultInlines = field.ResultInlines;
            }
            else if (FieldResolver.IsUpdatableField(field.FieldType))
            {
                field.Update();
                resultInlines = field.ResultInlines;
            }
            else
            {
                resultInlines = FieldResolver.Resolve(field);
            }

            ConvertAndAdd(resultInlines, false, false, ref paragraphIndex);
        }

        /// <summary>
        /// A barcode built from the field's switches is added as an inline drawing; invalid
        /// switches add nothing.
        /// </summary>
        void AddBarcode(Field field)
        {
            var barcode = Convert(field);
            if (barcode != null)
            {
                AddDrawing(barcode);
            }
        }

        /// <summary>
        /// Per-format font cache that creates fonts for the Ascii, EastAsian and HAnsi categories
        /// lazily, one field each. Being a struct, it caches only inside the variable holding it,
        /// so copies do not share created fonts.
        /// </summary>
        private struct Fonts
        {
            readonly CharacterFormat format;
            readonly ParagraphConverter paragraphConverter;
            Font asciiFont;
            Font eastAsianFont;
            Font hAnsiFont;

            public Fonts(CharacterFormat format, ParagraphConverter paragraphConverter)
            {
                this.format = format;
                this.paragraphConverter = paragraphConverter;
                asciiFont = null;
                eastAsianFont = null;
                hAnsiFont = null;
            }

            /// <summary>
            /// Categories other than EastAsian and HAnsi all use the Ascii slot.
            /// </summary>
            public Font GetFont(CharCategory category, int testChar)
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

            /// <summary>
            /// The test character matters only on the first request for a category; later requests
            /// get the cached font whatever character they pass.
            /// </summary>
            Font GetFont(ref Font fontField, CharCategory category, int testChar)
            {
                if (fontField == null)
                {
                    fontField = DocumentConverterHelper.Convert(format, category, paragraphConverter.fontsStorage, paragraphConverter.typefaceCache.FallbackResolver, testChar);
                }
                return fontField;
            }
        }

        /// <summary>
        /// Builds a barcode from the field instruction's switches: the first argument is the data
        /// and the second the type name. Fewer than two switches or an unknown type give null.
        /// Known option switches then override the defaults.
        /// </summary>
        public static Barcode Convert(Field field)
        {
            List<FieldSwitch> switches = FieldSwitch.Parse(field.GetInstructionText()).ToList();
            if (switches.Count < 2)
                return null;
            var barcode = new Barcode { Data = switches[0].FieldArgument };
            BarcodeType? typeNullable = ConvertBarcodeType(switches[1].FieldArgument);
            if (typeNullable == null)
                return null;
            barcode.BarcodeType = typeNullable.Value;
            // Defaults used when no h or q switch is given or its value does not parse.
            barcode.Height = 83;
            barcode.QrErrorCorrectionLevel = 3;
            // All switches are scanned, including the first two; an unparsable argument leaves
            // that option at its current value.
            foreach (FieldSwitch fieldSwitch in switches)
            {
                switch (fieldSwitch.FieldSwitchCharacter)
                {
                    case "h":
                        double height;
                        // The height argument is in twips: 1440 becomes 72 points.
                        if (double.TryParse(fieldSwitch.FieldArgument, out height))
                            barcode.Height = LengthUnitConverter.Convert(height, LengthUnit.Twip, LengthUnit.Point);
                        break;
                    case "s":
                        double scaling;
                        if (double.TryParse(fieldSwitch.FieldArgument, out scaling))
                            barcode.Scaling = scaling;
                        break;
                    case "q":
                        int errorCorrectionLevel;
                        if (int.TryParse(fieldSwitch.FieldArgument, out errorCorrectionLevel))
                            barcode.QrErrorCorrectionLevel = errorCorrectionLevel;
                        break;
                    case "f":
                        RalsaLin.Drawing.Color fgColor;
                        if (TryParseBarcodeColor(fieldSwitch.FieldArgument, out fgColor))
                            barcode.ForegroundColor = fgColor;
                        break;
                    case "b":
                        RalsaLin.Drawing.Color bgColor;
                        if (TryParseBarcodeColor(fieldSwitch.FieldArgument, out bgColor))
                            barcode.BackgroundColor = bgColor;
                        break;
                    case "t":
                        barcode.DisplayText = true;
                        break;
                    case "d":
                        barcode.AddStartStopCharacters = true;
                        break;
                }
            }
            return barcode;
        }

        /// <summary>
        /// Parses a hex colour with an optional "0x" prefix, invariant culture. For example,
        /// "FF0000" gives 0xFF0000, and the constructor receives 255 followed by bytes 0x00, 0x00
        /// and 0xFF. Any other text gives false and the default colour.
        /// </summary>
        static bool TryParseBarcodeColor(string colorString, out RalsaLin.Drawing.Color color)
        {
            if (colorString.StartsWith("0x"))
                colorString = colorString.Substring(2);
            int colorValue;
            // Values wider than 24 bits keep only their low three bytes through the byte casts.
            if (int.TryParse(colorString, System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, out colorValue))
            {
                // Byte order is BGR, Color class constructor expects RGB
                color = new RalsaLin.Drawing.Color(255, (byte)colorValue, (byte)(colorValue >> 8), (byte)(colorValue >> 16));
                return true;
            }
            color = default(RalsaLin.Drawing.Color);
            return false;
        }

        /// <summary>
        /// Case-insensitive mapping from barcode type names to barcode types; two names map to
        /// ITF14, and any other name returns null.
        /// </summary>
        static BarcodeType? ConvertBarcodeType(string type)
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
            }
            return null;
        }

        /// <summary>
        /// Maps a special character to a symbol, break, note mark or separator text. Character
        /// types not handled here throw.
        /// </summary>
        void AddSpecialCharacter(SpecialCharacter specialChar)
        {
            switch (specialChar.CharacterType)
            {
                case SpecialCharacterType.Tab:
                    // Tabs carry a font from their effective character format, so their width and
                    // underline follow the text around them; line breaks and carriage returns get
                    // no font.
                    AddSpecialChar(External.Rendering.DocumentObjectModel.SymbolName.Tab, specialChar.CharacterFormat);
                    break;
                case SpecialCharacterType.LineBreak:
                    AddSpecialChar(External.Rendering.DocumentObjectModel.SymbolName.LineBreak);
                    break;
                case SpecialCharacterType.PageBreak:
                case SpecialCharacterType.ColumnBreak:
                    AddBreak(specialChar.CharacterType == SpecialCharacterType.PageBreak, specialChar.Parent);
                    break;
                case SpecialCharacterType.NoteMark:
                    // The note mark text comes from the note rendering context and is added as
                    // ordinary text with the character's format.
                    AddText(noteContext.CurrentNoteMark, specialChar.CharacterFormat);
                    break;
                case SpecialCharacterType.Separator:
                case SpecialCharacterType.ContinuationSeparator:
                    // Separators are drawn as a fixed dash string at size 11 on a cloned format,
                    // so the source format keeps its own size.
                    CharacterFormat format = specialChar.CharacterFormat.Clone();
                    format.Size = 11.0;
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
        /// Ends the current external paragraph with a page or column break. The following inlines
        /// go into a new paragraph, because the target is cleared.
        /// </summary>
        void AddBreak(bool isPageBreak, Element parent)
        {
            // Breaks are dropped when the current block target is a table.
            if (exBlockElements != null && exBlockElements.Container is Table)
            {
                return;
            }

            Paragraph parentParagraph = parent.ElementType == ElementType.Paragraph ? (Paragraph)parent : null;

            // If the current external paragraph is the last block, holds only a list tab, and
            // belongs to a list paragraph, it is removed together with its list entry. The
            // numbering then goes to the paragraph opened after the break instead of being left
            // before it.
            if (exParagraphElements != null && IsParagraphEmpty(exParagraphElements) && exParagraphElements.Container == exBlockElements.Last
                && parentParagraph != null && listParagraphs.ContainsKey(parentParagraph))
            {
                exBlockElements.RemoveLast();
                listParagraphs.Remove(parentParagraph);
            }

            exBlockElements.Add(new Break(isPageBreak));
            exParagraphElements = null;
        }

        /// <summary>
        /// True only for elements holding a single Tab character whose external paragraph is a list
        /// item with a trailing tab.
        /// </summary>
        static bool IsParagraphEmpty(External.Rendering.DocumentObjectModel.ParagraphElements elements)
        {
            if (elements.Count == 1 && elements.First is Character e && e.SymbolName == SymbolName.Tab)
            {
                if (elements.Container is External.Rendering.DocumentObjectModel.Paragraph p)
                    return p.ListItem?.HasTrailingTab == true;
            }
            return false;
        }

        /// <summary>
        /// Builds the tab font through the same effective-format path as text, so revision colours
        /// and TOC hyperlink style rules apply to tabs too.
        /// </summary>
        void AddSpecialChar(SymbolName name, CharacterFormat characterFormat)
        {
            var fonts = new Fonts(GetEffectiveCharacterFormat(characterFormat), this);
            Font font = fonts.GetFont(CharCategory.Ascii, 32);
            AddSpecialChar(name, font);
        }

        /// <summary>
        /// Adds a special char (e.g. Tab).
        /// </summary>
        void AddSpecialChar(SymbolName name, Font font = null)
        {
            // A null font adds the character directly; otherwise it joins or starts a
            // left-to-right FormattedText with that font.
            AddExParaElement(font, new Character(name));
        }

        /// <summary>
        /// Emits a hyperlink element and writes its display inlines into it. If a break inside the
        /// display text starts a new paragraph, a new hyperlink part is opened there so the link
        /// goes on. Afterwards the target returns to the enclosing elements.
        /// </summary>
        void AddHyperlink(Hyperlink hyperlink)
        {
            var oldParagraphBlock = exParagraphElements;
            exParagraphElements = AddHyperlinkPart(hyperlink).Elements;
            var parentField = hyperlink.Parent as Field;
            // A hyperlink inside a field whose grandparent is a table of contents counts as a TOC
            // entry.
            bool isTocField = parentField?.Parent?.Parent?.ElementType == ElementType.TableOfEntries;

            // For TOC entries, the Hyperlink character style is removed from the field's format,
            // and then from each inline's format, while they are converted, and restored on
            // dispose. Other hyperlinks pass null, which changes nothing.
            using (new HyperlinkCharacterStyleContext(isTocField ? parentField : null))
            {
                foreach (var inline in hyperlink.RenderingDisplayInlines)
                {
                    // After a break the enclosing target becomes the new paragraph's elements, so
                    // the restore at the end continues in that paragraph rather than the one
                    // before the break.
                    if (exParagraphElements == null)
                    {
                        AddNewParagraph();
                        oldParagraphBlock = exParagraphElements;
                        exParagraphElements = AddHyperlinkPart(hyperlink).Elements;
                    }

                    using (new HyperlinkCharacterStyleContext(isTocField ? inline : null))
                        AddInline(inline);
                }
            }

            exParagraphElements = oldParagraphBlock;
        }

        External.Rendering.DocumentObjectModel.Hyperlink AddHyperlinkPart(Hyperlink hyperlink)
        {
            var exHyperlink = CreateHyperlink(hyperlink);
            AddExParaElement(exHyperlink);
            return exHyperlink;
        }

        static External.Rendering.DocumentObjectModel.Hyperlink CreateHyperlink(Hyperlink hyperlink)
        {
            return new External.Rendering.DocumentObjectModel.Hyperlink
            {
                Type = DocumentConverterHelper.Convert(hyperlink),
                Name = hyperlink.Address,
                ScreenTip = hyperlink.ScreenTip,
            };
        }

        /// <summary>
        /// Footnotes become a footnote element with their mark text and converted content. Endnotes
        /// add only their mark as text at this position.
        /// </summary>
        void AddNote(Note note)
        {
            if (note.NoteType == NoteType.Footnote)
            {
                // The separator is the first already converted footnote whose type is "separator",
                // or null when there is none.
                Footnote exNote = new Footnote
                {
                    FormatBelowContent = noteContext.CurrentFootnoteSettings.Location == NoteLocation.BelowText,
                    Type = note.Type,
                    SeparatorNote = documentConverter.Footnotes.FirstOrDefault(x => x.Type == "separator")
                };

                // The mark text is written into the footnote's own MarkText by redirecting the
                // target temporarily; the original target is restored before the footnote is
                // added.
                ParagraphElements oldExParaElements = exParagraphElements;
                exParagraphElements = exNote.MarkText;
                AddText(noteContext.GenerateNoteMark(note, false), note.CharacterFormat);
                exParagraphElements = oldExParaElements;

                // Note content is converted through the document converter into the footnote's
                // elements and then added to the current paragraph as one element.
                documentConverter.ConvertBlocks(note.Blocks, exNote.Elements);

                AddExParaElement(exNote);
            }
            else
            {
                AddText(noteContext.GenerateNoteMark(note, true), note.CharacterFormat);
            }
        }

        /// <summary>
        /// Appends text pieces to the last FormattedText when it has the same font and direction,
        /// otherwise to a new one. Enumerating the pieces here is what runs SplitText and updates
        /// isBreakBeforeNextText.
        /// </summary>
        private void AddExParaElement(Font font, bool isRtl, IEnumerable<Text> exParaElementLeafs)
        {
            // Font is compared with !=, so whether equal fonts merge depends on Font's equality
            // and on instances from fontsStorage.
            FormattedText formattedText = exParagraphElements.Last as FormattedText;
            if (formattedText == null || formattedText.Font != font || formattedText.RightToLeft != isRtl)
            {
                formattedText = new FormattedText { Font = font, RightToLeft = isRtl };
                AddExParaElement(formattedText);
            }

            foreach (Text exParaElementLeaf in exParaElementLeafs)
            {
                formattedText.Elements.Add(exParaElementLeaf);
            }
        }

        /// <summary>
        /// Single non-text leaves merge only into a left-to-right FormattedText with the same font;
        /// after right-to-left text a new left-to-right wrapper is started.
        /// </summary>
        void AddExParaElement(Font font, ParagraphElementLeaf exParaElementLeaf)
        {
            if (font == null)
            {
                AddExParaElement(exParaElementLeaf);
            }
            else
            {
                FormattedText formattedText = exParagraphElements.Last as FormattedText;
                if (formattedText != null && formattedText.Font == font && !formattedText.RightToLeft)
                {
                    formattedText.Elements.Add(exParaElementLeaf);
                }
                else
                {
                    AddExParaElement(new FormattedText { Font = font, Elements = { exParaElementLeaf } });
                }
            }
        }

        void AddExParaElement(ParagraphElement exParaElement)
        {
            exParagraphElements.Add(exParaElement);
        }

        /// <summary>
        /// Cuts text into Text pieces, each flagged with whether a line may break before it.
        /// Whitespace becomes a single-space piece, and a hyphen ends a piece unless a digit
        /// follows. East Asian characters stand alone, and soft and non-breaking hyphens become
        /// pieces that join to their neighbours. The final break flag carries over to the next run.
        /// </summary>
        IEnumerable<Text> SplitText(string text, Font font)
        {
            char c;

            // A run that continues a word from the previous run starts with breakBefore false, so
            // the two pieces stay joined.
            bool breakBefore = isBreakBeforeNextText;

            sb.Length = 0;

            for (int i = 0; i < text.Length;)
            {
                int increment = 1;
                c = text[i];
                switch (c)
                {
                    // Space, tab, newline and carriage return all become a single space piece that
                    // may break before it, and the following piece may break too. For example, "a
                    // b" gives "a", " " and "b".
                    case ' ':
                    case '\t':
                    case '\n':
                    case '\r':
                        {
                            if (sb.Length != 0)
                            {
                                yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                                sb.Length = 0;
                            }

                            yield return new External.Rendering.DocumentObjectModel.Text(" ", true);
                            breakBefore = true;
                        }
                        break;

                    // The hyphen stays at the end of the current piece. "a-b" gives "a-" and a
                    // breakable "b", while "10-20" stays one piece because a digit follows the
                    // hyphen.
                    case '-':
                        {
                            sb.Append(c);
                            if (
                                (i != text.Length - 1)
                                && Char.IsDigit(text[i + 1])
                            )
                                break;

                            yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                            sb.Length = 0;
                            breakBefore = true;
                        }
                        break;

                    case '\u00AD': // Soft hyphen  
                        {
                            if (sb.Length != 0)
                            {
                                yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                                sb.Length = 0;
                            }

                            // The soft hyphen is a separate piece that is not breakable before it,
                            // and the piece after it is not breakable either.
                            yield return new External.Rendering.DocumentObjectModel.Text("\u00AD", false);
                            breakBefore = false;
                        }
                        break;

                    // Handled like the soft hyphen: a separate piece with no break before it or
                    // after it.
                    case '‑': // Non-breaking hyphen
                        {
                            if (sb.Length != 0)
                            {
                                yield return new External.Rendering.DocumentObjectModel.Text(sb.ToString(), breakBefore);
                                sb.Length = 0;
                            }

                            yield return new External.Rendering.DocumentObjectModel.Text("‑", false);
                            breakBefore = false;
                        }
                        break;

                    default:
                        {
                            // Any strong right-to-left character marks the current external
                            // paragraph, so CorrectRtlParagraphs fixes its order after conversion.
                            if (RalsaLin.Characters.CharacterInfo.IsRtlStrong(text, i))
                                SetCurrentParagraphContainsRtlText();

                            // Surrogate pairs are copied whole and skip two positions; they are
                            // never split or classed as East Asian here.
                            if (char.IsHighSurrogate(c))
                            {
                                sb.Append(text[i]);
                                sb.Append(text[i + 1]);
                                increment = 2;
                            }
                            else
                            {
                                // Each East Asian character is its own breakable piece, so lines
                                // can wrap between any two of them.
                                if (UnicodeClassificationTable.IsEastAsianChar(c, font.IsEastAsiaHint))
                                {
                                    if (sb.Length != 0)
                                    {
                                        yield return new Text(sb.ToString(), breakBefore);
                                        sb.Length = 0;
                                    }
                                    yield return new Text(c.ToString(), true);
                                    breakBefore = true;
                                }
                                else
                                {
                                    // With a symbol font, codes below 0xF000 are shifted up by
                                    // 0xF000, for example 0x41 becomes 0xF041. Codes already at or
                                    // above 0xF000 are kept.
                                    sb.Append(font.IsSymbol && c < 0xf000
                                        ? (char)(c + 0xf000)
                                        : c);
                                }
                            }
                        }
                        break;
                }
                i += increment;
            }

            // A final word with no trailing space leaves breakBefore false, so the next run's
            // first piece joins this word.
            if (sb.Length != 0)
            {
                yield return new Text(sb.ToString(), breakBefore);
                sb.Length = 0;
                breakBefore = false;
            }

            // This assignment runs only when the enumeration is completed, as the foreach in
            // AddExParaElement does.
            isBreakBeforeNextText = breakBefore;
        }

        /// <summary>
        /// Marks the last block when it is an external paragraph; otherwise nothing is recorded.
        /// </summary>
        void SetCurrentParagraphContainsRtlText()
        {
            if (exBlockElements.Last is External.Rendering.DocumentObjectModel.Paragraph exPara)
            {
                exPara.ContainsRtlText = true;
            }
        }

        /// <summary>
        /// True only for a Break that is a page break; column breaks and other objects give false.
        /// </summary>
        static bool IsPageBreak(External.Rendering.DocumentObjectModel.DocumentObject docObj)
        {
            return docObj is Break && ((Break)docObj).IsPageBreak;
        }

        /// <summary>
        /// Scoped removal of the Hyperlink character style from one inline's format. The
        /// constructor clears the style only when it is named "Hyperlink", and Dispose restores it,
        /// so it must be used in a using block.
        /// </summary>
        private sealed class HyperlinkCharacterStyleContext : IDisposable
        {
            private readonly CharacterFormat characterFormat;
            private readonly CharacterStyle characterStyle;

            /// <summary>
            /// A null inline or an unsupported inline type yields no format, and the context then
            /// does nothing on dispose.
            /// </summary>
            public HyperlinkCharacterStyleContext(Inline inline)
            {
                var cf = GetCharacterFormat(inline);
                if (cf?.Style?.Name == "Hyperlink")
                {
                    characterFormat = cf;
                    characterStyle = characterFormat.Style;
                    // The source format object is changed for the duration of the scope, so
                    // anything that reads it during that time sees no style.
                    characterFormat.Style = null;
                }
            }

            /// <summary>
            /// Only runs, special characters, fields and alignment tabs are supported; any other
            /// inline returns null.
            /// </summary>
            private static CharacterFormat GetCharacterFormat(Inline inline)
            {
                switch (inline)
                {
                    case Run run:
                        return run.CharacterFormat;

                    case SpecialCharacter specialCharacter:
                        return specialCharacter.CharacterFormat;

                    case Field field:
                        return field.CharacterFormat;

                    case AlignmentTab alignmentTab:
                        return alignmentTab.CharacterFormat;

                    default:
                        return null;
                }
            }

            public void Dispose()
            {
                if (characterFormat != null)
                    characterFormat.Style = characterStyle;
            }
        }

        /// <summary>
        /// Image source that gives a PNG (or cached bitmap) in place of an SVG picture, for
        /// renderers that need raster data. Width and height still come from the picture's layout.
        /// </summary>
        private sealed class RasterizedVectorPicture : IImageSource
        {
            private readonly Picture picture;

            /// <summary>
            /// DataFormat indexes this array with the numeric value of the bitmap's PictureFormat,
            /// so the array order must follow that enum's order.
            /// </summary>
            private static readonly ImageFormat[] dataFormats =
            {
                ImageFormat.Jpeg, ImageFormat.Gif, ImageFormat.Png, ImageFormat.Tiff, ImageFormat.Emf, ImageFormat.Wmf, ImageFormat.Svg
            };

            private MemoryStream bitmapStream;
            private PictureFormat bitmapFormat;

            private RasterizedVectorPicture(Picture picture)
            {
                this.picture = picture;
            }

            /// <summary>
            /// Instances are only created through Create, which loads the stream and format at
            /// once, so the properties always have data.
            /// </summary>
            internal static RasterizedVectorPicture Create(Picture picture)
            {
                var instance = new RasterizedVectorPicture(picture);
                instance.LoadStreamAndFormat();
                return instance;
            }

            private void LoadStreamAndFormat()
            {
                // A bitmap already cached on the picture is reused; otherwise the SVG stream is
                // rasterized to PNG.
                if (picture.bitmapData.Stream != null)
                {
                    this.bitmapStream = picture.bitmapData.Stream;
                    this.bitmapFormat = picture.bitmapData.Format;
                }
                else
                {
                    Stream rasteredStream = null;
                    // A rasterized stream is rewound so it is read from the start; the cast
                    // assumes the rasterizer returns a MemoryStream.
                    if (SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, ref rasteredStream))
                    {
                        this.bitmapStream = (MemoryStream)rasteredStream;
                        this.bitmapStream.Seek(0, SeekOrigin.Begin);
                        this.bitmapFormat = PictureFormat.Png;
                    }
                    else
                    {
                        // When rasterization fails, the shared invalid-image stream is used, so a
                        // placeholder is drawn instead of failing.
                        this.bitmapStream = PictureData.invalidImage;
                        this.bitmapFormat = PictureFormat.Png;
                    }
                }
            }

            object IImageSource.DataKey
            {
                get { return this.bitmapStream; }
            }

            ImageFormat IImageSource.DataFormat
            {
                // The stream object itself serves as the DataKey, so two sources share a key only
                // when they share a stream.
                get { return dataFormats[(int)this.bitmapFormat]; }
            }

            Stream IImageSource.DataStream
            {
                get { return this.bitmapStream; }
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
            /// Dpi is reported as 0 for every rasterized picture.
            /// </summary>
            double IImageSource.Dpi
            {
                get { return 0; }
            }
        }
    }
}
