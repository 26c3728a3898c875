/*
 * Writes document model blocks as OpenDocument text elements. WriteBlocks walks the block list by
 * index and dispatches paragraphs, tables of contents and tables; other block types are not
 * written. The paragraph path passes the index by reference so the list writer can consume several
 * list paragraphs at once, and otherwise chooses between text:p and text:h by outline level. A
 * table of contents is written as a source section of entry templates derived from the field's
 * instruction text, then an index body that reuses WriteBlocks for its entries.
 */
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.Tables;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class BlockContentWriter
    {
        #region Methods (8)

        private static void WriteIndexBody(OdtXmlTextWriter writer, OdtWriterContext context, BlockCollection entries)
        {
            writer.StartElement("text:index-body");
            WriteBlocks(writer, context, entries);
            writer.EndElement();
        }

        /// <summary>
        /// Non-outline list paragraphs go to ListContentWriter, which may advance index past the
        /// blocks it writes; paragraphs in an outline list fall through to the outline-level test,
        /// so numbered headings are written as text:h.
        /// </summary>
        private static void WriteParagraph(OdtXmlTextWriter writer, OdtWriterContext context, IList<Block> blocks, ref int index)
        {
            var paragraph = blocks[index] as Paragraph;

            if (paragraph.ListFormat.IsList && !paragraph.ListFormat.Style.ListLevelFormats.IsOutline())
            {
                ListContentWriter.WriteList(writer, context, blocks, ref index);
            }
            else if (paragraph.ParagraphFormat.OutlineLevel == OutlineLevel.BodyText)
            {
                WriteParagraph(writer, context, paragraph);
            }
            else
            {
                WriteHeading(writer, context, paragraph);
            }
        }

        /// <summary>
        /// InsideOfTOC is true only while this table's source and entries are written; the counter
        /// value becomes text:name and is then incremented, so successive tables get distinct
        /// names.
        /// </summary>
        private static void WriteTableOfContent(OdtXmlTextWriter writer, OdtWriterContext context, TableOfEntries tableOfEntries)
        {
            context.InsideOfTOC = true;

            writer.StartElement("text:table-of-content")
                .WithAttribute("text:name", context.TableOfContentCounter++);
            WriteTableOfContentSource(writer, context, tableOfEntries);
            WriteIndexBody(writer, context, tableOfEntries.Entries);
            writer.EndElement();

            context.InsideOfTOC = false;
        }

        /// <summary>
        /// Each entry line is a link around the entry text, a right-aligned tab stop with a dot
        /// leader and the page number.
        /// </summary>
        private static void WriteTableOfContentEntryTemplate(OdtXmlTextWriter writer, int outlineLevel, string styleName)
        {
            writer.StartElement("text:table-of-content-entry-template")
                .WithAttribute("text:outline-level", outlineLevel)
                .WithAttribute("text:style-name", styleName);

            // <text:index-entry-link-start />
            writer.WriteEmptyElement("text:index-entry-link-start");

            // <text:index-entry-text />
            writer.WriteEmptyElement("text:index-entry-text");

            // <text:index-entry-tab-stop style:leader-char="." style:type="right" />
            writer.StartElement("text:index-entry-tab-stop")
                .WithAttribute("style:leader-char", ".")
                .WithAttribute("style:type", "right")
                .EndElement();

            // <text:index-entry-page-number />
            writer.WriteEmptyElement("text:index-entry-page-number");

            // <text:index-entry-link-end />
            writer.WriteEmptyElement("text:index-entry-link-end");

            writer.EndElement();
        }

        private static void WriteTableOfContentSource(OdtXmlTextWriter writer, OdtWriterContext context, TableOfEntries tableOfEntries)
        {
            // The deepest level comes from the o switch argument: for "1-3" the last part after
            // splitting on '-' gives 3, so templates for levels 1 to 3 are written. Without an
            // argument the level stays 1; a last part that is not a number makes TryParse leave 0.
            var switches = FieldSwitch.Parse(tableOfEntries.InstructionText);
            var outlineLevel = 1;

            var tocSwitch = switches.FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific && x.FieldSwitchCharacter == "o");
            if (tocSwitch.FieldArgument != null)
            {
                var parts = tocSwitch.FieldArgument.Split('-');
                int.TryParse(parts[parts.Length - 1], out outlineLevel);
            }

            var styles = tableOfEntries.Entries.Where(x => x.ElementType == ElementType.Paragraph).Cast<Paragraph>().Select(x => x.ParagraphFormat.Style).Where(x => x != null).Distinct().ToArray();
            writer.StartElement("text:table-of-content-source")
                .WithAttribute("text:outline-level", outlineLevel)
                .WithAttribute("text:use-outline-level", "true")
                .WithAttribute("text:use-index-marks", "false")
                .WithAttribute("text:use-index-source-styles", "false")
                .WithAttribute("text:index-scope", "document");

            // Level i uses the i-th distinct entry style name, in entry order, with spaces
            // removed. Beyond the styles found it falls back to the base style name of the first
            // style that has one, then the default paragraph style, then "Normal"; two entry
            // styles with range "1-3" give level 3 a fallback name.
            for (int i = 0; i < outlineLevel; i++)
            {
                string styleName = i >= styles.Length ? styles.FirstOrDefault(x => x.BaseStyle != null) ?.BaseStyle.Name.Replace(" ", "") ?? context.Document.Styles.FindDefaultParagraphStyle() ?.Name ?? "Normal" : styles[i].Name.Replace(" ", "");
                WriteTableOfContentEntryTemplate(writer, i + 1, styleName);
            }

            writer.EndElement();
        }

        public static void WriteBlocks(OdtXmlTextWriter writer, OdtWriterContext context, IList<Block> blocks)
        {
            for (int i = 0; blocks.Count > i; i++)
            {
                var block = blocks[i];
                switch (block.ElementType)
                {
                    case ElementType.Paragraph:
                        // WriteParagraph may move i forward when a list consumes several
                        // paragraphs; the loop increment then steps past the last block written.
                        WriteParagraph(writer, context, blocks, ref i);
                        break;
                    case ElementType.TableOfEntries:
                        WriteTableOfContent(writer, context, (TableOfEntries)block);
                        break;
                    case ElementType.Table:
                        TableContentWriter.WriteTable(writer, context, (Table)block);
                        break;
                }
            }
        }

        public static void WriteHeading(OdtXmlTextWriter writer, OdtWriterContext context, Paragraph paragraph)
        {
            // The style name is looked up by the paragraph's format object; a format missing from
            // ParagraphFormatStyleNames yields the default value for the attribute.
            var styleName = context.ParagraphFormatStyleNames.GetValueOrDefault(paragraph.ParagraphFormat);
            var outlineLevel = paragraph.ParagraphFormat.OutlineLevel.FromOutlineLevel();

            writer.StartElement("text:h")
                .WithAttribute("text:outline-level", outlineLevel)
                .WithAttribute("text:style-name", styleName);
            InlineContentWriter.WriteInlines(writer, context, paragraph.Inlines);
            writer.EndElement();
        }

        public static void WriteParagraph(OdtXmlTextWriter writer, OdtWriterContext context, Paragraph paragraph)
        {
            IList<Paragraph> dividedParagraphs;
            // A paragraph registered in DividedParagraphs is not written itself; each of its parts
            // is written in its place through this same method.
            if (context.DividedParagraphs.TryGetValue(paragraph, out dividedParagraphs))
            {
                foreach (var item in dividedParagraphs)
                {
                    WriteParagraph(writer, context, item);
                }
                return;
            }

            var styleName = context.ParagraphFormatStyleNames.GetValueOrDefault(paragraph.ParagraphFormat);
            writer.StartElement("text:p")
                .WithAttribute("text:style-name", styleName);
            InlineContentWriter.WriteInlines(writer, context, paragraph.Inlines);
            writer.EndElement();

            // One soft page break follows the closed paragraph for each page-break character among
            // its inlines.
            foreach (var lineBreak in paragraph.Inlines.Where(x => x.ElementType == ElementType.SpecialCharacter && ((SpecialCharacter)x).CharacterType == SpecialCharacterType.PageBreak))
            {
                // for odt, we should close the p tag and set soft page break
                writer.WriteEmptyElement("text:soft-page-break");
            }
        }

        #endregion Methods
    }
}
