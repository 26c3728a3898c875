/*
 * Walks the part of the document tree covered by a ContentRange and gives derived classes hooks to
 * act on it. Visit starts at the range's common ancestor and goes depth-first through every
 * element's Content collections. For each element, VisitElement calls IsIterationEnabled on entry,
 * then the VisitElementStart hook, the children, the VisitElementEnd hook, and StopIteration on
 * exit. These two state calls drive a small state machine that tracks whether the walk is before,
 * inside or past the range. Hooks ask IsIterationEnabled whether their element lies in the range.
 * The walk must reach the end position, or Visit throws.
 */
using System;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.Visitors
{
    internal abstract class ContentRangeVisitor : IElementVisitor
    {
        /// <summary>
        /// contentRange is never null, since the constructor checks it. commonParent holds the
        /// range's common ancestor once Visit has run.
        /// </summary>
        protected readonly ContentRange contentRange;
        protected Element commonParent;

        protected ContentRangeVisitor(ContentRange contentRange)
        {
            if (contentRange == null)
            {
                throw new ArgumentNullException("contentRange");
            }
            this.contentRange = contentRange;
        }

        /// <summary>
        /// Before: the start position hasn't been met yet. BeforeWaitForEndElement: the start's
        /// parent was entered, but the range starts at that element's end, so iteration begins only
        /// when the element is left. Iterating: inside the range. End: past the range. The field
        /// starts at Before, the enum's default value.
        /// </summary>
        private enum IterationState
        {
            Before,
            BeforeWaitForEndElement,
            Iterating,
            End
        };
        private IterationState iterationState;

        /// <summary>
        /// Throws InvalidOperationException if the walk of the common ancestor finishes without the
        /// state reaching End, for example when the end position's parent is never met.
        /// </summary>
        public void Visit()
        {
            commonParent = contentRange.GetCommonAncestor();
            commonParent.Accept(this);
            if (iterationState != IterationState.End)
            {
                throw new InvalidOperationException("The end of current content range couldn't be iterated!");
            }
        }

        /// <summary>
        /// VisitElement calls this once on entry, and any hook may call it again for the same
        /// element. The second call gives the same answer, because a first call that moves to
        /// Iterating, End or waiting fixes the state the second call reads. In Before, meeting the
        /// start's parent either waits for that element's end (IsEnd), or switches to Iterating and
        /// falls through to check the end at once.
        /// </summary>
        protected bool IsIterationEnabled(Element currentElement)
        {
            switch (iterationState)
            {
                case IterationState.Before:
                    ContentPosition currentContentPosition = contentRange.Start;
                    if (currentContentPosition.Parent == currentElement)
                    {
                        if (currentContentPosition.IsEnd)
                        {
                            iterationState = IterationState.BeforeWaitForEndElement;
                            return false;
                        }
                        iterationState = IterationState.Iterating;
                        goto case IterationState.Iterating;
                    }
                    return false;
                case IterationState.Iterating:
                    // An element that is the end's parent, at offset 0 or less and not at its end,
                    // ends the range before it, so that element is excluded. Example: an end at a
                    // Run with CharOffset 0 leaves the Run out, while CharOffset 3 includes it and
                    // StopIteration ends the range as the Run is left.
                    ContentPosition endContentPosition = contentRange.End;
                    if (endContentPosition.Parent == currentElement)
                    {
                        if (!endContentPosition.IsEnd && endContentPosition.CharOffset <= 0)
                        {
                            iterationState = IterationState.End;
                            return false;
                        }
                    }
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Called as each element is left. While waiting, leaving the start's parent begins
        /// iteration, and through the fall-through ends it at once if that element is also the
        /// end's parent, so a range that starts and ends at one element's end covers nothing. While
        /// iterating, leaving the end's parent moves the state to End. VisitElement ignores the
        /// result; only the state change matters.
        /// </summary>
        protected bool StopIteration(Element currentElement)
        {
            switch (iterationState)
            {
                case IterationState.Before:
                    return false;
                case IterationState.BeforeWaitForEndElement:
                    if (contentRange.Start.Parent == currentElement)
                    {
                        iterationState = IterationState.Iterating;
                        goto case IterationState.Iterating;
                    }
                    else
                    {
                        if (contentRange.End.Parent == currentElement)
                        {
                            iterationState = IterationState.End;
                            return true;
                        }
                    }
                    return false;
                case IterationState.Iterating:
                    if (contentRange.End.Parent == currentElement)
                    {
                        iterationState = IterationState.End;
                        return true;
                    }
                    return false;
                default:
                    return true;
            }
        }

        /// <summary>
        /// Hooks run for every element reached, in or out of the range, so they filter with
        /// IsIterationEnabled. Elements that aren't IContentElement have no children to walk.
        /// </summary>
        private void VisitElement(Element element)
        {
            IsIterationEnabled(element);

            VisitElementStart(element);
            {
                IContentElement contentElement = element as IContentElement;
                if (contentElement != null)
                {
                    foreach (ElementCollection elementCollection in contentElement.Content)
                    {
                        VisitElementCollection(elementCollection);
                    }
                }
            }
            VisitElementEnd(element);

            StopIteration(element);
        }

        protected virtual void VisitElementStart(Element element)
        { }

        protected virtual void VisitElementEnd(Element element)
        { }

        /// <summary>
        /// Checks the state after each child, so the rest of this collection is skipped once the
        /// end is passed. The caller ignores the result, so a parent's later collections still get
        /// their first element visited, with IsIterationEnabled returning false for it.
        /// </summary>
        private bool VisitElementCollection(ElementCollection collection)
        {
            foreach (Element element in collection)
            {
                element.Accept(this);
                if (iterationState == IterationState.End)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// An override that skips the base call would skip VisitElement, leaving the state
        /// unchanged and the element's children unwalked.
        /// </summary>
        public virtual void Visit(DocumentModel document)
        {
            VisitElement(document);
        }

        public virtual void Visit(Section section)
        {
            VisitElement(section);
        }

        public virtual void Visit(HeaderFooter headerFooter)
        {
            VisitElement(headerFooter);
        }

        public virtual void Visit(Paragraph paragraph)
        {
            VisitElement(paragraph);
        }

        public virtual void Visit(Table table)
        {
            VisitElement(table);
        }

        public virtual void Visit(TableRow tableRow)
        {
            VisitElement(tableRow);
        }

        public virtual void Visit(TableCell tableCell)
        {
            VisitElement(tableCell);
        }

        public virtual void Visit(BookmarkStart bookmarkStart)
        {
            VisitElement(bookmarkStart);
        }

        public virtual void Visit(BookmarkEnd bookmarkEnd)
        {
            VisitElement(bookmarkEnd);
        }

        public virtual void Visit(Field field)
        {
            VisitElement(field);
        }

        public virtual void Visit(Hyperlink hyperlink)
        {
            VisitElement(hyperlink);
        }

        public virtual void Visit(PreservedDrawingElement preservedInline)
        {
            VisitElement(preservedInline);
        }

        public virtual void Visit(Group group)
        {
            VisitElement(group);
        }

        public virtual void Visit(Shape shape)
        {
            VisitElement(shape);
        }

        public virtual void Visit(TextBox textBox)
        {
            VisitElement(textBox);
        }

        public virtual void Visit(Picture picture)
        {
            VisitElement(picture);
        }

        public virtual void Visit(Run run)
        {
            VisitElement(run);
        }

        public virtual void Visit(SpecialCharacter specialCharacter)
        {
            VisitElement(specialCharacter);
        }

        public virtual void Visit(PreservedInline preservedInline)
        {
            VisitElement(preservedInline);
        }

        public virtual void Visit(TableOfEntries toc)
        {
            VisitElement(toc);
        }

        public virtual void Visit(Note note)
        {
            VisitElement(note);
        }

        public virtual void Visit(BlockContentControl blockContentControl)
        {
            VisitElement(blockContentControl);
        }

        public virtual void Visit(InlineContentControl inlineContentControl)
        {
            VisitElement(inlineContentControl);
        }

        public virtual void Visit(Chart chart)
        {
            VisitElement(chart);
        }

        public virtual void Visit(CommentStart commentStart)
        {
            VisitElement(commentStart);
        }

        public virtual void Visit(CommentEnd commentEnd)
        {
            VisitElement(commentEnd);
        }

        public virtual void Visit(Comment comment)
        {
            VisitElement(comment);
        }

        /// <summary>
        /// These two overloads aren't virtual, so derived classes can't change how move-range
        /// separators and alignment tabs are visited.
        /// </summary>
        public void Visit(MoveRangeSeparator moveRangeSeparator)
        {
            VisitElement(moveRangeSeparator);
        }

        public void Visit(AlignmentTab alignmentTab)
        {
            VisitElement(alignmentTab);
        }
    }
}
