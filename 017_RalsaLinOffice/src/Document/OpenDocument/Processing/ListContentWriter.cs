/*
 * Writes runs of list paragraphs from a block list as nested ODF text:list elements. WriteList and
 * WriteListItem call each other and share one index into the blocks. On return the index points at
 * the last block consumed, so the caller continues from index + 1. A list ends at a non-list
 * block, at a level shallower than the current one, or at a paragraph with a different list style.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    using System.Collections.Generic;

    internal static class ListContentWriter
    {
        /// <summary>
        /// For a paragraph in another list style this returns false and steps the index back. The
        /// caller then sees the previous block as the last one consumed.
        /// </summary>
        private static bool WriteListItem(OdtXmlTextWriter writer, OdtWriterContext context, ListStyle listStyle, IList<Block> blocks, ref int index, int lastLevel)
        {
            Paragraph paragraph = blocks[index] as Paragraph;

            if ((object)paragraph.ListFormat.Style != (object)listStyle)
            {
                index--;
                return false;
            }

            writer.StartElement("text:list-item");

            int level = paragraph.ListFormat.ListLevelFormat.Level;

            // A deeper paragraph gets an item that holds only a nested list at lastLevel + 1. This
            // repeats once per level when levels are skipped.
            if (level > lastLevel)
            {
                WriteList(writer, context, blocks, ref index, lastLevel + 1, false);
            }
            else if ((int)paragraph.ParagraphFormat.OutlineLevel != 0)
            {
                BlockContentWriter.WriteHeading(writer, context, paragraph); 
            }
            else
            {
                BlockContentWriter.WriteParagraph(writer, context, paragraph);

                // When the following paragraph is a list paragraph at a deeper level, it is nested
                // inside this same item.
                if (blocks.Count > index + 1 && blocks[index + 1] is Paragraph paragraph2 && paragraph2.ListFormat.IsList && paragraph2.ListFormat.ListLevelFormat.Level > level)
                {
                    index++;
                    WriteList(writer, context, blocks, ref index, lastLevel + 1, false);
                }
            }

            writer.EndElement();

            return true;
        }

        public static void WriteList(OdtXmlTextWriter writer, OdtWriterContext context, IList<Block> blocks, ref int index, int lastLevel, bool writeStyle)
        {
            Paragraph paragraph = blocks[index] as Paragraph;

            // A block that is not a paragraph, or not in a list, writes nothing and leaves the
            // index unchanged.
            if (paragraph?.ListFormat?.IsList != true)
            {
                return;
            }

            ListStyle listStyle = paragraph.ListFormat.Style;

            if (writeStyle)
            {
                context.LastListStyle = listStyle;
            }

            string value = context.ListStyleNames[listStyle];

            // Nested lists started from this file pass writeStyle as false. Numbering is always
            // marked as continued.
            writer.StartElement("text:list")
                  .WithAttribute("text:style-name", value, writeStyle)
                  .WithAttribute("text:continue-numbering", "true");

            WriteListItem(writer, context, listStyle, blocks, ref index, lastLevel);

            while (blocks.Count > index + 1)
            {
                if (!(blocks[index + 1] is Paragraph nextParagraph) || !nextParagraph.ListFormat.IsList)
                {
                    break;
                }

                int level = nextParagraph.ListFormat.ListLevelFormat.Level;

                // A shallower paragraph closes this list and is left for an outer call.
                if (lastLevel > level)
                {
                    break;
                }

                index++;

                if (!WriteListItem(writer, context, listStyle, blocks, ref index, lastLevel))
                {
                    break;
                }

                lastLevel = level;
            }

            writer.EndElement();
        }

    }
}
