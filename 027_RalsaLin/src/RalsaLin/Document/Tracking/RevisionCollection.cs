/*
 * Exposes the tracked changes of a document as a lazily computed sequence, and lets callers accept
 * or reject all of them at once. Enumeration walks the document model's child elements of the
 * listed kinds. For each element it yields whichever revision properties are set, in a fixed
 * order. Nothing is cached: each enumeration reads the current tree, so the results reflect any
 * changes made since the last pass.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Tracking
{
    /// <summary>
    /// Represents list of revisions.
    /// </summary>
    public class RevisionCollection : IEnumerable<Revision>
    {
        /// <summary>
        /// Document whose elements are walked on every enumeration; the collection keeps no
        /// revisions of its own.
        /// </summary>
        private readonly DocumentModel documentModel;

        internal RevisionCollection(DocumentModel documentModel)
        {

            this.documentModel = documentModel;
        }

        /// <summary>
        /// Element kinds passed to GetChildElements as the filter. A kind left out here is never
        /// visited, so its revisions never appear in the sequence and are never accepted or
        /// rejected in bulk. Every kind without an explicit branch in GetEnumerator reaches the
        /// Inline cast there.
        /// </summary>
        private ElementType[] TrackedElements()
        {
            return new ElementType[]
            {
                ElementType.Section,                    
                ElementType.Paragraph,
                ElementType.Table,
                ElementType.TableRow,
                ElementType.TableCell,
                ElementType.BookmarkStart,
                ElementType.BookmarkEnd,
                ElementType.Field,
                ElementType.Hyperlink,
                ElementType.Shape,
                ElementType.Group,
                ElementType.PreservedDrawingElement,
                ElementType.Picture,
                ElementType.Run,
                ElementType.SpecialCharacter,
                ElementType.PreservedInline,
                ElementType.Note,
                ElementType.InlineContentControl,
                ElementType.Chart,
                ElementType.CommentStart,
                ElementType.CommentEnd,
                ElementType.AlignmentTab,
            };
        }

        /// <summary>
        /// Accept all revisions.
        /// </summary>
        public void AcceptAll()
        {
            // The sequence is copied to a list first because accepting can remove elements or
            // clear revision properties, which would change the tree under a lazy enumeration that
            // is still running.
            foreach (Revision revision in this.ToList())
                revision.Accept();
        }

        /// <summary>
        /// Reject all revisions.
        /// </summary>
        public void RejectAll()
        {
            // Copied to a list for the same reason as in AcceptAll: rejecting can remove elements
            // partway through the walk.
            foreach (Revision revision in this.ToList())
                revision.Reject();
        }

        #region IEnumerable<Revision> Members

        /// <summary>
        /// Returns a <see cref="IEnumerator{T}"/> that iterates through the <see cref="RevisionCollection"/>.
        /// </summary>
        public IEnumerator<Revision> GetEnumerator()
        {
            // A new array of tracked kinds is built for each enumeration. Each branch ends with
            // continue, so an element yields only from its own branch.
            foreach (Element element in documentModel.GetChildElements(true, TrackedElements()))
            {
                if (element is Section section)
                {
                    if (section.SectionPropertiesRevision != null)
                        yield return section.SectionPropertiesRevision;
                    continue;
                }
                if (element is Paragraph paragraph)
                {
                    // A paragraph can yield up to three revisions, in this order: its own, its
                    // paragraph format change, then the character format change of its paragraph
                    // mark.
                    if (paragraph.Revision != null)
                        yield return paragraph.Revision;

                    if (paragraph.ParagraphFormatRevision != null)
                        yield return paragraph.ParagraphFormatRevision;

                    if (paragraph.CharacterFormatForParagraphMarkRevision != null)
                        yield return paragraph.CharacterFormatForParagraphMarkRevision;

                    continue;
                }
                if (element is Table table)
                {
                    if (table.TableFormatRevision != null)
                        yield return table.TableFormatRevision;
                    if (table.ColumnsRevision != null)
                        yield return table.ColumnsRevision;
                    continue;
                }
                if (element is TableRow tableRow)
                {
                    if (tableRow.Revision != null)
                        yield return tableRow.Revision;
                    if (tableRow.RowFormatRevision != null)
                        yield return tableRow.RowFormatRevision;
                    continue;
                }
                if (element is TableCell tableCell)
                {
                    if (tableCell.Revision != null)
                        yield return tableCell.Revision;
                    if (tableCell.CellFormatRevision != null)
                        yield return tableCell.CellFormatRevision;
                    continue;
                }
                if (element is Run run)
                {
                    if (run.Revision != null)
                        yield return run.Revision;
                    if (run.CharacterFormatRevision != null)
                        yield return run.CharacterFormatRevision;
                    continue;
                }
                if (element is SpecialCharacter specialCharacter)
                {
                    if (specialCharacter.Revision != null)
                        yield return specialCharacter.Revision;
                    if (specialCharacter.CharacterFormatRevision != null)
                        yield return specialCharacter.CharacterFormatRevision;
                    continue;
                }

                // Every tracked kind without its own branch above is cast to Inline; an element
                // that is not an Inline would throw InvalidCastException here.
                Inline inline = (Inline)element;
                if (inline.Revision != null)
                    yield return inline.Revision;
            }
        }

        /// <summary>
        /// Non-generic form required by IEnumerable. It delegates to the generic enumerator, so
        /// both return the same sequence.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        #endregion
    }
}
