/*
 * Exposes every revision in a document as a lazily computed sequence. Each enumeration walks the
 * document's child elements of the tracked types and, for each kind of element, yields whichever
 * of its revision properties are set. Nothing is cached, so every enumeration reflects the
 * document as it is at that moment. AcceptAll and RejectAll first copy the whole sequence into a
 * list, then call Accept or Reject on each revision, so the walk finishes before any revision is
 * resolved.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Document.Tracking
{
    /// <summary>
    /// This class represents the revision in a document.
    /// </summary>
    public class RevisionCollection : IEnumerable<Revision>
    {
        /// <summary>
        /// This is the source of the elements walked on each enumeration. It is set once, in the
        /// constructor.
        /// </summary>
        private readonly DocumentModel documentModel;

        internal RevisionCollection(DocumentModel documentModel)
        {
            this.documentModel = documentModel;
        }

        /// <summary>
        /// A new array of 22 element types is built on each call. The enumerator assumes that every
        /// listed type without its own branch below is an Inline.
        /// </summary>
        private static ElementType[] TrackedElements()
        {
            return new []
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
                ElementType.AlignmentTab
            };
        }

        /// <summary>
        /// Accepts all revisions in the document.
        /// </summary>
        public void AcceptAll()
        {
            // ToList runs the entire lazy walk before the first Accept, so the document is not
            // being enumerated while revisions are resolved. With no revisions, the loop does
            // nothing.
            foreach (var revision in this.ToList())
            {
                revision.Accept();
            }
        }

        /// <summary>
        /// Rejects all revisions in the document.
        /// </summary>
        public void RejectAll()
        {
            // This takes the same snapshot as AcceptAll, before any Reject call.
            foreach (var revision in this.ToList())
            {
                revision.Reject();
            }            
        }

        ///<inheritdoc/>
        public IEnumerator<Revision> GetEnumerator()
        {
            // Each element yields zero to three revisions, in a fixed order for its kind. For
            // example, a Run with both a Revision and a CharacterFormatRevision yields the
            // Revision first, then the format revision.
            foreach (var element in documentModel.GetChildElements(true, TrackedElements()))
            {
                if (element is Section section)
                {
                    // A section contributes only its properties revision.
                    if (section.SectionPropertiesRevision != null)
                    {
                        yield return section.SectionPropertiesRevision;
                    }
                }
                else if (element is Paragraph paragraph)
                {
                    // A paragraph can yield up to three revisions: its own revision, its paragraph
                    // format revision, and the format revision of its paragraph mark.
                    if (paragraph.Revision != null)
                    {
                        yield return paragraph.Revision;
                    }

                    if (paragraph.ParagraphFormatRevision != null)
                    {
                        yield return paragraph.ParagraphFormatRevision;
                    }

                    if (paragraph.CharacterFormatForParagraphMarkRevision != null)
                    {
                        yield return paragraph.CharacterFormatForParagraphMarkRevision;
                    }
                }
                else if (element is Tables.Table table)
                {
                    // A table yields no element-level revision here, only its format and column
                    // revisions.
                    if (table.TableFormatRevision != null)
                    {
                        yield return table.TableFormatRevision;
                    }

                    if (table.ColumnsRevision != null)
                    {
                        yield return table.ColumnsRevision;
                    }
                }
                else if (element is Tables.TableRow tableRow)
                {
                    if (tableRow.Revision != null)
                    {
                        yield return tableRow.Revision;
                    }

                    if (tableRow.RowFormatRevision != null)
                    {
                        yield return tableRow.RowFormatRevision;
                    }
                }
                else if (element is Tables.TableCell tableCell)
                {
                    if (tableCell.Revision != null)
                    {
                        yield return tableCell.Revision;
                    }

                    if (tableCell.CellFormatRevision != null)
                    {
                        yield return tableCell.CellFormatRevision;
                    }
                }
                else if (element is Run run)
                {
                    if (run.Revision != null)
                    {
                        yield return run.Revision;
                    }

                    if (run.CharacterFormatRevision != null)
                    {
                        yield return run.CharacterFormatRevision;
                    }
                }
                else if (element is SpecialCharacter specialCharacter)
                {
                    if (specialCharacter.Revision != null)
                    {
                        yield return specialCharacter.Revision;
                    }

                    if (specialCharacter.CharacterFormatRevision != null)
                    {
                        yield return specialCharacter.CharacterFormatRevision;
                    }
                }
                else
                {
                    // Every other tracked type, such as bookmarks, fields, shapes, notes and
                    // comment marks, is cast to Inline and yields at most its single Revision. A
                    // tracked type that is not an Inline would throw InvalidCastException at this
                    // cast.
                    var inline = (Inline)element;
                    if (inline.Revision != null)
                    {
                        yield return ((Inline)element).Revision;
                    }
                }
            }
        }

        /// <summary>
        /// The non-generic enumerator reuses the generic one, so both walk the document the same
        /// way.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
    }
}
