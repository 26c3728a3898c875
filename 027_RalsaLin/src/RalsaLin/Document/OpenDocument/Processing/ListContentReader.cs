/*
 * Reads an OpenDocument text:list into a flat list of paragraphs, each assigned a list format.
 * ReadList records the list's id, style and continuation in the context, raises the context's list
 * level while reading its items and lowers it afterwards. ReadListItem reads headings and
 * paragraphs and recurses into nested lists, appending their paragraphs in document order.
 */
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ListContentReader
    {
        /// <summary>
        /// Outline level 0 takes the context's current list format, and any other level n takes the
        /// format at n - 1, e.g. level 2 uses 1. The paragraph's special and left indentation are
        /// then overwritten by the list level's paragraph format.
        /// </summary>
        private static Paragraph AddParagraph(OdtReaderContext context, Paragraph paragraph)
        {
            // Resolve list format
            int level = (int)paragraph.ParagraphFormat.OutlineLevel;

            var listFormat = level == 0 ? context.GetListFormat() 
                : context.GetListFormat(level - 1);

            paragraph.ListFormat = listFormat;

            // Override format to match lexicographic representation
            var parentFormat = listFormat.ListLevelFormat.ParagraphFormat;
            var paragraphFormat = paragraph.ParagraphFormat;
            paragraphFormat.SpecialIndentation = parentFormat.SpecialIndentation;
            paragraphFormat.LeftIndentationInternal = parentFormat.LeftIndentationInternal;

            return paragraph;
        }

        /// <summary>
        /// Children other than headings, paragraphs and nested lists are skipped.
        /// </summary>
        private static IList<Paragraph> ReadListItem(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var blocks = new List<Paragraph>();

            // ListItem
            foreach (var child in reader.ReadChildren())
                switch (child)
                {
                    // Heading
                    case "text:h":
                        blocks.Add(AddParagraph(context,
                            BlockContentReader.ReadHeading(reader, context, out _)));
                        break;
                    // Paragraph
                    case "text:p":
                        blocks.Add(AddParagraph(context,
                            BlockContentReader.ReadParagraph(reader, context, false, out _)));
                        break;
                    // List can exist in in list item
                    case "text:list": blocks.AddRange(ReadList(reader, context)); break;
                }

            return blocks;
        }

        public static IList<Paragraph> ReadList(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // Collect general information about list
            string listId = null, continueListId = null;
            foreach (var attribute in reader.GetAttributes())
                switch (attribute.Key)
                {
                    case "xml:id":
                        // An xml:id becomes both the local id and the context's last list id.
                        context.LastListId = listId = attribute.Value;
                        break;
                    case "text:continue-list":
                        continueListId = attribute.Value; break;
                    case "text:style-name":
                        // An unknown style name leaves the previous LastListStyle in place.
                        if (context.ListStyles.TryGetValue(attribute.Value, out var style))
                            context.LastListStyle = style;
                        break;
                    default: attribute.Key.PrintSkippedAttributeInfo(); break;
                }

            // Continuation is applied after all attributes are read; listId is null when the list
            // had no xml:id.
            if (continueListId != null)
                context.CopyListAttributes(continueListId, listId);

            var blocks = new List<Paragraph>();

            // Each nested ReadList call raises the level again and lowers it before returning, so
            // increases and decreases stay paired.
            context.IncreaseListLevel();
            foreach (var child in reader.ReadChildren())
                switch (child)
                {
                    // ListItems return 'Paragraph' independent of '#text'
                    case "text:list-item":
                        blocks.AddRange(ReadListItem(reader, context));
                        break;
                }

            context.DecreaseListLevel();

            return blocks;
        }
    }
}
