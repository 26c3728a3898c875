/*
 * Copies an element tree into a destination document using the visitor pattern, and leaves it to
 * subclasses to fill each copy through ImportData hooks. Each Visit overload calls Clone. Clone
 * creates the copy, or reuses the destination document when the source is a document, then runs
 * the matching hook, copies custom markups and, if child cloning is on, walks the source content.
 * The first element cloned becomes Clon, which is the result. Every later clone is appended to the
 * destination collection on top of a stack, which CloneChildren pushes before visiting a source
 * collection and pops afterwards. A visitor therefore holds state for one import.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Visitors
{
    internal abstract class ImportBaseVisitor : IElementVisitor
    {
        /// <summary>
        /// Root of the copied tree, set only by the first Clone call; later clones are attached
        /// below it instead of replacing it.
        /// </summary>
        protected Element Clon { get; private set; }

        private readonly DocumentModel destinationDocument;
        /// <summary>
        /// When false, Clone copies only the visited element itself. Collections that a hook passes
        /// to the protected CloneChildren are still cloned, because that overload does not check
        /// this flag.
        /// </summary>
        private readonly bool cloneChildren;

        protected ImportBaseVisitor(DocumentModel destinationDocument, bool cloneChildren)
        {
            this.destinationDocument = destinationDocument;
            this.cloneChildren = cloneChildren;
        }

        /// <summary>
        /// Destination collections being filled, with the innermost on top. Clone adds each
        /// non-root clone to the top entry, so a collection must be pushed before any nested
        /// element is visited.
        /// </summary>
        private Stack<ElementCollection> elementCollections;
        private Stack<ElementCollection> ElementCollections
        {
            get
            {
                if (elementCollections == null)
                    elementCollections = new Stack<ElementCollection>();
                return elementCollections;
            }
        }

        /// <summary>
        /// Clone calls these hooks with the source and its new copy, before custom markups and
        /// children are copied. The defaults do nothing, so a subclass overrides only the types
        /// whose data it must carry over.
        /// </summary>
        protected virtual void ImportData(DocumentModel source, DocumentModel destination) { }

        protected virtual void ImportData(Section source, Section destination) { }
        protected virtual void ImportData(HeaderFooter source, HeaderFooter destination) { }
        protected virtual void ImportData(Paragraph source, Paragraph destination) { }
        protected virtual void ImportData(Tables.Table source, Tables.Table destination) { }
        protected virtual void ImportData(TableRow source, TableRow destination) { }
        protected virtual void ImportData(TableCell source, TableCell destination) { }
        protected virtual void ImportData(Field source, Field destination) { }
        protected virtual void ImportData(Hyperlink source, Hyperlink destination) { }
        protected virtual void ImportData(PreservedDrawingElement source, PreservedDrawingElement destination) { }
        protected virtual void ImportData(Shape source, Shape destination) { }
        protected virtual void ImportData(Group source, Group destination) { }
        protected virtual void ImportData(TextBox source, TextBox destination) { }
        protected virtual void ImportData(Picture source, Picture destination) { }
        protected virtual void ImportData(Run source, Run destination) { }
        protected virtual void ImportData(BookmarkStart source, BookmarkStart destination) { }
        protected virtual void ImportData(BookmarkEnd source, BookmarkEnd destination) { }
        protected virtual void ImportData(SpecialCharacter source, SpecialCharacter destination) { }
        protected virtual void ImportData(PreservedInline source, PreservedInline destination) { }
        protected virtual void ImportData(TableOfEntries source, TableOfEntries destination) { }
        protected virtual void ImportData(Note source, Note destination) { }
        protected virtual void ImportData(BlockContentControl source, BlockContentControl destination) { }
        protected virtual void ImportData(InlineContentControl source, InlineContentControl destination) { }
        protected virtual void ImportData(Chart source, Chart destination) { }
        protected virtual void ImportData(CommentStart source, CommentStart destination) { }
        protected virtual void ImportData(CommentEnd source, CommentEnd destination) { }
        protected virtual void ImportData(Comment source, Comment destination) { }
        protected virtual void ImportData(Tracking.MoveRangeSeparator source, Tracking.MoveRangeSeparator destination) { }
        protected virtual void ImportData(AlignmentTab source, AlignmentTab destination) { }

        /// <summary>
        /// T is the static type from the calling Visit overload, so actionOnClone binds to the
        /// ImportData overload for that type. The cast to T needs CreateCloneInstance to return an
        /// instance of the source's own type.
        /// </summary>
        private void Clone<T>(T source, Action<T, T> actionOnClone) where T : Element
        {
            // A document is never instantiated: importing a DocumentModel targets the existing
            // destination document, so its hook imports styles and formats into that document.
            var clon = source.ElementType == ElementType.Document ? destinationDocument : source.CreateCloneInstance(destinationDocument);

            // Clon is set before the hook runs. Elements that a hook visits itself, such as field
            // instruction inlines, then find a non-null root and go onto the stack instead of
            // replacing the result.
            if (Clon == null)
            {
                Clon = clon;

                actionOnClone(source, (T)clon);
            }
            else
            {
                // The hook runs before the clone is added to the destination collection and before
                // its children are cloned.
                actionOnClone(source, (T)clon);
                ElementCollections.Peek().Add(clon);
            }
            CustomMarkupHelper.Clone(clon, source);

            CloneChildren(source, clon);
        }

        /// <summary>
        /// Visits each source item while destinationItems is on top of the stack, so each item's
        /// clone is appended there in source order. The pop restores the enclosing collection for
        /// the caller.
        /// </summary>
        protected void CloneChildren(ElementCollection sourceItems, ElementCollection destinationItems)
        {
            ElementCollections.Push(destinationItems);
            foreach (var subElement in sourceItems)
            {
                subElement.Accept(this);
            }
            ElementCollections.Pop();
        }

        /// <summary>
        /// Walks the content of source and clone in step and clones each pair. The loop stops at
        /// whichever sequence ends first: if the clone has two content items and the source three,
        /// the third source item is not copied. The cast assumes the clone is also an
        /// IContentElement.
        /// </summary>
        private void CloneChildren(Element source, Element clon)
        {
            if (!cloneChildren)
                return;

            if (source is IContentElement contentElement)
            {
                var originalChildrenEnumerator = contentElement.Content.GetEnumerator();
                var clonChildrenEnumerator = ((IContentElement)clon).Content.GetEnumerator();

                while (originalChildrenEnumerator.MoveNext() && clonChildrenEnumerator.MoveNext())
                {
                    CloneChildren(originalChildrenEnumerator.Current, clonChildrenEnumerator.Current);
                }
            }
        }

        /// <summary>
        /// Each Visit forwards to Clone. The ImportData method group resolves to the overload whose
        /// parameters match the visited type, and that is how the matching hook is chosen.
        /// </summary>
        public void Visit(DocumentModel document)
        {
            Clone(document, ImportData);
        }

        public void Visit(Section section)
        {
            Clone(section, ImportData);
        }

        public void Visit(HeaderFooter headerFooter)
        {
            Clone(headerFooter, ImportData);
        }

        public void Visit(Paragraph paragraph)
        {
            Clone(paragraph, ImportData);
        }

        public void Visit(Tables.Table table)
        {
            Clone(table, ImportData);

        }

        public void Visit(TableRow tableRow)
        {
            Clone(tableRow, ImportData);
        }

        public void Visit(TableCell tableCell)
        {
            Clone(tableCell, ImportData);
        }

        public void Visit(BookmarkStart bookmarkStart)
        {
            Clone(bookmarkStart, ImportData);
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
            Clone(bookmarkEnd, ImportData);
        }

        public void Visit(Field field)
        {
            Clone(field, ImportData);
        }

        public void Visit(Hyperlink hyperlink)
        {
            Clone(hyperlink, ImportData);
        }

        public void Visit(PreservedDrawingElement preservedDrawingElement)
        {
            Clone(preservedDrawingElement, ImportData);
        }

        public void Visit(Shape shape)
        {
            Clone(shape, ImportData);
        }

        public void Visit(Group shape)
        {
            Clone(shape, ImportData);
        }

        public void Visit(TextBox textBox)
        {
            Clone(textBox, ImportData);
        }

        public void Visit(Picture picture)
        {
            Clone(picture, ImportData);
        }

        public void Visit(Run run)
        {
            Clone(run, ImportData);
        }

        public void Visit(SpecialCharacter breakElement)
        {
            Clone(breakElement, ImportData);
        }

        public void Visit(PreservedInline preservedInline)
        {
            Clone(preservedInline, ImportData);
        }

        public void Visit(TableOfEntries toc)
        {
            Clone(toc, ImportData);
        }

        public void Visit(Note note)
        {
            Clone(note, ImportData);
        }

        public void Visit(BlockContentControl blockContentControl)
        {
            Clone(blockContentControl, ImportData);
        }

        public void Visit(InlineContentControl inlineContentControl)
        {
            Clone(inlineContentControl, ImportData);
        }

        public void Visit(Chart chart)
        {
            Clone(chart, ImportData);
        }

        public void Visit(CommentStart commentStart)
        {
            Clone(commentStart, ImportData);
        }

        public void Visit(CommentEnd commentEnd)
        {
            Clone(commentEnd, ImportData);
        }

        public void Visit(Comment comment)
        {
            Clone(comment, ImportData);
        }

        public void Visit(Tracking.MoveRangeSeparator moveRangeSeparator)
        {
            Clone(moveRangeSeparator, ImportData);
        }

        public void Visit(AlignmentTab alignmentTab)
        {
            Clone(alignmentTab, ImportData);
        }
    }
}
