/*
 * Settles tracked-change revisions on document elements, either by keeping the change (Accept) or
 * undoing it (Reject). Each entry point first switches on the revision subtype. Format revisions
 * clear or restore a stored format on a table, row, cell, section, paragraph, run or special
 * character. Any other revision goes through type tests on the revised element and then a switch
 * on RevisionType. Accepting an insert or rejecting a delete only drops the element's mark, while
 * the opposite cases remove the element or merge a paragraph into the next one. Move revisions
 * also strip the pair of MoveRangeSeparator markers around the element, which are found by
 * scanning siblings and then ancestors.
 */
using System.Linq;

namespace RalsaLin.Office.Document.Tracking
{
	internal static class RevisionResolver
	{
		public static void Accept(Revision revision)
		{
			// The null-conditional also returns when RevisedElement itself is null, so a detached
			// or missing element is left untouched and its revision stays.
			if (revision.RevisedElement?.Parent == null)
			{
				return;
			}
			switch (revision)
			{
			case CharacterFormatRevision rev:
				AcceptCharacterFormatRevision(rev);
				break;
			case ParagraphFormatRevision rev2:
				AcceptParagraphFormatRevision(rev2);
				break;
			case SectionPropertiesRevision rev3:
				AcceptSectionPropertiesRevision(rev3);
				break;
			case TableCellFormatRevision rev4:
				AcceptTableCellFormatRevision(rev4);
				break;
			case TableRowFormatRevision rev5:
				AcceptTableRowFormatRevision(rev5);
				break;
			case TableFormatRevision rev6:
				AcceptTableFormatRevision(rev6);
				break;
			case TableColumnCollectionRevision rev7:
				AcceptTableColumnCollectionRevision(rev7);
				break;
			default:
				AcceptRevision(revision);
				break;
			}
		}

		/// <summary>
		/// These are separate ifs rather than else-ifs, so an element that matched more than one of
		/// these types would be handled once for each match.
		/// </summary>
		private static void AcceptRevision(Revision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableCell tableCell)
			{
				AcceptTableCellRevision(revision, tableCell);
			}
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableRow tableRow)
			{
				AcceptTableRowRevision(revision, tableRow);
			}
			if (revision.RevisedElement is Inline inline)
			{
				AcceptInlineRevision(revision, inline);
			}
			if (revision.RevisedElement is Paragraph paragraph)
			{
				AcceptParagraphRevision(revision, paragraph);
			}
		}

		private static void AcceptTableCellRevision(Revision revision, RalsaLin.Office.Document.Tables.TableCell tableCell)
		{
			// Accepting an insert keeps the cell and drops only its mark, while accepting a delete
			// takes the cell out of its collection. Any other RevisionType is ignored.
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
				tableCell.Revision = null;
				break;
			case RevisionType.Delete:
				tableCell.ParentCollection.Remove(tableCell);
				tableCell.Revision = null;
				break;
			}
		}

		private static void AcceptTableRowRevision(Revision revision, RalsaLin.Office.Document.Tables.TableRow tableRow)
		{
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
				tableRow.Revision = null;
				break;
			case RevisionType.Delete:
			{
				// The table is captured before the row leaves its collection, so that it can still
				// be checked afterwards.
				RalsaLin.Office.Document.Tables.Table parent = tableRow.Parent;
				tableRow.ParentCollection.Remove(tableRow);
				tableRow.Revision = null;
				// A table left without rows is removed as well. For example, accepting the
				// deletion of the only row of a one-row table removes the whole table.
				if (parent.Rows.Count == 0)
				{
					parent.ParentCollection.Remove(parent);
				}
				break;
			}
			}
		}

		private static void AcceptInlineRevision(Revision revision, Inline inline)
		{
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
				inline.Revision = null;
				break;
			case RevisionType.Delete:
				inline.ParentCollection.Remove(inline);
				inline.Revision = null;
				break;
			// MoveFrom marks the source of a move. Accepting it drops the bracketing separators
			// and removes the inline, while MoveTo keeps the inline at its destination.
			case RevisionType.MoveFrom:
				// This runs before the removal, because the separator search starts from the
				// inline's index in its parent collection.
				RemoveMoveToRangeSeparators(inline, isMoveFrom: true);
				inline.Revision = null;
				inline.ParentCollection.Remove(inline);
				break;
			case RevisionType.MoveTo:
				RemoveMoveToRangeSeparators(inline, isMoveFrom: false);
				inline.Revision = null;
				break;
			}
		}

		private static void AcceptParagraphRevision(Revision revision, Paragraph paragraph)
		{
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
				paragraph.Revision = null;
				break;
			case RevisionType.Delete:
			{
				// Accepting a paragraph deletion deletes the span from this paragraph's content
				// end to the next paragraph's content start, which joins the two. When the
				// paragraph is last in its collection or is followed by something other than a
				// paragraph, nothing is deleted and the revision stays.
				int num = paragraph.ParentCollection.IndexOf(paragraph);
				if (num != paragraph.ParentCollection.Count - 1 && paragraph.ParentCollection[num + 1] is Paragraph paragraph2)
				{
					new ContentRange(paragraph.Content.End, paragraph2.Content.Start).Delete();
					paragraph.Revision = null;
				}
				break;
			}
			case RevisionType.MoveFrom:
				RemoveMoveToRangeSeparators(paragraph, isMoveFrom: true);
				paragraph.Revision = null;
				paragraph.ParentCollection.Remove(paragraph);
				break;
			case RevisionType.MoveTo:
				RemoveMoveToRangeSeparators(paragraph, isMoveFrom: false);
				paragraph.Revision = null;
				break;
			}
		}

		/// <summary>
		/// Accepting any format revision keeps the element's current formatting and only discards
		/// the old values the revision held.
		/// </summary>
		private static void AcceptTableColumnCollectionRevision(TableColumnCollectionRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.Table table)
			{
				table.ColumnsRevision = null;
			}
		}

		private static void AcceptTableFormatRevision(TableFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.Table table)
			{
				table.TableFormatRevision = null;
			}
		}

		private static void AcceptTableRowFormatRevision(TableRowFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableRow tableRow)
			{
				tableRow.RowFormatRevision = null;
			}
		}

		private static void AcceptTableCellFormatRevision(TableCellFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableCell tableCell)
			{
				tableCell.CellFormatRevision = null;
			}
		}

		private static void AcceptSectionPropertiesRevision(SectionPropertiesRevision revision)
		{
			if (revision.RevisedElement is Section section)
			{
				section.SectionPropertiesRevision = null;
			}
		}

		private static void AcceptParagraphFormatRevision(ParagraphFormatRevision revision)
		{
			if (revision.RevisedElement is Paragraph paragraph)
			{
				paragraph.ParagraphFormatRevision = null;
			}
		}

		/// <summary>
		/// For a paragraph, the character-format revision belongs to its paragraph mark, which is
		/// tracked in its own property.
		/// </summary>
		private static void AcceptCharacterFormatRevision(CharacterFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Run run)
			{
				run.CharacterFormatRevision = null;
			}
			if (revision.RevisedElement is SpecialCharacter specialCharacter)
			{
				specialCharacter.CharacterFormatRevision = null;
				return;
			}
			if (revision.RevisedElement is Paragraph paragraph)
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
			{
				return;
			}
			switch (revision)
			{
			case CharacterFormatRevision rev:
				RejectCharacterFormatRevision(rev);
				break;
			case ParagraphFormatRevision rev2:
				RejectParagraphFormatRevision(rev2);
				break;
			case SectionPropertiesRevision rev3:
				RejectSectionPropertiesRevision(rev3);
				break;
			case TableCellFormatRevision rev4:
				RejectTableCellFormatRevision(rev4);
				break;
			case TableRowFormatRevision rev5:
				RejectTableRowFormatRevision(rev5);
				break;
			case TableFormatRevision rev6:
				RejectTableFormatRevision(rev6);
				break;
			case TableColumnCollectionRevision rev7:
				RejectTableColumnCollectionRevision(rev7);
				break;
			default:
				RejectRevision(revision);
				break;
			}
		}

		private static void RejectRevision(Revision revision)
		{
			// The removals below go through the parent collection, so an element with no parent
			// is left as it is, as in Accept.
			if (revision.RevisedElement.Parent == null)
			{
				return;
			}
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableCell tableCell)
			{
				RejectTableCellRevision(revision, tableCell);
			}
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableRow tableRow)
			{
				RejectTableRowRevision(revision, tableRow);
			}
			if (revision.RevisedElement is Inline inline)
			{
				RejectInlineRevision(revision, inline);
			}
			if (revision.RevisedElement is Paragraph paragraph)
			{
				RejectParagraphRevision(revision, paragraph);
			}
		}

		private static void RejectParagraphRevision(Revision revision, Paragraph paragraph)
		{
			switch (revision.RevisionType)
			{
			// Rejecting an inserted paragraph uses the same span deletion that Accept uses for a
			// deleted one. It also leaves everything as it is when no paragraph follows.
			case RevisionType.Insert:
			{
				int num = paragraph.ParentCollection.IndexOf(paragraph);
				if (num != paragraph.ParentCollection.Count - 1 && paragraph.ParentCollection[num + 1] is Paragraph paragraph2)
				{
					new ContentRange(paragraph.Content.End, paragraph2.Content.Start).Delete();
					paragraph.Revision = null;
				}
				break;
			}
			case RevisionType.Delete:
				paragraph.Revision = null;
				break;
			// Rejecting a move is the mirror of accepting it: the source (MoveFrom) stays and the
			// destination (MoveTo) is removed. Both cases drop the bracketing separators first,
			// while the element is still in its collection.
			case RevisionType.MoveFrom:
				RemoveMoveToRangeSeparators(paragraph, isMoveFrom: true);
				paragraph.Revision = null;
				break;
			case RevisionType.MoveTo:
				RemoveMoveToRangeSeparators(paragraph, isMoveFrom: false);
				paragraph.Revision = null;
				paragraph.ParentCollection.Remove(paragraph);
				break;
			}
		}

		private static void RejectInlineRevision(Revision revision, Inline inline)
		{
			switch (revision.RevisionType)
			{
			// Rejecting an inserted inline removes it, and rejecting a deleted one only clears its
			// mark so the content stays.
			case RevisionType.Insert:
				inline.Revision = null;
				inline.ParentCollection.Remove(inline);
				break;
			case RevisionType.Delete:
				inline.Revision = null;
				break;
			case RevisionType.MoveFrom:
				RemoveMoveToRangeSeparators(inline, isMoveFrom: true);
				inline.Revision = null;
				break;
			case RevisionType.MoveTo:
				RemoveMoveToRangeSeparators(inline, isMoveFrom: false);
				inline.Revision = null;
				inline.ParentCollection.Remove(inline);
				break;
			}
		}

		private static void RejectTableCellRevision(Revision revision, RalsaLin.Office.Document.Tables.TableCell tableCell)
		{
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
				tableCell.Parent.Cells.Remove(tableCell);
				tableCell.Revision = null;
				break;
			case RevisionType.Delete:
				tableCell.Revision = null;
				break;
			}
		}

		private static void RejectTableRowRevision(Revision revision, RalsaLin.Office.Document.Tables.TableRow tableRow)
		{
			switch (revision.RevisionType)
			{
			case RevisionType.Insert:
			{
				// As with an accepted deletion, a table that loses its last row this way is
				// removed from its own collection.
				RalsaLin.Office.Document.Tables.Table parent = tableRow.Parent;
				parent.Rows.Remove(tableRow);
				tableRow.Revision = null;
				if (parent.Rows.Count == 0)
				{
					parent.ParentCollection.Remove(parent);
				}
				break;
			}
			case RevisionType.Delete:
				tableRow.Revision = null;
				break;
			}
		}

		private static void RejectTableColumnCollectionRevision(TableColumnCollectionRevision revision)
		{
			if (!(revision.RevisedElement is RalsaLin.Office.Document.Tables.Table table))
			{
				return;
			}
			// The table's columns are cleared and refilled, in order, from the column list the
			// revision saved, and then the revision is dropped. An empty saved list leaves the
			// table with no columns.
			table.Columns.Clear();
			foreach (RalsaLin.Office.Document.Tables.TableColumn column in table.ColumnsRevision.Columns)
			{
				table.Columns.Add(column);
			}
			table.ColumnsRevision = null;
		}

		private static void RejectTableFormatRevision(TableFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.Table table)
			{
				// The table receives a clone of the saved format rather than the saved object
				// itself, before the revision is cleared.
				table.TableFormat = table.TableFormatRevision.TableFormat.Clone();
				table.TableFormatRevision = null;
			}
		}

		private static void RejectTableRowFormatRevision(TableRowFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableRow tableRow)
			{
				// The row's insert/delete mark is saved before the two setters and put back after
				// them. The row therefore keeps the same mark it had before its format was rolled
				// back.
				Revision revision2 = tableRow.Revision;
				tableRow.RowFormat = revision.RowFormat.Clone();
				tableRow.RowFormatRevision = null;
				tableRow.Revision = revision2;
			}
		}

		private static void RejectTableCellFormatRevision(TableCellFormatRevision revision)
		{
			if (revision.RevisedElement is RalsaLin.Office.Document.Tables.TableCell tableCell)
			{
				// As for rows, the cell's insert/delete mark is kept across the format swap by
				// saving and restoring it.
				Revision revision2 = tableCell.Revision;
				tableCell.CellFormat = tableCell.CellFormatRevision.CellFormat.Clone();
				tableCell.CellFormatRevision = null;
				tableCell.Revision = revision2;
			}
		}

		private static void RejectSectionPropertiesRevision(SectionPropertiesRevision revision)
		{
			if (revision.RevisedElement is Section section)
			{
				// Section settings are copied from the revision's saved values. The revision
				// itself is then cleared, as in the other format rejections.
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
			if (revision.RevisedElement is RalsaLin.Office.Document.Run run)
			{
				run.CharacterFormat = run.CharacterFormatRevision.CharacterFormat.Clone();
				run.CharacterFormatRevision = null;
				return;
			}
			if (revision.RevisedElement is SpecialCharacter specialCharacter)
			{
				specialCharacter.CharacterFormat = specialCharacter.CharacterFormatRevision.CharacterFormat.Clone();
				specialCharacter.CharacterFormatRevision = null;
				return;
			}
			if (revision.RevisedElement is Paragraph paragraph)
			{
				// The paragraph's own revision is saved and restored around the paragraph-mark
				// format swap, as for rows and cells.
				Revision revision2 = paragraph.Revision;
				paragraph.CharacterFormatForParagraphMark = paragraph.CharacterFormatForParagraphMarkRevision.CharacterFormat.Clone();
				paragraph.CharacterFormatForParagraphMarkRevision = null;
				paragraph.Revision = revision2;
			}
		}

		/// <summary>
		/// The nearest separator on each side of the element is looked up. Both are removed only
		/// when the left one is a start, the right one is an end, and both are of the kind
		/// isMoveFrom asks for (from-separators for MoveFrom, to-separators for MoveTo). For
		/// example, a from-start, the run and a from-end with isMoveFrom true removes both
		/// separators, but if the left one were a to-start nothing would be removed.
		/// </summary>
		private static void RemoveMoveToRangeSeparators(Element startingElement, bool isMoveFrom)
		{
			MoveRangeSeparator moveRangeSeparator = FindTheClosestMoveRangeSeparator(startingElement, left: true);
			MoveRangeSeparator moveRangeSeparator2 = FindTheClosestMoveRangeSeparator(startingElement, left: false);
			if (moveRangeSeparator == null || moveRangeSeparator2 == null || !moveRangeSeparator.IsStart || moveRangeSeparator2.IsStart || (isMoveFrom && !moveRangeSeparator.IsFrom) || (!isMoveFrom && moveRangeSeparator.IsFrom) || (isMoveFrom && !moveRangeSeparator2.IsFrom) || (!isMoveFrom && moveRangeSeparator2.IsFrom))
			{
				return;
			}
			moveRangeSeparator.ParentCollection.Remove(moveRangeSeparator);
			moveRangeSeparator2.ParentCollection.Remove(moveRangeSeparator2);
		}

		/// <summary>
		/// A sibling that is itself a separator is returned at once. Otherwise the last separator
		/// among that sibling's descendants is taken, in either scan direction. If no sibling
		/// yields one, the search repeats from the parent and keeps climbing until an element
		/// without a parent collection returns null.
		/// </summary>
		private static MoveRangeSeparator FindTheClosestMoveRangeSeparator(Element element, bool left)
		{
			if (element?.ParentCollection == null)
			{
				return null;
			}
			int num = element.ParentCollection.IndexOf(element);
			// The scan starts next to the element itself. An element at index 3 scans indexes 2, 1
			// and 0 when left is true, or indexes 4, 5 and so on up to Count − 1 when it is false.
			int i = (left ? (num - 1) : (num + 1));
			while (left ? (i >= 0) : (i < element.ParentCollection.Count))
			{
				Element element2 = element.ParentCollection[i];
				if (element2 is MoveRangeSeparator result)
				{
					return result;
				}
				if (Enumerable.LastOrDefault<Element>(element2.GetChildElements(descend: true, new ElementType[1] { ElementType.MoveRangeSeparator })) is MoveRangeSeparator result2)
				{
					return result2;
				}
				if (left)
				{
					i--;
				}
				else
				{
					i++;
				}
			}
			return FindTheClosestMoveRangeSeparator(element.Parent, left);
		}
	}
}
