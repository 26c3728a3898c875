/*
 * Writes document model blocks back out as ODF body XML. WriteBlocks walks the block list by index
 * and passes that index by reference to the paragraph path, so the list writer can consume several
 * paragraphs at once. Paragraphs go out as lists, headings or plain text:p depending on list
 * format and outline level. A table of contents is written as a source section of per-level entry
 * templates, followed by its entries through WriteBlocks again.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Fields;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class BlockContentWriter
    {
        private static void WriteIndexBody(OdtXmlTextWriter writer, OdtWriterContext context, BlockCollection entries)
        {
            writer.StartElement("text:index-body");
            WriteBlocks(writer, context, entries);
            writer.EndElement();
        }

        /// <summary>
        /// Only lists whose levels are not an outline go to the list writer. Outline-numbered
        /// paragraphs fall through to heading or paragraph by their outline level.
        /// </summary>
        private static void WriteParagraph(OdtXmlTextWriter writer, OdtWriterContext context, IList<Block> blocks, ref int index)
        {
            var paragraph = blocks[index] as Paragraph;
            if (paragraph.ListFormat.IsList && !paragraph.ListFormat.Style.ListLevelFormats.IsOutline())
            {
                ListContentWriter.WriteList(writer, context, blocks, ref index, 0, true);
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

        private static void WriteTableOfContent(OdtXmlTextWriter writer, OdtWriterContext context, TableOfEntries tableOfEntries)
        {
            // InsideOfTOC stays true while the entries are written, so nested writers can see they
            // are inside the index. The post-increment gives each table a distinct name 0, 1, 2
            // and so on.
            context.InsideOfTOC = true;
            writer.StartElement("text:table-of-content")
                .WithAttribute("text:name", context.TableOfContentCounter++);
            WriteTableOfContentSource(writer, context, tableOfEntries);
            WriteIndexBody(writer, context, tableOfEntries.Entries);
            writer.EndElement();
            context.InsideOfTOC = false;
        }

        /// <summary>
        /// Each template lays out the entry as link start, text, a right tab stop with dot leader,
        /// page number and link end.
        /// </summary>
        private static void WriteTableOfContentEntryTemplate(OdtXmlTextWriter writer, int outlineLevel, string styleName)
        {
            writer.StartElement("text:table-of-content-entry-template")
                .WithAttribute("text:outline-level", outlineLevel)
                .WithAttribute("text:style-name", styleName);
            writer.WriteEmptyElement("text:index-entry-link-start");
            writer.WriteEmptyElement("text:index-entry-text");
            writer.StartElement("text:index-entry-tab-stop")
                .WithAttribute("style:leader-char", ".")
                .WithAttribute("style:type", "right")
                .EndElement();
            writer.WriteEmptyElement("text:index-entry-page-number");
            writer.WriteEmptyElement("text:index-entry-link-end");
            writer.EndElement();
        }

        private static void WriteTableOfContentSource(OdtXmlTextWriter writer, OdtWriterContext context, TableOfEntries tableOfEntries)
        {
            // The level count comes from the \o switch argument, taking the number after the last
            // '-'. For example, "1-3" gives 3. Without the switch it stays 1, and an unparsable
            // number makes TryParse set it to 0, so no templates are written.
            var switches = FieldSwitch.Parse(tableOfEntries.InstructionText);
            var length = 1;
            var outlineSwitch = switches
                .FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific && x.FieldSwitchCharacter == "o");
            if (outlineSwitch.FieldArgument != null)
            {
                var s = outlineSwitch.FieldArgument.Split('-');
                int.TryParse(s[s.Length - 1], out length);
            }
            // The distinct styles of the entry paragraphs, in first-seen order, name the templates
            // level by level.
            var paragraphStyles = tableOfEntries.Entries
                .Where(x => x.ElementType == ElementType.Paragraph)
                .Cast<Paragraph>()
                .Select(x => x.ParagraphFormat.Style)
                .Where(x => x != null)
                .Distinct()
                .ToArray();

            writer.StartElement("text:table-of-content-source")
                .WithAttribute("text:outline-level", length)
                .WithAttribute("text:use-outline-level", "true")
                .WithAttribute("text:use-index-marks", "false")
                .WithAttribute("text:use-index-source-styles", "false")
                .WithAttribute("text:index-scope", "document");

            for (var i = 0; i < length; i++)
            {
                string styleName;
                // Levels past the number of distinct styles fall back in turn to a base style of
                // an entry style, the default paragraph style, or "Normal". With \o "1-3" and two
                // entry styles, only level 3 falls back.
                if (i >= paragraphStyles.Length)
                {
                    var parentStyle = paragraphStyles.FirstOrDefault(x => x.BaseStyle != null);
                    styleName = parentStyle?.BaseStyle.Name.Replace(" ", "") ??
                        context.Document.Styles.FindDefaultParagraphStyle()?.Name ?? "Normal";
                }
                else
                {
                    styleName = paragraphStyles[i].Name.Replace(" ", "");
                }

                WriteTableOfContentEntryTemplate(writer, i + 1, styleName);
            }
            writer.EndElement();
        }

        public static void WriteBlocks(OdtXmlTextWriter writer, OdtWriterContext context, IList<Block> blocks)
        {
            // i is passed by reference so paragraph handling can move it past paragraphs it has
            // already written. Block types other than the three cases write nothing.
            for (var i = 0; blocks.Count > i; i++)
            {
                var block = blocks[i];
                switch (block.ElementType)
                {
                    case ElementType.Paragraph:
                        WriteParagraph(writer, context, blocks, ref i);
                        break;
                    case ElementType.Table:
                        TableContentWriter.WriteTable(writer, context, (RalsaLin.Document.Tables.Table)block);
                        break;
                    case ElementType.TableOfEntries:
                        WriteTableOfContent(writer, context, (TableOfEntries)block);
                        break;
                }
            }
        }

        public static void WriteHeading(OdtXmlTextWriter writer, OdtWriterContext context, Paragraph paragraph)
        {
            var styleName = context.ParagraphFormatStyleNames.GetValueOrDefault(paragraph.ParagraphFormat);
            // The outline level is converted to the attribute's text form.
            var levelName = paragraph.ParagraphFormat.OutlineLevel.FromOutlineLevel();
            writer.StartElement("text:h")
                .WithAttribute("text:outline-level", levelName)
                .WithAttribute("text:style-name", styleName);
            InlineContentWriter.WriteInlines(writer, context, paragraph.Inlines);
            writer.EndElement();
        }

        public static void WriteParagraph(OdtXmlTextWriter writer, OdtWriterContext context, Paragraph paragraph)
        {
            // A paragraph registered as divided is written as its pieces instead of itself.
            if (context.DividedParagraphs.TryGetValue(paragraph, out var paragraphs))
            {
                foreach (var item in paragraphs)
                {
                    WriteParagraph(writer, context, item);
                }
                return;
            }

            var styleName = context.ParagraphFormatStyleNames.GetValueOrDefault(paragraph.ParagraphFormat);
            writer.StartElement("text:p").WithAttribute("text:style-name", styleName);
            InlineContentWriter.WriteInlines(writer, context, paragraph.Inlines);
            writer.EndElement();

            // Each page-break character adds one soft-page-break element after the paragraph, not
            // at its position in the text.
            foreach (var specialCharacter in paragraph.Inlines.Where(x =>
                x.ElementType == ElementType.SpecialCharacter && ((SpecialCharacter)x).CharacterType == SpecialCharacterType.PageBreak))
            {
                writer.WriteEmptyElement("text:soft-page-break");
            }
        }
    }
}
