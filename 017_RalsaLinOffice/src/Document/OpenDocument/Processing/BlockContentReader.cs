/*
 * Turns the block-level children of an OpenDocument text element into document model blocks.
 * ReadBlocks dispatches each child element name to a reader and lazily yields OdtBlock wrappers,
 * and recurses through ReadTableOfContent for index bodies. Paragraphs and headings share
 * ReadParagraph, which applies the named paragraph style from the reader context, collects
 * inlines, pushes paragraph-level character data onto runs and finally carves out a drop cap when
 * the style defines one. ReadHeading reads its outline-level attribute, lets ReadParagraph build
 * the paragraph, then applies the level and any outline list numbering.
 */
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class BlockContentReader
    {
        #region Methods (5)

        /// <summary>
        /// Moves the first properties.Length characters of the paragraph's runs into a new
        /// paragraph hosted by a 72 by 72 point inline text box, splitting a run when the count
        /// ends inside it, and inserts that box at the start of the paragraph. Non-run inlines
        /// lying before the cut-off move along with the runs.
        /// </summary>
        private static void HandleDropCap(OdtReaderContext context, Paragraph paragraph, OdtDropCapProperties properties)
        {
            var totalLength = 0;
            var currentLength = 0;
            var index = 0;

            // Finds the run in which the character count is reached: index ends on that run,
            // currentLength holds the characters of earlier runs and totalLength includes that
            // run. For Length 3 and runs "Ab" and "cde", the first pass gives total 2 and moves to
            // index 1; the second sets currentLength 2 and total 5 and stops.
            while (totalLength < properties.Length)
            {
                while (paragraph.Inlines.Count > index && paragraph.Inlines[index].ElementType != ElementType.Run)
                {
                    index++;
                }
                // Out of inlines before enough characters were found: index equals the inline
                // count, so every inline is moved below and no split happens.
                if (paragraph.Inlines.Count <= index)
                {
                    break;
                }

                currentLength = totalLength;
                totalLength += ((Run)paragraph.Inlines[index]).Text.Length;
                if (totalLength < properties.Length)
                {
                    index++;
                }
            };

            var dropCapParagraph = new Paragraph(context.Document);
            var dropCap = new TextBox(
                context.Document,
                Layout.Inline(72, 72, LengthUnit.Point),
                new TextFrameFormatData
                {
                    TextWrap = EnumHelper.GetName(TextWrappingStyle.Square),
                    DropCapLines = properties.Lines,
                    DropCap = "drop"
                },
                dropCapParagraph);
            dropCap.Outline.Fill.SetEmpty();

            for (int i = 0; i < index; i++)
            {
                var inline = paragraph.Inlines[0];
                paragraph.Inlines.RemoveAt(0);
                dropCapParagraph.Inlines.Add(inline);
            }

            // The count ended exactly at the end of the run at index, so that whole run joins the
            // drop cap.
            if (totalLength == properties.Length)
            {
                var inline = paragraph.Inlines[0];
                paragraph.Inlines.RemoveAt(0);
                dropCapParagraph.Inlines.Add(inline);
            }
            else
            {
                // The cut-off falls inside this run: in the example, offset is 3 - 2 = 1, so "c"
                // goes into the drop cap and "de" stays as the paragraph's first run, both keeping
                // the original character data.
                var run = paragraph.Inlines.Count > 0 ? paragraph.Inlines[0] as Run : null;
                if (run != null)
                {
                    var offset = properties.Length - currentLength;
                    var firstRun = new Run(context.Document);
                    var secondRun = new Run(context.Document);

                    firstRun.CharacterFormat.SetData(run.CharacterFormat.Data);
                    secondRun.CharacterFormat.SetData(run.CharacterFormat.Data);

                    firstRun.Text = run.Text.Substring(0, offset);
                    secondRun.Text = run.Text.Substring(offset);

                    paragraph.Inlines[0] = secondRun;
                    dropCapParagraph.Inlines.Add(firstRun);
                }
            }

            paragraph.Inlines.Insert(0, dropCap);
        }

        /// <summary>
        /// Builds a TOC field whose entries are the blocks read from the text:index-body child;
        /// other children are passed over, and the page numbers attached to the entry blocks are
        /// dropped.
        /// </summary>
        private static TableOfEntries ReadTableOfContent(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var tableOfContents = new TableOfEntries(context.Document, FieldType.TOC);
            foreach (var node in reader.ReadChildren())
            {
                if (node == "text:index-body")
                {
                    foreach (var tocBlock in ReadBlocks(reader, context).Select(x => x.Block))
                    {
                        tableOfContents.Entries.Add(tocBlock);
                    }
                }
            }

            return tableOfContents;
        }

        /// <summary>
        /// pageNumber comes from the paragraph style and stays null when there is no style-name
        /// attribute or the name is not in context.ParagraphStyles.
        /// </summary>
        public static Paragraph ReadParagraph(OdtXmlTextReader reader, OdtReaderContext context, bool shouldHaveOutlineLevel, out int? pageNumber)
        {
            var paragraph = new Paragraph(context.Document);
            pageNumber = null;
            OdtDropCapProperties? dropCapProperties = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:style-name":
                        OdtParagraphStyle paragraphStyle;
                        if (context.ParagraphStyles.TryGetValue(attribute.Value, out paragraphStyle))
                        {
                            context.CheckMasterPageChange(paragraphStyle.MasterPageName);
                            pageNumber = paragraphStyle.PageNumber;

                            paragraph.ParagraphFormat.SetData(paragraphStyle.ParagraphFormatData);
                            paragraph.CharacterFormatForParagraphMark.SetData(paragraphStyle.CharacterFormatData);

                            // Only headings keep the style's outline level; plain paragraphs are
                            // forced to body text so the writer emits them again as text:p rather
                            // than text:h.
                            if (!shouldHaveOutlineLevel)
                            {
                                paragraph.ParagraphFormat.OutlineLevel = OutlineLevel.BodyText;
                            }
                        }

                        // Drop-cap settings are looked up under the same style name, whether or
                        // not a paragraph style was found.
                        OdtDropCapProperties dropCapProperty;
                        if (context.DropCapProperties.TryGetValue(attribute.Value, out dropCapProperty))
                        {
                            dropCapProperties = dropCapProperty;
                        }
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            foreach (OdtInline item in InlineContentReader.ReadInlines(reader, context))
            {
                // A null Inline means the item is plain text, added through the text overload of
                // AddInline.
                if (item.Inline == null)
                {
                    paragraph.Inlines.AddInline(item.Text, context.Document);
                }
                else
                {
                    paragraph.Inlines.AddInline(item.Inline);
                }
            }

            // The format is cloned before merging so the merge and the direction default change
            // this run's own format object rather than the one it held before. Runs without an
            // explicit direction take the paragraph's RightToLeft value.
            foreach (var inline in paragraph.Inlines.OfType<Run>())
            {
                inline.CharacterFormat = inline.CharacterFormat.Clone();
                inline.CharacterFormat.Data.Merge(((IFlyweightProvider<CharacterFormatData>)paragraph).Item);
                var data = inline.CharacterFormat.Data;
                if (!data.RightToLeft.HasValue)
                {
                    data.RightToLeft = paragraph.ParagraphFormat.Data.RightToLeft;
                }
            }

            // Done last, after runs carry their merged formatting, so runs split by HandleDropCap
            // copy that formatting.
            if (dropCapProperties.HasValue)
            {
                HandleDropCap(context, paragraph, dropCapProperties.Value);
            }

            return paragraph;
        }

        /// <summary>
        /// The heading's own outline-level attribute overrides the level from its paragraph style,
        /// which ReadParagraph keeps because it is called with true.
        /// </summary>
        public static Paragraph ReadHeading(OdtXmlTextReader reader, OdtReaderContext context, out int? pageNumber)
        {
            OutlineLevel? outlineLevel = null;
            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:outline-level":
                        outlineLevel = attribute.Value.ToOutlineLevel();
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            var paragraph = ReadParagraph(reader, context, true, out pageNumber);

            if (outlineLevel != null)
            {
                paragraph.ParagraphFormat.OutlineLevel = outlineLevel.Value;
            }

            // With an outline list style present, a non-body heading is numbered by it: the
            // outline level's integer value minus one picks a zero-based list level, whose
            // indentation is copied onto the paragraph.
            if (context.OutlineStyle != null && paragraph.ParagraphFormat.OutlineLevel != OutlineLevel.BodyText)
            {
                var level = (int)paragraph.ParagraphFormat.OutlineLevel - 1;
                var levelFormat = context.OutlineStyle.ListLevelFormats[level];
                paragraph.ListFormat = new ListFormat { Style = context.OutlineStyle, ListLevelNumber = level };
                paragraph.ParagraphFormat.SpecialIndentationInternal = levelFormat.ParagraphFormat.SpecialIndentationInternal;
                paragraph.ParagraphFormat.LeftIndentationInternal = levelFormat.ParagraphFormat.LeftIndentationInternal;
            }

            return paragraph;
        }

        /// <summary>
        /// Iterator: the reader advances only while the caller enumerates the result. A text:list
        /// yields one block per paragraph, text:section is handled by DocumentContentReader without
        /// yielding anything, unrecognised elements yield nothing, and only text:p and text:h
        /// blocks carry a page number.
        /// </summary>
        public static IEnumerable<OdtBlock> ReadBlocks(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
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
                        {
                            int? pageNumber;
                            yield return new OdtBlock(ReadHeading(reader, context, out pageNumber)) { PageNumber = pageNumber }; break;
                        }
                    case "text:list":
                        foreach (var paragraph in ListContentReader.ReadList(reader, context))
                        {
                            yield return paragraph.ToOdtBlock();
                        }
                        break;
                    case "text:p":
                        {
                            int? pageNumber;
                            yield return new OdtBlock(ReadParagraph(reader, context, false, out pageNumber)) { PageNumber = pageNumber }; break;
                        }
                    case "text:section":
                        DocumentContentReader.ReadSection(reader, context);
                        break;
                    case "text:table-of-content":
                        yield return ReadTableOfContent(reader, context).ToOdtBlock();
                        break;
                }
            }
        }

        #endregion Methods
    }
}
