/*
 * Settles tracked changes by keeping (accept) or undoing (reject) what each revision records.
 * Accept and Reject dispatch on the revision's subtype. Format revisions are settled by clearing
 * the revision property on the revised element; on reject, a clone of the stored format is
 * restored first. Other revisions go to element-kind handlers for table cells, rows, inlines and
 * paragraphs, which remove elements or clear the revision depending on whether it is an insert, a
 * delete or a move. Move revisions also remove the pair of move-range separators around the
 * element when that pair matches.
 */
using System.Linq;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Tracking
{
    internal static class RevisionResolver
    {
        public static void Accept(Revision revision)
        {
            // Accept leaves a revision unchanged when its element is missing or has no parent.
            // This guard applies to format revisions as well, unlike in Reject.
            if (revision.RevisedElement?.Parent == null)
                return;
            if (revision is CharacterFormatRevision characterFormatRevision)
                AcceptCharacterFormatRevision(characterFormatRevision);
            else if (revision is ParagraphFormatRevision paragraphFormatRevision)
                AcceptParagraphFormatRevision(paragraphFormatRevision);
            else if (revision is SectionPropertiesRevision sectionPropertiesRevision)
                AcceptSectionPropertiesRevision(sectionPropertiesRevision);
            else if (revision is TableCellFormatRevision tableCellFormatRevision)
                AcceptTableCellFormatRevision(tableCellFormatRevision);
            else if (revision is TableRowFormatRevision tableRowFormatRevision)
                AcceptTableRowFormatRevision(tableRowFormatRevision);
            else if (revision is TableFormatRevision tableFormatRevision)
                AcceptTableFormatRevision(tableFormatRevision);
            else if (revision is TableColumnCollectionRevision tableColumnCollectionRevision)
                AcceptTableColumnCollectionRevision(tableColumnCollectionRevision);
            else
                AcceptRevision(revision);
        }

        static void AcceptRevision(Revision revision)
        {
            // The four checks are independent ifs rather than else-ifs, so an element matching
            // more than one of these types would run every matching handler. Revision kinds that a
            // handler does not list leave the element unchanged.
            if (revision.RevisedElement is TableCell tableCell)
                AcceptTableCellRevision(revision, tableCell);
            if (revision.RevisedElement is TableRow tableRow)
                AcceptTableRowRevision(revision, tableRow);
            if (revision.RevisedElement is Inline inline)
                AcceptInlineRevision(revision, inline);
            if (revision.RevisedElement is Paragraph paragraph)
                AcceptParagraphRevision(revision, paragraph);
        }

        private static void AcceptTableCellRevision(Revision revision, TableCell tableCell)
        {
            // Accepting an insert keeps the cell and only clears its mark; accepting a delete
            // removes the cell from its collection and then clears the mark.
            if (revision.RevisionType == RevisionType.Insert)
                tableCell.Revision = null;
            else if (revision.RevisionType == RevisionType.Delete)
            {
                tableCell.ParentCollection.Remove(tableCell);
                tableCell.Revision = null;
            }
        }

        private static void AcceptTableRowRevision(Revision revision, TableRow tableRow)
        {
            if (revision.RevisionType == RevisionType.Insert)
            {
                tableRow.Revision = null;
            }
            else if (revision.RevisionType == RevisionType.Delete)
            {
                // The table is read before the row is removed so it can be checked for emptiness
                // afterwards. When the deleted row was the table's last, the table itself is also
                // removed from its parent collection.
                Table parent = tableRow.Parent;
                tableRow.ParentCollection.Remove(tableRow);
                tableRow.Revision = null;

                if (parent.Rows.Count == 0)
                {
                    parent.ParentCollection.Remove(parent);
                    return;
                }
            }
        }

        private static void AcceptInlineRevision(Revision revision, Inline inline)
        {
            switch (revision.RevisionType)
            {
                // Revision kinds not listed here fall to default and leave the inline unchanged.
                default:
                    break;
                case RevisionType.Insert:
                    inline.Revision = null;
                    break;
                case RevisionType.Delete:
                    inline.ParentCollection.Remove(inline);
                    inline.Revision = null;
                    break;
                case RevisionType.MoveFrom:
                    // Separators are looked up from the inline's index in its parent collection,
                    // so this must run before the inline is removed below. Accepting a move-from
                    // removes the source content; accepting a move-to keeps the content and drops
                    // only the mark and the separators.
                    RemoveMoveToRangeSeparators(inline, true);

                    inline.Revision = null;
                    inline.ParentCollection.Remove(inline);
                    break;
                case RevisionType.MoveTo:
                    RemoveMoveToRangeSeparators(inline, false);
                    inline.Revision = null;
                    break;
            }
        }

        private static void AcceptParagraphRevision(Revision revision, Paragraph paragraph)
        {
            switch (revision.RevisionType)
            {
                default:
                    break;
                case RevisionType.Insert:
                    paragraph.Revision = null;
                    break;
                case RevisionType.Delete:
                    // The delete is carried out by removing the range from this paragraph's
                    // content end to the next paragraph's content start. This happens, and the
                    // revision is cleared, only when a next sibling exists and is a Paragraph; for
                    // the last item in the collection, or a paragraph followed by a table, nothing
                    // changes.
                    int index = paragraph.ParentCollection.IndexOf(paragraph);
                    if (index != paragraph.ParentCollection.Count - 1)
                    {
                        if (paragraph.ParentCollection[index + 1] is Paragraph nextParagraph)
                        {
                            new ContentRange(paragraph.Content.End, nextParagraph.Content.Start).Delete();
                            paragraph.Revision = null;
                        }
                    }
                    break;
                case RevisionType.MoveFrom:
                    // As with inlines, separators are removed while the paragraph is still in its
                    // collection, because the search starts from its index there.
                    RemoveMoveToRangeSeparators(paragraph, true);

                    paragraph.Revision = null;
                    paragraph.ParentCollection.Remove(paragraph);
                    break;
                case RevisionType.MoveTo:
                    RemoveMoveToRangeSeparators(paragraph, false);
                    paragraph.Revision = null;
                    break;
            }
        }

        /// <summary>
        /// Accepting a format revision keeps the element's current formatting and only drops the
        /// revision record. The seven format handlers differ only in the element type they check
        /// and the property they clear.
        /// </summary>
        private static void AcceptTableColumnCollectionRevision(TableColumnCollectionRevision revision)
        {
            if (revision.RevisedElement is Table table)
                table.ColumnsRevision = null;
        }

        private static void AcceptTableFormatRevision(TableFormatRevision revision)
        {
            if (revision.RevisedElement is Table table)
                table.TableFormatRevision = null;
        }

        private static void AcceptTableRowFormatRevision(TableRowFormatRevision revision)
        {
            if (revision.RevisedElement is TableRow tableRow)
                tableRow.RowFormatRevision = null;
        }

        private static void AcceptTableCellFormatRevision(TableCellFormatRevision revision)
        {
            if (revision.RevisedElement is TableCell tableCell)
                tableCell.CellFormatRevision = null;
        }

        private static void AcceptSectionPropertiesRevision(SectionPropertiesRevision revision)
        {
            if (revision.RevisedElement is Section section)
                section.SectionPropertiesRevision = null;
        }

        private static void AcceptParagraphFormatRevision(ParagraphFormatRevision revision)
        {
            if (revision.RevisedElement is Paragraph paragraph)
                paragraph.ParagraphFormatRevision = null;
        }

        private static void AcceptCharacterFormatRevision(CharacterFormatRevision revision)
        {
            // A character format revision can belong to a run, a special character or a
            // paragraph's mark. For a paragraph, the mark's revision is cleared, not
            // ParagraphFormatRevision.
            if (revision.RevisedElement is Run run)
            {
                run.CharacterFormatRevision = null;
            }
            else if (revision.RevisedElement is SpecialCharacter specialCharacter)
            {
                specialCharacter.CharacterFormatRevision = null;
            }
            else if (revision.RevisedElement is Paragraph paragraph)
            {
                paragraph.CharacterFormatForParagraphMarkRevision = null;
            }
        }

        /// <summary>
        /// Unlike Accept, format revisions are settled even when the element has no parent; other
        /// revisions on such an element are left as they are.
        /// </summary>
        public static void Reject(Revision revision)
        {
            if (revision.RevisedElement == null)
                return;
            if (revision is CharacterFormatRevision characterFormatRevision)
                RejectCharacterFormatRevision(characterFormatRevision);
            else if (revision is ParagraphFormatRevision paragraphFormatRevision)
                RejectParagraphFormatRevision(paragraphFormatRevision);
            else if (revision is SectionPropertiesRevision sectionPropertiesRevision)
                RejectSectionPropertiesRevision(sectionPropertiesRevision);
            else if (revision is TableCellFormatRevision tableCellFormatRevision)
                RejectTableCellFormatRevision(tableCellFormatRevision);
            else if (revision is TableRowFormatRevision tableRowFormatRevision)
                RejectTableRowFormatRevision(tableRowFormatRevision);
            else if (revision is TableFormatRevision tableFormatRevision)
                RejectTableFormatRevision(tableFormatRevision);
            else if (revision is TableColumnCollectionRevision tableColumnCollectionRevision)
                RejectTableColumnCollectionRevision(tableColumnCollectionRevision);
            else
                RejectRevision(revision);
        }

        static void RejectRevision(Revision revision)
        {
            // The removals below go through the parent collection, so an element with no parent
            // is left as it is, as in Accept.
            if (revision.RevisedElement.Parent == null)
                return;
            // Same independent-if structure as AcceptRevision.
            if (revision.RevisedElement is TableCell tableCell)
                RejectTableCellRevision(revision, tableCell);
            if (revision.RevisedElement is TableRow tableRow)
                RejectTableRowRevision(revision, tableRow);
            if (revision.RevisedElement is Inline inline)
                RejectInlineRevision(revision, inline);
            if (revision.RevisedElement is Paragraph paragraph)
                RejectParagraphRevision(revision, paragraph);
        }

        private static void RejectParagraphRevision(Revision revision, Paragraph paragraph)
        {
            switch (revision.RevisionType)
            {
                default:
                    break;
                case RevisionType.Insert:
                    // Rejecting an inserted paragraph deletes the range from its content end to
                    // the next paragraph's content start, the same operation Accept uses for a
                    // deleted paragraph. As there, it is skipped, and the revision is kept, when
                    // no Paragraph follows.
                    int index = paragraph.ParentCollection.IndexOf(paragraph);
                    if (index != paragraph.ParentCollection.Count - 1)
                    {
                        if (paragraph.ParentCollection[index + 1] is Paragraph nextParagraph)
                        {
                            new ContentRange(paragraph.Content.End, nextParagraph.Content.Start).Delete();
                            paragraph.Revision = null;
                        }
                    }
                    break;
                case RevisionType.Delete:
                    paragraph.Revision = null;
                    break;
                // Rejecting a move keeps the source and removes the destination. A move-from
                // paragraph stays and loses only its mark; a move-to paragraph is removed after
                // its separators, because their search needs its position.
                case RevisionType.MoveFrom:
                    RemoveMoveToRangeSeparators(paragraph, true);
                    paragraph.Revision = null;
                    break;
                case RevisionType.MoveTo:
                    RemoveMoveToRangeSeparators(paragraph, false);
                    paragraph.Revision = null;
                    paragraph.ParentCollection.Remove(paragraph);
                    break;
            }
        }

        private static void RejectInlineRevision(Revision revision, Inline inline)
        {
            switch (revision.RevisionType)
            {
                default:
                    break;
                // Mirror of AcceptInlineRevision: an inserted inline is removed, a deleted one is
                // kept, and a move-to inline is removed after its separators are taken away.
                case RevisionType.Insert:
                    inline.Revision = null;
                    inline.ParentCollection.Remove(inline);
                    break;
                case RevisionType.Delete:
                    inline.Revision = null;
                    break;
                case RevisionType.MoveFrom:
                    RemoveMoveToRangeSeparators(inline, true);
                    inline.Revision = null;
                    break;
                case RevisionType.MoveTo:
                    RemoveMoveToRangeSeparators(inline, false);
                    inline.Revision = null;
                    inline.ParentCollection.Remove(inline);
                    break;
            }
        }

        private static void RejectTableCellRevision(Revision revision, TableCell tableCell)
        {
            if (revision.RevisionType == RevisionType.Insert)
            {
                // Rejecting an insert removes the cell from its row's Cells; rejecting a delete
                // keeps the cell and only clears the mark.
                tableCell.Parent.Cells.Remove(tableCell);
                tableCell.Revision = null;
            }
            else if (revision.RevisionType == RevisionType.Delete)
            {
                tableCell.Revision = null;
            }
        }

        private static void RejectTableRowRevision(Revision revision, TableRow tableRow)
        {
            if (revision.RevisionType == RevisionType.Insert)
            {
                // As in AcceptTableRowRevision, the table is kept in a local before the row leaves
                // it, and a table left with no rows is removed as well.
                Table table = tableRow.Parent;
                table.Rows.Remove(tableRow);
                tableRow.Revision = null;

                if (table.Rows.Count == 0)
                    table.ParentCollection.Remove(table);
            }
            else if (revision.RevisionType == RevisionType.Delete)
            {
                tableRow.Revision = null;
            }
        }

        private static void RejectTableColumnCollectionRevision(TableColumnCollectionRevision revision)
        {
            if (revision.RevisedElement is Table table)
            {
                // The table's current columns are replaced with those stored on the revision, in
                // their stored order. ColumnsRevision must be read before it is set to null below.
                table.Columns.Clear();
                foreach (var column in table.ColumnsRevision.Columns)
                    table.Columns.Add(column);
                table.ColumnsRevision = null;
            }
        }

        private static void RejectTableFormatRevision(TableFormatRevision revision)
        {
            if (revision.RevisedElement is Table table)
            {
                // A clone of the stored format is assigned so the element does not share the
                // object held by the revision, which is dropped on the next line. The other reject
                // handlers follow the same pattern.
                table.TableFormat = table.TableFormatRevision.TableFormat.Clone();
                table.TableFormatRevision = null;
            }
        }

        private static void RejectTableRowFormatRevision(TableRowFormatRevision revision)
        {
            if (revision.RevisedElement is TableRow tableRow)
            {
                // The row's own insert or delete revision is saved and put back. Whatever the two
                // setters below do to Revision, the row ends up with the revision it had before.
                Revision currentRevision = tableRow.Revision;
                tableRow.RowFormat = revision.RowFormat.Clone();
                tableRow.RowFormatRevision = null;
                tableRow.Revision = currentRevision;
            }
        }

        private static void RejectTableCellFormatRevision(TableCellFormatRevision revision)
        {
            if (revision.RevisedElement is TableCell tableCell)
            {
                // Same save-and-restore of the cell's Revision as for rows.
                Revision currentRevision = tableCell.Revision;
                tableCell.CellFormat = tableCell.CellFormatRevision.CellFormat.Clone();
                tableCell.CellFormatRevision = null;
                tableCell.Revision = currentRevision;
            }
        }

        private static void RejectSectionPropertiesRevision(SectionPropertiesRevision revision)
        {
            if (revision.RevisedElement is Section section)
            {
                // The revision's getters create default settings when none were stored, so
                // rejecting a revision without stored page setup or note settings resets the
                // section to those defaults.
                section.PageSetup = revision.PageSetup.Clone();
                section.FootnoteSettings = revision.FootnoteSettings.Clone(null);
                section.EndnoteSettings = revision.EndnoteSettings.Clone(null);
                section.SectionPropertiesRevision = null;
            }
        }

        private static void RejectParagraphFormatRevision(ParagraphFormatRevision revision)
        {
            if (revision.RevisedElement is Paragraph paragraph)
            {
                paragraph.ParagraphFormat = paragraph.ParagraphFormatRevision.ParagraphFormat.Clone();
                paragraph.ParagraphFormatRevision = null;
            }
        }

        private static void RejectCharacterFormatRevision(CharacterFormatRevision revision)
        {
            if (revision.RevisedElement is Run run)
            {
                run.CharacterFormat = run.CharacterFormatRevision.CharacterFormat.Clone();
                run.CharacterFormatRevision = null;
            }
            else if (revision.RevisedElement is SpecialCharacter specialCharacter)
            {
                specialCharacter.CharacterFormat = specialCharacter.CharacterFormatRevision.CharacterFormat.Clone();
                specialCharacter.CharacterFormatRevision = null;
            }
            else if (revision.RevisedElement is Paragraph paragraph)
            {
                // The paragraph's own Revision is preserved around the mark-format change, in the
                // same way as for rows and cells; the run and special-character branches do not
                // save it.
                Revision currentRevision = paragraph.Revision;
                paragraph.CharacterFormatForParagraphMark = paragraph.CharacterFormatForParagraphMarkRevision.CharacterFormat.Clone();
                paragraph.CharacterFormatForParagraphMarkRevision = null;
                paragraph.Revision = currentRevision;
            }
        }

        /// <summary>
        /// Removes the move-range separator pair around a moved element only when the pair brackets
        /// it as expected. The nearest separator on the left must be a start, the nearest on the
        /// right must be an end, and both must have IsFrom equal to isMoveFrom. For example, with a
        /// from-start, the element, then a from-end, a call with isMoveFrom true removes both. If
        /// either side is missing, has the wrong start/end role or the wrong direction, nothing is
        /// removed.
        /// </summary>
        static void RemoveMoveToRangeSeparators(Element startingElement, bool isMoveFrom)
        {
            MoveRangeSeparator leftMoveRangeSeparator = FindTheClosestMoveRangeSeparator(startingElement, true);
            MoveRangeSeparator rightMoveRangeSeparator = FindTheClosestMoveRangeSeparator(startingElement, false);

            if (leftMoveRangeSeparator == null || rightMoveRangeSeparator == null)
                return;

            if (!leftMoveRangeSeparator.IsStart || rightMoveRangeSeparator.IsStart)
                return;

            if ((isMoveFrom && !leftMoveRangeSeparator.IsFrom) || (!isMoveFrom && leftMoveRangeSeparator.IsFrom))
                return;

            if ((isMoveFrom && !rightMoveRangeSeparator.IsFrom) || (!isMoveFrom && rightMoveRangeSeparator.IsFrom))
                return;

            leftMoveRangeSeparator.ParentCollection.Remove(leftMoveRangeSeparator);
            rightMoveRangeSeparator.ParentCollection.Remove(rightMoveRangeSeparator);
        }

        /// <summary>
        /// Scans siblings outward from the element, looking inside each sibling for its separator
        /// nearest the element, then climbs to the parent; returns null at the top of the tree.
        /// </summary>
        private static MoveRangeSeparator FindTheClosestMoveRangeSeparator(Element element, bool left)
        {
            // Ends the recursion: an element with no parent collection stops the search, including
            // the null passed in once the root's Parent is reached.
            if (element?.ParentCollection == null)
                return null;

            int elementIndex = element.ParentCollection.IndexOf(element);
            int index = left ? elementIndex - 1 : elementIndex + 1;

            while (left ? index >= 0 : index < element.ParentCollection.Count)
            {
                Element parentElement = element.ParentCollection[index];
                if (parentElement is MoveRangeSeparator moveRangeSeparator)
                    return moveRangeSeparator;
                // Inside a sibling, the separator closest to the element is wanted: the last one
                // when looking left, the first one when looking right.
                var moveRangeSeparators = parentElement.GetChildElements(true,
                    new ElementType[] {ElementType.MoveRangeSeparator});
                Element lastMoveRangeSeparator = left ? moveRangeSeparators.LastOrDefault() : moveRangeSeparators.FirstOrDefault();
                if (lastMoveRangeSeparator != null)
                    return (MoveRangeSeparator)lastMoveRangeSeparator;
                
                if (left)
                    index--;
                else
                    index++;
            }

            // No separator was found among the siblings on this side, so the search continues from
            // the parent and scans the parent's siblings in the same direction.
            return FindTheClosestMoveRangeSeparator(element.Parent, left);
        }
    }
}
