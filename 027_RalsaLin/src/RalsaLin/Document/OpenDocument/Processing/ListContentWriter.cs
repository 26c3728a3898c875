/*
 * Writes runs of consecutive list paragraphs from a flat block list as nested text:list and
 * text:list-item elements. WriteList and WriteListItem share the index by reference and leave it
 * on the last block they consumed, so the caller continues from index + 1. A deeper level opens a
 * sub-list inside the current item. A run ends at a non-list block, a shallower level or a change
 * of list style.
 */
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ListContentWriter
    {
        /// <summary>
        /// A block with another list style steps the index back one, undoing the caller's
        /// increment, and returns false so the list closes before it.
        /// </summary>
        private static bool WriteListItem(OdtXmlTextWriter writer,
            OdtWriterContext context, ListStyle listStyle, 
            IList<Block> blocks, ref int index, int lastLevel)
        {
            var block = blocks[index] as Paragraph;

            if (block.ListFormat.Style != listStyle)
            {
                --index;
                
                return false;
            }
            writer.StartElement("text:list-item");

            int level = block.ListFormat.ListLevelFormat.Level;

            // New sub-list
            if (level > lastLevel)
            {
                // A level deeper than the list's opens a nested list that starts with this same
                // block, so this item holds only that sub-list, written without a style name.
                WriteList(writer, context, blocks, ref index, lastLevel + 1, false);
            }

            else if (block.ParagraphFormat.OutlineLevel != OutlineLevel.None)
                BlockContentWriter.WriteHeading(writer, context, block);

            else
            {
                BlockContentWriter.WriteParagraph(writer, context, block);

                // If next block is a child list then write it
                if (blocks.Count > index + 1)
                {
                    // A following deeper list paragraph is nested inside this item; e.g. levels 0
                    // then 1 put the level-1 paragraph in a sub-list of the level-0 item.
                    var next = blocks[index + 1] as Paragraph;
                    if (next != null && next.ListFormat.IsList
                        && next.ListFormat.ListLevelFormat.Level > level)
                    {
                        ++index;
                        WriteList(writer, context, blocks, ref index, lastLevel + 1, false);
                    }
                }
                
            }
            
            writer.EndElement();
            return true;
        }

        public static void WriteList(OdtXmlTextWriter writer, OdtWriterContext context,
            IList<Block> blocks, ref int index, int lastLevel, bool writeStyle)
        {
            var block = blocks[index] as Paragraph;

            if (block?.ListFormat?.IsList != true)
                return;

            // Resolve list style
            var listStyle = block.ListFormat.Style;
            if (writeStyle)
                context.LastListStyle = listStyle;

            var listStyleName = context.ListStyleNames[listStyle];

            // Write list
            writer.StartElement("text:list")
                .WithAttribute("text:style-name", listStyleName, writeStyle)
                .WithAttribute("text:continue-numbering", "true");

            // The first item is written without the level check; later items are checked in the
            // loop.
            WriteListItem(writer, context, listStyle, blocks, ref index, lastLevel);

            // Write rest of list in small loop
            while (blocks.Count > index + 1)
            {
                var next = blocks[index + 1] as Paragraph;

                // If next block is not a list item (for same list) then stop
                if (next?.ListFormat.IsList != true)
                    break;

                int nextLevel = next.ListFormat.ListLevelFormat.Level;

                // If next block is a parent list then stop
                if (lastLevel > nextLevel)
                    break;

                // A shallower level hands control back to the enclosing list; after each item,
                // lastLevel holds that item's level.
                ++index;

                if (!WriteListItem(writer, context, listStyle, blocks, ref index, lastLevel))
                    break;
                
                lastLevel = nextLevel;
            }

            writer.EndElement();
        }
    }
}
