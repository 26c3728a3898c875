/*
 * Walks from one element up through its ancestors, letting a derived class act on each in turn.
 * Each Visit overload first calls the matching VisitCore, then passes its result to VisitNext. On
 * true, VisitNext calls Accept on the element's Parent, which dispatches back to the Visit
 * overload for the parent's type. The climb goes on until a VisitCore returns false or an element
 * with no parent is reached. Children and siblings are never visited, only the chain of parents.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.Visitors
{
    internal abstract class ClimbVisitor : IElementVisitor
    {
        /// <summary>
        /// There is one hook per element type: return true to move on to the parent, false to stop
        /// at this element. Every hook is abstract, so a derived class has to implement all of
        /// them, even for types it does nothing with.
        /// </summary>
        protected abstract bool VisitCore(DocumentModel document);
        protected abstract bool VisitCore(Section section);
        protected abstract bool VisitCore(HeaderFooter headerFooter);
        protected abstract bool VisitCore(Paragraph paragraph);
        protected abstract bool VisitCore(Table table);
        protected abstract bool VisitCore(TableRow tableRow);
        protected abstract bool VisitCore(TableCell tableCell);
        protected abstract bool VisitCore(Field field);
        protected abstract bool VisitCore(Hyperlink hyperlink);
        protected abstract bool VisitCore(PreservedDrawingElement preservedDrawingElement);
        protected abstract bool VisitCore(Shape shape);
        protected abstract bool VisitCore(Group group);
        protected abstract bool VisitCore(TextBox textBox);
        protected abstract bool VisitCore(Picture picture);
        protected abstract bool VisitCore(Run run);
        protected abstract bool VisitCore(BookmarkStart bookmarkStart);
        protected abstract bool VisitCore(BookmarkEnd bookmarkEnd);
        protected abstract bool VisitCore(SpecialCharacter breakElement);
        protected abstract bool VisitCore(PreservedInline preservedInline);
        protected abstract bool VisitCore(TableOfEntries toc);
        protected abstract bool VisitCore(Note note);
        protected abstract bool VisitCore(BlockContentControl blockContentControl);
        protected abstract bool VisitCore(InlineContentControl inlineContentControl);
        protected abstract bool VisitCore(Chart chart);
        protected abstract bool VisitCore(CommentStart commentStart);
        protected abstract bool VisitCore(CommentEnd commentEnd);
        protected abstract bool VisitCore(Comment comment);
        protected abstract bool VisitCore(MoveRangeSeparator moveRangeSeparator);
        protected abstract bool VisitCore(AlignmentTab alignmentTab);

        /// <summary>
        /// Climbs by recursion rather than a loop. parent.Accept re-enters a Visit overload, which
        /// calls VisitNext again, so the stack grows by a few frames per ancestor and unwinds only
        /// after the climb ends. A false result or a null Parent ends it. The topmost element still
        /// gets its VisitCore call, since that runs before its Parent is checked.
        /// </summary>
        private void VisitNext(Element currentElement, bool continueVisit)
        {
            if (continueVisit)
            {
                Element parent = currentElement.Parent;
                if (parent != null)
                {
                    parent.Accept(this);
                }
            }
        }

        /// <summary>
        /// Every overload has this shape. VisitCore runs on the current element before its parent
        /// is considered, so hooks see elements from the starting element outward. Example:
        /// starting at a Run whose parent is a Paragraph whose parent is a Section, with every hook
        /// returning true, the hooks run for Run, Paragraph, Section and then each element above,
        /// stopping after the one with no parent.
        /// </summary>
        public void Visit(DocumentModel document)
        {
            VisitNext(document, VisitCore(document));
        }

        public void Visit(Section section)
        {
            VisitNext(section, VisitCore(section));
        }

        public void Visit(HeaderFooter headerFooter)
        {
            VisitNext(headerFooter, VisitCore(headerFooter));
        }

        public void Visit(Paragraph paragraph)
        {
            VisitNext(paragraph, VisitCore(paragraph));
        }

        public void Visit(Table table)
        {
            VisitNext(table, VisitCore(table));
        }

        public void Visit(TableRow tableRow)
        {
            VisitNext(tableRow, VisitCore(tableRow));
        }

        public void Visit(TableCell tableCell)
        {
            VisitNext(tableCell, VisitCore(tableCell));
        }

        public void Visit(Field field)
        {
            VisitNext(field, VisitCore(field));
        }

        public void Visit(Hyperlink hyperlink)
        {
            VisitNext(hyperlink, VisitCore(hyperlink));
        }

        public void Visit(PreservedDrawingElement preservedDrawingElement)
        {
            VisitNext(preservedDrawingElement, VisitCore(preservedDrawingElement));
        }

        public void Visit(Group group)
        {
            VisitNext(group, VisitCore(group));
        }

        public void Visit(Shape shape)
        {
            VisitNext(shape, VisitCore(shape));
        }

        public void Visit(TextBox textBox)
        {
            VisitNext(textBox, VisitCore(textBox));
        }

        public void Visit(Picture picture)
        {
            VisitNext(picture, VisitCore(picture));
        }

        public void Visit(Run run)
        {
            VisitNext(run, VisitCore(run));
        }

        public void Visit(BookmarkStart bookmarkStart)
        {
            VisitNext(bookmarkStart, VisitCore(bookmarkStart));
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
            VisitNext(bookmarkEnd, VisitCore(bookmarkEnd));
        }

        public void Visit(SpecialCharacter breakElement)
        {
            VisitNext(breakElement, VisitCore(breakElement));
        }

        public void Visit(PreservedInline preservedInline)
        {
            VisitNext(preservedInline, VisitCore(preservedInline));
        }

        public void Visit(TableOfEntries toc)
        {
            VisitNext(toc, VisitCore(toc));
        }

        public void Visit(Note note)
        {
            VisitNext(note, VisitCore(note));
        }

        public void Visit(BlockContentControl blockContentControl)
        {
            VisitNext(blockContentControl, VisitCore(blockContentControl));
        }

        public void Visit(InlineContentControl inlineContentControl)
        {
            VisitNext(inlineContentControl, VisitCore(inlineContentControl));
        }

        public void Visit(Chart chart)
        {
            VisitNext(chart, VisitCore(chart));
        }


        public void Visit(CommentStart commentStart)
        {
            VisitNext(commentStart, VisitCore(commentStart));
        }

        public void Visit(CommentEnd commentEnd)
        {
            VisitNext(commentEnd, VisitCore(commentEnd));
        }

        public void Visit(Comment comment)
        {
            VisitNext(comment, VisitCore(comment));
        }

        public void Visit(MoveRangeSeparator moveRangeSeparator)
        {
            VisitNext(moveRangeSeparator, VisitCore(moveRangeSeparator));
        }

        public void Visit(AlignmentTab alignmentTab)
        {
            VisitNext(alignmentTab, VisitCore(alignmentTab));
        }
    }
}
