/*
 * Base for visitors that insert content at a ContentPosition. Each static entry point builds a
 * concrete visitor and has the position's parent element Accept it; the Visit overload for that
 * element's runtime type stores whatever the matching abstract InsertTo method returns. That
 * stored value is the position after the inserted content and is read back as soon as Accept
 * returns. Subclasses may change the offset and child flag while descending, so an instance serves
 * one insertion at a time unless Reset reloads it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.Visitors
{
    internal abstract class InsertVisitor : IElementVisitor
    {
        /// <summary>
        /// Set by whichever Visit overload Accept reaches and null before that; Reset uses null to
        /// tell a fresh visitor from one that has already run.
        /// </summary>
        private ContentPosition resultPosition;

        /// <summary>
        /// Copied from the starting position; besides real character offsets it also takes 0 or
        /// Int32.MaxValue when AtEnd is set.
        /// </summary>
        protected int CharOffset { get; private set; }
        /// <summary>
        /// True when the position lies among a node's children rather than beside the node;
        /// subclasses may change it during the descent.
        /// </summary>
        protected bool AtChildren { get; set; }

        protected InsertVisitor(ContentPosition position)
        {
            CharOffset = position.CharOffset;
            AtChildren = position.IsChildPosition;
        }

        /// <summary>
        /// A flag view of CharOffset: any nonzero offset counts as the end, so an offset of 3 reads
        /// as true, and setting the flag replaces the offset with 0 or Int32.MaxValue, discarding
        /// the exact value.
        /// </summary>
        protected Boolean AtEnd
        {
            get
            {
                return
                    CharOffset != 0;
            }
            set
            {
                CharOffset =
                    value
                        ? Int32.MaxValue
                        : 0;
            }
        }
        public static ContentPosition InsertElement(ContentPosition position, Element element)
        {
            // ImportMap is cleared only after the visit has returned, so whatever it holds stays
            // in place for the whole insertion.
            ContentPosition result =
                Insert(position.Parent, new InsertElementVisitor(position, element));
            // <hack>
            position.Parent.Document.ImportMap = null;
            // </hack>
            return
                result;
        }
        /// <summary>
        /// Text insertion has no ImportMap step; it only dispatches an InsertTextVisitor from the
        /// position's parent.
        /// </summary>
        public static ContentPosition InsertText(ContentPosition position, String text)
        {
            return
                Insert(position.Parent, new InsertTextVisitor(position, text));
        }
        public static ContentPosition InsertElements(ContentPosition position, IEnumerable<Element> elements)
        {
            // Elements are inserted one after another, each at the position returned by the
            // previous insertion, so they end up in sequence order. An empty sequence returns
            // position unchanged, though ImportMap is still cleared and the Tag step below still
            // runs.
            InsertElementVisitor insertElementVisitor = null;
            foreach (Element element in elements)
            {
                // Dispatch starts from the parent of the latest position: the caller's position
                // for the first element, then each returned result.
                Element positionChild =
                    position.Parent;
                insertElementVisitor =
                    insertElementVisitor
                    ?? new InsertElementVisitor(position, element);
                // The returned position becomes the starting point for the next element.
                position =
                    Insert(positionChild, insertElementVisitor.Reset(element, position));
            }
            // <hack>
            position.Parent.Document.ImportMap = null;
            // </hack>
            if (position.Parent.Document.Tag == null)
            {
                // A document without a Tag takes the Tag of the first inserted element that
                // belongs to a document; when none does, Tag stays null.
                position.Parent.Document.Tag =
                    elements
                    .FirstOrDefault(e => e.Document != null)
                    ?.Document.Tag;
            }
            return
                position;
        }
        private static ContentPosition Insert(Element positionParent, InsertVisitor insertVisitor)
        {
            // Accept calls back the Visit overload for the element's runtime type, which sets
            // resultPosition; it is read immediately, so it holds only this dispatch's result.
            positionParent.Accept(insertVisitor);
            return
                insertVisitor.resultPosition;
        }
        protected void Reset(ContentPosition position)
        {
            // Offset and child flag are reloaded only on a visitor that has already produced a
            // result; an unused visitor keeps the values from its constructor. Clearing
            // resultPosition marks it unused again.
            if (resultPosition != null)
            {
                CharOffset = position.CharOffset;
                AtChildren = position.IsChildPosition;
                resultPosition = null;
            }
        }

        /// <summary>
        /// Each method handles one element kind, may descend by calling other InsertTo methods, and
        /// returns the position just after the inserted content.
        /// </summary>
        protected abstract ContentPosition InsertToDocument(ElementNode document);
        protected abstract ContentPosition InsertToSection(ElementNode section);
        protected abstract ContentPosition InsertToHeaderFooter(ElementNode headerFooter);
        protected abstract ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries);
        protected abstract ContentPosition InsertToTable(ElementNode table);
        protected abstract ContentPosition InsertToTableRow(ElementNode tableRow);
        protected abstract ContentPosition InsertToTableCell(ElementNode tableCell);
        protected abstract ContentPosition InsertToParagraph(ElementNode paragraph);
        protected abstract ContentPosition InsertToRun(ElementNode run);
        protected abstract ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter);
        protected abstract ContentPosition InsertToField(ElementNode field);
        protected abstract ContentPosition InsertToHyperlink(ElementNode hyperlink);
        protected abstract ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart);
        protected abstract ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd);
        protected abstract ContentPosition InsertToPreservedInline(ElementNode preservedInline);
        protected abstract ContentPosition InsertToTextBox(ElementNode textBox);
        protected abstract ContentPosition InsertToPicture(ElementNode picture);
        protected abstract ContentPosition InsertToShape(ElementNode shape);
        protected abstract ContentPosition InsertToPreservedDrawingElement(PreservedDrawingElement preservedDrawingElement);
        protected abstract ContentPosition InsertToGroupShape(ElementNode groupShape);
        protected abstract ContentPosition InsertToNote(ElementNode note);
        protected abstract ContentPosition InsertToBlockContentControl(ElementNode blockContentControl);
        protected abstract ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl);
        protected abstract ContentPosition InsertToChart(ElementNode chart);
        protected abstract ContentPosition InsertToCommentStart(ElementNode commentStart);
        protected abstract ContentPosition InsertToCommentEnd(ElementNode commentEnd);
        protected abstract ContentPosition InsertToComment(ElementNode comment);
        protected abstract ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator);
        protected abstract ContentPosition InsertToAlignmentTab(ElementNode alignmentTab);

        /// <summary>
        /// Every Visit overload follows the same pattern: forward to the matching InsertTo method
        /// and keep its return value as the result.
        /// </summary>
        public void Visit(DocumentModel document)
        {
            resultPosition =
                InsertToDocument(document);
        }
        public void Visit(Section section)
        {
            resultPosition =
                InsertToSection(section);
        }
        public void Visit(HeaderFooter headerFooter)
        {
            resultPosition =
                InsertToHeaderFooter(headerFooter);
        }
        public void Visit(TableOfEntries tableOfEntries)
        {
            resultPosition =
                InsertToTableOfEntries(tableOfEntries);
        }
        public void Visit(Table table)
        {
            resultPosition =
                InsertToTable(table);
        }
        public void Visit(TableRow tableRow)
        {
            resultPosition =
                InsertToTableRow(tableRow);
        }
        public void Visit(TableCell tableCell)
        {
            resultPosition =
                InsertToTableCell(tableCell);
        }
        public void Visit(Paragraph paragraph)
        {
            resultPosition =
                InsertToParagraph(paragraph);
        }
        public void Visit(Run run)
        {
            resultPosition =
                InsertToRun(run);
        }
        public void Visit(SpecialCharacter specialCharacter)
        {
            resultPosition =
                InsertToSpecialCharacter(specialCharacter);
        }
        public void Visit(Field field)
        {
            resultPosition =
                InsertToField(field);
        }
        public void Visit(Hyperlink hyperlink)
        {
            resultPosition =
                InsertToHyperlink(hyperlink);
        }
        public void Visit(BookmarkStart bookmarkStart)
        {
            resultPosition =
                InsertToBookmarkStart(bookmarkStart);
        }
        public void Visit(BookmarkEnd bookmarkEnd)
        {
            resultPosition =
                InsertToBookmarkEnd(bookmarkEnd);
        }
        public void Visit(PreservedDrawingElement preservedDrawingElement)
        {
            resultPosition =
                InsertToPreservedDrawingElement(preservedDrawingElement);
        }
        public void Visit(Shape shape)
        {
            resultPosition =
                InsertToShape(shape);
        }
        public void Visit(Group shape)
        {
            resultPosition =
                InsertToGroupShape(shape);
        }
        public void Visit(TextBox textBox)
        {
            resultPosition =
                InsertToTextBox(textBox);
        }
        public void Visit(Picture picture)
        {
            resultPosition =
                InsertToPicture(picture);
        }
        public void Visit(PreservedInline preservedInline)
        {
            resultPosition =
                InsertToPreservedInline(preservedInline);
        }
        public void Visit(Note note)
        {
            resultPosition =
                InsertToNote(note);
        }
        public void Visit(BlockContentControl blockContentControl)
        {
            resultPosition =
                InsertToBlockContentControl(blockContentControl);
        }
        public void Visit(InlineContentControl inlineContentControl)
        {
            resultPosition =
                InsertToInlineContentControl(inlineContentControl);
        }
        public void Visit(Chart chart)
        {
            resultPosition =
                InsertToChart(chart);
        }
        public void Visit(CommentStart commentStart)
        {
            resultPosition =
                InsertToCommentStart(commentStart);
        }
        public void Visit(CommentEnd commentEnd)
        {
            resultPosition =
                InsertToCommentEnd(commentEnd);
        }
        public void Visit(Comment comment)
        {
            resultPosition =
                InsertToComment(comment);
        }
        public void Visit(MoveRangeSeparator moveRangeSeparator)
        {
            resultPosition =
                InsertToMoveRangeSeparator(moveRangeSeparator);
        }
        public void Visit(AlignmentTab alignmentTab)
        {
            resultPosition =
                InsertToAlignmentTab(alignmentTab);
        }
    }
}
