/*
 * Reads ODF text:list elements into one flat list of paragraphs and attaches list formatting as it
 * goes. ReadList handles the list's attributes, raises the context's list level around its
 * children and collects each item. ReadListItem reads headings, paragraphs and nested lists in
 * document order, and nested lists recurse into ReadList. Each heading or paragraph passes through
 * AddParagraph, which takes a list format from the context and copies its indentation onto the
 * paragraph.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    using System.Collections.Generic;

    internal static class ListContentReader
    {
        /// <summary>
        /// Outline level 0 asks the context for a list format by a null name. A heading at outline
        /// level n asks for level n-1; for example, level 2 gives level 1. The list level's special
        /// and left indentation then overwrite the paragraph's own.
        /// </summary>
        private static Paragraph AddParagraph(OdtReaderContext context, Paragraph paragraph)
        {
            int outlineLevel = (int)paragraph.ParagraphFormat.OutlineLevel;

            ListFormat listFormat = (outlineLevel == 0) ? 
                context.GetListFormat((string)null) : 
                context.GetListFormat(outlineLevel - 1, null);

            paragraph.ListFormat = listFormat;

            ParagraphFormat val1 = paragraph.ParagraphFormat;

            ParagraphFormat paragraphFormat = listFormat.ListLevelFormat.ParagraphFormat;

            val1.SpecialIndentation = paragraphFormat.SpecialIndentation;
            val1.LeftIndentationInternal = paragraphFormat.LeftIndentationInternal;

            return paragraph;
        }

        private static IList<Paragraph> ReadListItem(OdtXmlTextReader reader, OdtReaderContext context)
        {
            List<Paragraph> list = new List<Paragraph>();

            // Only headings, paragraphs and nested lists are read; other children are passed over.
            // Paragraphs from nested lists are appended to this same flat result.
            foreach (string item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "text:h":
                        {
                            Paragraph val3 = BlockContentReader.ReadHeading(reader, context, out int? outlineLevel);

                            list.Add(AddParagraph(context, val3));

                            break;
                        }
                    case "text:p":
                        {
                            Paragraph val3 = BlockContentReader.ReadParagraph(reader, context, false, out int? outlineLevel2);

                            list.Add(AddParagraph(context, val3));

                            break;
                        }
                    case "text:list":
                        {
                            list.AddRange(ReadList(reader, context));

                            break;
                        }
                }

            }

            return list;
        }

        public static IList<Paragraph> ReadList(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string lastListId = null;
            string listContinuationStyleName = null;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "xml:id":

                        // The id is kept locally for continuation and is also stored as the
                        // context's last list id.
                        context.LastListId = lastListId = attribute.Value;

                        break;

                    case "text:continue-list":

                        listContinuationStyleName = attribute.Value;

                        break;

                    case "text:style-name":

                        // A style name not found in ListStyles is ignored and leaves LastListStyle
                        // unchanged.
                        if (!context.ListStyles.TryGetValue(attribute.Value, out ListStyle latest))
                        {
                            break;
                        }

                        context.LastListStyle = latest;

                        break;

                    default:

                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);

                        break;
                }
            }

            // Continuation is applied after all attributes are read, so the list's own id is known
            // whatever order the attributes come in.
            if (listContinuationStyleName != null)
            {
                context.CopyListAttributes(listContinuationStyleName, lastListId);
            }

            List<Paragraph> list = new List<Paragraph>();

            // The level is raised before the items and lowered after them, so lists nested inside
            // are read one level deeper.
            context.IncreaseListLevel(null);

            foreach (string item in reader.ReadChildren())
            {
                // Only text:list-item children add paragraphs; any other child is skipped.
                if (item == "text:list-item")
                {
                    list.AddRange(ReadListItem(reader, context));
                }
            }

            context.DecreaseListLevel(null);

            return list;
        }

    }
}
