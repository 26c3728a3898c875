/*
 * Turns ODF body XML into document model blocks. ReadBlocks walks child elements lazily and hands
 * each one to a reader for its element type. Paragraph and heading readers apply the paragraph
 * style, merge paragraph-level character data into each run, and rebuild drop caps. A table of
 * contents reads its index body back through ReadBlocks. Because the results are yielded, the XML
 * reader only advances as the caller enumerates, so blocks must be consumed in order before the
 * reader is reused.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Fields;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class BlockContentReader
    {
        /// <summary>
        /// Moves the first properties.Length characters of the paragraph into an inline 72×72 pt
        /// text box marked as a drop cap. Any non-run inlines before them move too. If the last run
        /// needed crosses that boundary, it is split in two.
        /// </summary>
        private static void HandleDropCap(OdtReaderContext context, Paragraph paragraph, OdtDropCapProperties properties)
        {
            // index is the character offset where the last examined run starts. totalLength is the
            // running character count through that run.
            var index = 0;
            var totalLength = 0;
            var runIndex = 0;
            // Example: Length 3 with runs "ab","cdef". The first pass sets runIndex 0 and
            // totalLength 2. The second sets runIndex 1, index 2 and totalLength 6, and the loop
            // stops.
            for (var i = 0; totalLength < properties.Length; i++)
            {
                // Non-run inlines add no characters but are skipped over, so they still count
                // toward runIndex.
                while (paragraph.Inlines.Count > i && paragraph.Inlines[i].ElementType != ElementType.Run)
                {
                    i++;
                }

                runIndex = i;
                // Running out of inlines leaves runIndex equal to Count.
                if (paragraph.Inlines.Count <= i)
                {
                    break;
                }

                index = totalLength;
                totalLength += ((Run)paragraph.Inlines[i]).Text.Length;
            }

            var contentParagraph = new Paragraph(context.Document);
            var textFrame = new TextBox(
                context.Document, Layout.Inline(72, 72, LengthUnit.Point),
                new TextFrameFormatData
                {
                    TextWrap = EnumHelper.GetName(TextWrappingStyle.Square),
                    DropCapLines = properties.Lines,
                    DropCap = "drop"
                },
                contentParagraph);
            // Emptying the fill gives the box no background.
            textFrame.Outline.Fill.SetEmpty();

            // Always takes position 0, because each removal shifts the remaining inlines left.
            // This moves everything before the boundary run.
            for (var i = 0; i < runIndex; i++)
            {
                var inline = paragraph.Inlines[0];
                paragraph.Inlines.RemoveAt(0);
                contentParagraph.Inlines.Add(inline);
            }

            // The boundary run ends exactly at Length, so it moves whole.
            if (totalLength == properties.Length)
            {
                var inline = paragraph.Inlines[0];
                paragraph.Inlines.RemoveAt(0);
                contentParagraph.Inlines.Add(inline);
            }
            else
            {
                var run = paragraph.Inlines.Count > 0 ? paragraph.Inlines[0] as Run : null;
                if (run != null)
                {
                    // Continuing the example, length is 3 - 2 = 1. "cdef" becomes "c" in the box
                    // and "def" left in the paragraph. Both halves copy the original run's
                    // character data.
                    var length = properties.Length - index;
                    var firstRun = new Run(context.Document);
                    var secondRun = new Run(context.Document);
                    firstRun.CharacterFormat.SetData(run.CharacterFormat.Data);
                    secondRun.CharacterFormat.SetData(run.CharacterFormat.Data);
                    firstRun.Text = run.Text.Substring(0, length);
                    secondRun.Text = run.Text.Substring(length);
                    paragraph.Inlines[0] = secondRun;
                    contentParagraph.Inlines.Add(firstRun);
                }
            }

            // The box goes first, ahead of the text it wraps.
            paragraph.Inlines.Insert(0, textFrame);
        }

        private static TableOfEntries ReadTableOfContent(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // Only text:index-body children become entries, and each block read from it is added
            // in order.
            var toc = new TableOfEntries(context.Document, FieldType.TOC);

            foreach (var item in reader.ReadChildren())
            {
                if (item == "text:index-body")
                {
                    foreach (var block in ReadBlocks(reader, context).Select(x => x.Block))
                    {
                        toc.Entries.Add(block);
                    }
                }
            }

            return toc;
        }

        /// <summary>
        /// pageNumber comes from the paragraph style, if the style is known. shouldHaveOutlineLevel
        /// is false for plain text:p, which forces body-text level even if the style carries an
        /// outline level.
        /// </summary>
        public static Paragraph ReadParagraph(OdtXmlTextReader reader, OdtReaderContext context, bool shouldHaveOutlineLevel, out int? pageNumber)
        {
            var paragraph = new Paragraph(context.Document);
            pageNumber = null;
            OdtDropCapProperties? dropCapProperties = null;

            foreach (var item in reader.GetAttributes())
            {
                if (item.Key == "text:style-name")
                {
                    if (context.ParagraphStyles.TryGetValue(item.Value, out var style))
                    {
                        context.CheckMasterPageChange(style.MasterPageName);
                        pageNumber = style.PageNumber;
                        paragraph.ParagraphFormat.SetData(style.ParagraphFormatData);
                        paragraph.CharacterFormatForParagraphMark.SetData(style.CharacterFormatData);
                        if (!shouldHaveOutlineLevel)
                        {
                            paragraph.ParagraphFormat.OutlineLevel = OutlineLevel.BodyText;
                        }
                    }

                    // The drop-cap table is keyed by the same style name as the paragraph style.
                    if (context.DropCapProperties.TryGetValue(item.Value, out var properties))
                    {
                        dropCapProperties = properties;
                    }
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(item.Key);
                }
            }

            foreach (var inline in InlineContentReader.ReadInlines(reader, context))
            {
                if (inline.Inline == null)
                {
                    paragraph.Inlines.AddInline(inline.Text, context.Document);
                }
                else
                {
                    paragraph.Inlines.AddInline(inline.Inline);
                }
            }

            // Each run's format is cloned before merging, so the merge applies to this run's own
            // copy. The run then gets the paragraph's character data, and inherits the paragraph's
            // direction when it has none of its own.
            foreach (var run in paragraph.Inlines.OfType<Run>())
            {
                run.CharacterFormat = run.CharacterFormat.Clone();
                run.CharacterFormat.Data.Merge(((IFlyweightProvider<CharacterFormatData>)paragraph).Item);
                var data = run.CharacterFormat.Data;
                if (!data.RightToLeft.HasValue)
                {
                    data.RightToLeft = paragraph.ParagraphFormat.Data.RightToLeft;
                }
            }

            // Runs this after the merge, so the split drop-cap runs copy already merged character
            // data.
            if (dropCapProperties != null)
            {
                HandleDropCap(context, paragraph, dropCapProperties.Value);
            }

            return paragraph;
        }

        /// <summary>
        /// Reads outline-level first, then the paragraph with its style's level kept. An explicit
        /// attribute overrides the style's level.
        /// </summary>
        public static Paragraph ReadHeading(OdtXmlTextReader reader, OdtReaderContext context, out int? pageNumber)
        {
            OutlineLevel? outlineLevel = null;

            foreach (var item in reader.GetAttributes())
            {
                if (item.Key == "text:outline-level")
                {
                    outlineLevel = item.Value.ToOutlineLevel();
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(item.Key);
                }
            }

            var paragraph = ReadParagraph(reader, context, true, out pageNumber);
            if (outlineLevel != null)
            {
                paragraph.ParagraphFormat.OutlineLevel = outlineLevel.Value;
            }

            // The level in effect is tested, so a body-text level from the style, with no
            // outline-level attribute, gets no outline list either.
            if (context.OutlineStyle != null && paragraph.ParagraphFormat.OutlineLevel != OutlineLevel.BodyText)
            {
                // The enum's numeric value minus one selects the outline style's list level. For
                // example, numeric value 2 gives list level 1. Indentation is copied from that
                // level so the heading lines up with its numbering.
                var index = (int)paragraph.ParagraphFormat.OutlineLevel - 1;
                var listLevelFormat = context.OutlineStyle.ListLevelFormats[index];
                paragraph.ListFormat = new ListFormat
                {
                    Style = context.OutlineStyle,
                    ListLevelNumber = index
                };
                paragraph.ParagraphFormat.SpecialIndentationInternal =
                    listLevelFormat.ParagraphFormat.SpecialIndentationInternal;
                paragraph.ParagraphFormat.LeftIndentationInternal = listLevelFormat.ParagraphFormat.LeftIndentationInternal;
            }

            return paragraph;
        }

        /// <summary>
        /// Each recognised child element yields its blocks. A list yields one block per list
        /// paragraph. A section is handed to the document reader and yields nothing here, and
        /// unlisted elements produce no block.
        /// </summary>
        public static IEnumerable<OdtBlock> ReadBlocks(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "draw:connector":
                        yield return DrawingContentReader.ReadConnector(reader, context).ToOdtBlock();
                        break;
                    case "draw:custom-shape":
                        yield return DrawingContentReader.ReadCustomShape(reader, context).ToOdtBlock();
                        break;
                    case "draw:frame":
                        yield return DrawingContentReader.ReadFrame(reader, context).ToOdtBlock();
                        break;
                    case "table:table":
                        yield return TableContentReader.ReadTable(reader, context).ToOdtBlock();
                        break;
                    case "text:h":
                        int? headingPageNumber;
                        yield return new OdtBlock(ReadHeading(reader, context, out headingPageNumber)) { PageNumber = headingPageNumber };
                        break;
                    case "text:list":
                        foreach (var listParagraph in ListContentReader.ReadList(reader, context))
                        {
                            yield return listParagraph.ToOdtBlock();
                        }
                        break;
                    case "text:p":
                        int? paragraphPageNumber;
                        yield return new OdtBlock(ReadParagraph(reader, context, false, out paragraphPageNumber))
                        { PageNumber = paragraphPageNumber };
                        break;
                    case "text:section":
                        DocumentContentReader.ReadSection(reader, context);
                        break;
                    case "text:table-of-content":
                        yield return ReadTableOfContent(reader, context).ToOdtBlock();
                        break;
                }
            }
        }
    }
}
