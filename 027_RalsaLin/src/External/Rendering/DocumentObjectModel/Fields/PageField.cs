/*
 * Produces the current page number, optionally prefixed by a chapter number taken from a nearby
 * numbered heading. GetChapterNumber, which PageRefField also uses, searches the paragraphs
 * yielded by GetParagraphsInSection, nearest first. GetSectionElements finds where the field's
 * top-level element sits in its section, so that search can walk backwards from it.
 */
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel.Tables;

namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class PageField : NumericFieldBase
    {
        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            number = fieldInfos.displayPageNr;

            // Unlike the other count fields, zero is accepted here; only a negative page number
            // gives "XX".
            if (number < 0)
                return "XX";

            if (pageSetup?.ChapterNumberSeparator != null)
                chapter = GetChapterNumber(this, pageSetup.ChapterHeadingStyleIndex, NumberFormat);

            return null;
        }

        internal static string GetChapterNumber(DocumentObject obj, int chapterHeadingStyleIndex, string numberFormat)
        {
            if (chapterHeadingStyleIndex == -1)
                return null;

            // Each pass i accepts only headings whose style index is chapterHeadingStyleIndex
            // minus i. With an index of 2, the nearest level-2 numbered heading wins, then level
            // 1, then level 0. The paragraph sequence is enumerated again on every pass.
            for (int i = 0; i <= chapterHeadingStyleIndex; i++)
            {
                foreach (var parent in GetParagraphsInSection(obj))
                {
                    // Paragraphs without a list item are never chosen. A match returns its list
                    // item's counter at the item's own level, formatted with the item's number
                    // style.
                    if (parent.ListItem != null && chapterHeadingStyleIndex - parent.Format.HeadingStyleIndex == i)
                        return NumberFormatter.Format(parent.ListItem.Numbers[parent.ListItem.Level],
                            parent.ListItem.NumberStyle, numberFormat);
                }
            }

            return null;
        }

        private static IEnumerable<Paragraph> GetParagraphsInSection(DocumentObject obj)
        {
            var parent = obj.GetAncestor<Paragraph>();
            if (parent != null)
            {
                // The paragraph holding the field comes first, then earlier paragraphs in reverse
                // order, so the closest heading is met first.
                yield return parent;

                var elementCollection = GetSectionElements(obj, out var idx);
                if (elementCollection != null)
                {
                    // Starting at idx - 1 skips the top-level element that contains the field. For
                    // a field inside a table cell, only its own paragraph is checked from that
                    // table, followed by the elements before the table.
                    for (int i = idx - 1; i >= 0; i--)
                    {
                        if (elementCollection[i] is Paragraph paragraph)
                        {
                            yield return paragraph;

                            continue;
                        }

                        if (!(elementCollection[i] is Table table))
                            continue;

                        foreach (var parentt in table.GetParagraphs())
                        {
                            yield return parentt;
                        }
                    }
                }
            }

            // This block runs independently of the one above. Inside a header or footer, every
            // paragraph there is yielded in forward order, including those inside tables.
            var headerfooter = obj.GetAncestor<HeaderFooter>();
            if (headerfooter != null)
            {
                DocumentElements elementCollection = headerfooter.Elements;

                for (int i = 0; i < elementCollection.Count; i++)
                {
                    if (elementCollection[i] is Paragraph paragraph)
                    {
                        yield return paragraph;

                        continue;
                    }

                    if (!(elementCollection[i] is Table table))
                        continue;

                    foreach (var parentt in table.GetParagraphs())
                    {
                        yield return parentt;
                    }
                }
            }
        }

        private static DocumentElements GetSectionElements(DocumentObject obj, out int index)
        {
            // Each step climbs from obj to the container of its collection until that collection
            // is a section's element list. The loop ends with index -1 and null once an object has
            // no parent collection.
            for (var collection = obj.ParentCollection; collection != null; collection = obj.ParentCollection)
            {
                if (collection.Container is Section section && collection == section.Elements)
                {
                    index = section.Elements.IndexOf((DocumentElement)obj);
                    return section.Elements;
                }

                obj = collection.Container;
            }

            index = -1;
            return null;
        }
    }
}
