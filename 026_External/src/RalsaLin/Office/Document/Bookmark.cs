/*
 * Ties a named bookmark to its start and end markers in the element tree, copies the content
 * between them out as a detached range, and rewrites that content through the obsolete setters.
 * GetContent climbs from both markers to their nearest shared ancestor and joins the partial
 * ranges in document order. Every setter funnels into SetBookmarkContent, which first replaces
 * what follows the start marker in a way chosen by the start's parent type. It then re-inserts the
 * end marker at the index that step reports, or, when removing the bookmark, unlinks it and trims
 * empty runs. Start and End must be set before either path runs.
 */
namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using RalsaLin.Office.Document;
    using External.Linq;

    /// <summary>
    /// Represents a bookmark in a document.
    /// </summary>
    [DebuggerDisplay("{Name}")]
    public sealed class Bookmark
    {
        /// <summary>
        /// Fixed at construction; the Start and End setters reject any marker whose name differs
        /// from it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string name;
        /// <summary>
        /// Null until assigned through the internal setter; GetContent and every content setter
        /// dereference the start and end markers without a null check.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private BookmarkStart start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private BookmarkEnd end;

        internal Bookmark(string name)
        {
            this.name = name;
        }


        /// <summary>
        /// Gets the name of the bookmark.
        /// </summary>
        /// <value>The name of the bookmark.</value>
        public string Name
        {
            get { return this.name; }
        }

        /// <exception cref="ArgumentNullException"><paramref name="value"/> is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">Name of <paramref name="value"/> is not the same as <see cref="Name"/>.</exception>
        public BookmarkStart Start
        {
            get { return this.start; }
            internal set
            {
                // The null check runs before the name comparison, so a null value raises
                // ArgumentNullException rather than failing on value.Name.
                Arguments.CheckNotNull<BookmarkStart>(value, "value");
                if (value.Name != this.name)
                    throw new ArgumentException("Name of value must be the same as this bookmark name.");
                this.start = value;
            }
        }

        /// <exception cref="ArgumentNullException"><paramref name="value"/> is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">Name of <paramref name="value"/> is not the same as <see cref="Name"/>.</exception>
        public BookmarkEnd End
        {
            get { return this.end; }
            internal set
            {
                Arguments.CheckNotNull<BookmarkEnd>(value, "value");
                if (value.Name != this.name)
                    throw new ArgumentException("Name of value must be the same as this bookmark name.");
                this.end = value;
            }
        }


        /// <summary>
        /// Gets the OXML content of the bookmark in a new <see cref="ContentRange"/> instance which is not connected to the document.
        /// </summary>
        /// <param name="includeBookmarkStartEnd"><c>true</c> to include the <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> of the <see cref="Bookmark"/>.</param>
        public ContentRange GetContent(bool includeBookmarkStartEnd)
        {
            Element parent = this.start.Parent;
            Element endParent = this.end.Parent;
            // Each index is taken in its marker's own parent. Excluding the markers moves the
            // start one past its marker; including them moves the end one past its marker.
            // Example: start at 2 and end at 5 in one paragraph give 3..5 (count 2) without
            // markers and 2..6 (count 4) with them.
            int startIndex = parent.Children.IndexOf(this.start) + (includeBookmarkStartEnd ? 0 : 1);
            int endIndex = endParent.Children.IndexOf(this.end) + (includeBookmarkStartEnd ? 1 : 0);

            if (parent == endParent)
            {
                // Adjacent markers with the markers excluded give a zero length, e.g. start at 4
                // and end at 5 give 5..5.
                if (endIndex - startIndex == 0)
                    throw new InvalidOperationException("The bookmark with name '" + this.name + "' does not have any content.");
                return new ContentRange(parent, startIndex, endIndex - startIndex);
            }

            // Find the closest element that contains both the start and the end of the bookmark.
            Element commonParent = parent;
            Element endAncestor = endParent;
            // Depth counts the parent steps to the root. The deeper side is lifted first so both
            // walkers sit at equal depth; they then climb in step until they reach the same
            // element.
            int startDepth = GetDepth(commonParent);
            int endDepth = GetDepth(endAncestor);
            while (startDepth > endDepth)
            {
                commonParent = commonParent.Parent;
                --startDepth;
            }
            while (endDepth > startDepth)
            {
                endAncestor = endAncestor.Parent;
                --endDepth;
            }
            while (commonParent != endAncestor)
            {
                commonParent = commonParent.Parent;
                endAncestor = endAncestor.Parent;
            }

            // Content after the bookmark start, level by level up to the common parent.
            var ranges = new List<ContentRange>();
            // Walks up from the start's parent. At each level it takes every child right of the
            // current index, then moves the index to just after the child it came from, so the
            // next level only takes later siblings.
            Element element = parent;
            int index = startIndex;
            while (element != commonParent)
            {
                int count = element.Children.Count - index;
                // The count is zero when the start lies at the end of a level, so no empty range
                // is added.
                if (count > 0)
                    ranges.Add(new ContentRange(element, index, count));
                index = element.Parent.Children.IndexOf(element) + 1;
                element = element.Parent;
            }
            // Index now points inside the common parent, just past the branch that holds the
            // start.
            int commonStartIndex = index;

            // Content before the bookmark end, level by level up to the common parent.
            var endRanges = new List<ContentRange>();
            // Mirror walk from the end side: each level takes the children before the index, then
            // moves to the index of the child it came from. Insert(0) keeps document order,
            // because outer levels come later in the loop but precede inner ones.
            element = endParent;
            index = endIndex;
            while (element != commonParent)
            {
                if (index > 0)
                    endRanges.Insert(0, new ContentRange(element, 0, index));
                index = element.Parent.Children.IndexOf(element);
                element = element.Parent;
            }
            int commonEndIndex = index;

            // Siblings strictly between the two branches inside the common parent; none when the
            // branches are adjacent.
            if (commonEndIndex > commonStartIndex)
                ranges.Add(new ContentRange(commonParent, commonStartIndex, commonEndIndex - commonStartIndex));
            ranges.AddRange(endRanges);

            if (ranges.Count == 0)
                throw new InvalidOperationException("The bookmark with name '" + this.name + "' does not have any content.");

            // The first range absorbs the others through Add, so the returned object is ranges[0]
            // itself.
            ContentRange resultRange = ranges[0];
            for (int i = 1; i < ranges.Count; ++i)
                resultRange.Add(ranges[i]);

            return resultRange;
        }


        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(false).Set(string)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(string text)
        {
            // A null text becomes a null content function, which the content step treats as
            // deleting content only; false keeps the markers in place.
            SetBookmarkContent(text == null ? null : this.GetContentFromText(text), false);
        }

        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(false).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(params Inline[] content)
        {
            this.SetBookmarkContent((IEnumerable<Inline>)content);
        }

        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(false).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(IEnumerable<Inline> content)
        {
            // The lambda ignores the format it is given, so the inlines keep whatever format they
            // already carry.
            this.SetBookmarkContent(ch => content, false);
        }


        /// <summary>
        /// Replaces the content of the bookmark with text
        /// </summary>
        /// <param name="text">The new content of the bookmark.</param>
        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(true).Set(string)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(string text)
        {
            // True detaches the end marker as well, so the bookmark's content is replaced and its
            // end link is dropped.
            SetBookmarkContent(text == null ? null : this.GetContentFromText(text), true);
        }

        /// <summary>
        /// Replaces the content of the bookmark with content
        /// </summary>
        /// <param name="content">The new content of the bookmark.</param>
        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(true).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(params Inline[] content)
        {
            this.ReplaceBookmark((IEnumerable<Inline>)content);
        }

        /// <summary>
        /// Replaces the content of the bookmark with content
        /// </summary>
        /// <param name="content">The new content of the bookmark.</param>
        [Obsolete("Use 'RalsaLin.Office.Document.Bookmark.GetContent(true).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(IEnumerable<Inline> content)
        {
            this.SetBookmarkContent(ch => content, true);
        }


        private External.Func<CharacterFormat, IEnumerable<Inline>> GetContentFromText(string text)
        {
            // The split result is used only to count lines; the run below is created from the
            // whole text.
            var lines = text.Split('\n');

            // Multi-line text is rejected only when the start marker sits directly in a Paragraph.
            if (this.start.Parent is Paragraph && lines.Length > 1)
                throw new InvalidOperationException("The bookmark with name " + this.name + " is set to a multi-line value, but only one-line values are allowed.");

            // The format is supplied later by the content step, taken from the element that
            // follows the start marker.
            return cf => new[] { this.start.Document.CreateRun(text, cf) };
        }


        private void SetBookmarkContent(External.Func<CharacterFormat, IEnumerable<Inline>> contentFunc, bool removeBookmark)
        {
            int bookmarkEndIndex;
            // A false return means content was only deleted (null content function), so all
            // end-marker handling below is skipped.
            if (!SetBookmarkStartInlineCollection(contentFunc, removeBookmark, out bookmarkEndIndex))
                return;

            var bookmarkEnd = this.end;
            var topParentElement = bookmarkEnd.Parent;
            this.AddBookmarkEndOrClearEmptyElements(removeBookmark, bookmarkEnd, bookmarkEndIndex, topParentElement);
        }

        private void AddBookmarkEndOrClearEmptyElements(bool removeBookmark, BookmarkEnd bookmarkEnd, int bookmarkEndIndex, Element topParentElement)
        {
            if (!removeBookmark)
            {
                // Puts the end marker back at the index reported by the content step and links
                // both markers to each other.
                topParentElement.Children.Insert(bookmarkEndIndex, bookmarkEnd);
                bookmarkEnd.Start = this.start;
                this.start.End = bookmarkEnd;
            }
            else
            {
                // When removing, only the start's link is cleared. If the end's parent is an empty
                // run, the siblings to its right are cleared and the sweep continues from its
                // parent.
                this.start.End = null;
                if (IsElementEmpty(topParentElement))
                    topParentElement = ClearParentCollection(topParentElement, true, true);
            }

            if (!(topParentElement is RunBase))
            {
                // Runs backwards from the second-to-last child, so RemoveAt does not shift the
                // indices still to be visited. Non-element children are removed. An empty run
                // clears everything from index 0 through itself, unless the first child is a
                // Section.
                for (int i = topParentElement.Children.Count - 2; i >= 0; --i)
                {
                    if (!(topParentElement.Children[i] is Element))
                    {
                        topParentElement.Children.RemoveAt(i);
                        continue;
                    }

                    if (IsElementEmpty((Element)topParentElement.Children[i]))
                    {
                        ClearParentCollection((Element)topParentElement.Children[i], false, true);
                    }
                }
            }
        }

        private bool SetBookmarkStartInlineCollection(External.Func<CharacterFormat, IEnumerable<Inline>> contentFunc, bool removeBookmark, out int bookmarkEndIndex)
        {
            var parent = this.start.Parent;
            if (parent is Paragraph)
            {
                // Paragraph branch: startIndex is the slot right after the start marker.
                int startIndex = parent.Children.IndexOf(this.start) + 1;
                if (removeBookmark)
                    this.end.RemoveFromParent();

                if (contentFunc == null)
                {
                    bookmarkEndIndex = removeBookmark ? 0 : 1;
                    var content = parent.Children[startIndex];
                    if (content is Hyperlink)
                        parent.Children.RemoveRange(startIndex, ((Hyperlink)content).SpansCount + bookmarkEndIndex);
                    else
                        parent.Children.RemoveRange(startIndex, ((Inline)content).SpansCount + bookmarkEndIndex);
                    return false;
                }

                // The new content's format is built from the inline right after the start marker.
                var range = contentFunc(new CharacterFormat(parent.Children[startIndex] as Inline));
                var startCollection = (InlineCollection)parent.Children;
                // Removes everything from that slot to the paragraph end, which takes the end
                // marker along when it lies in this paragraph. Because the new content is
                // appended, the end index equals the new count, so the end marker goes last.
                startCollection.RemoveRange(startIndex, startCollection.Count - startIndex);
                startCollection.AddRange(range);
                // The end marker goes back right after the new content.
                bookmarkEndIndex = startCollection.Count;
                return true;
            }
            if (parent is Section)
            {
                if (contentFunc == null)
                {
                    int contentStart = parent.Children.IndexOf(this.start) + 1;
                    int contentEnd = parent.Children.IndexOf(this.end);
                    // Removes only the children strictly between the two markers; nothing happens
                    // when they are adjacent.
                    if (contentEnd > contentStart)
                        parent.Children.RemoveRange(contentStart, contentEnd - contentStart);
                    if (removeBookmark)
                        this.end.RemoveFromParent();
                    bookmarkEndIndex = 0;
                    return false;
                }
                if (removeBookmark)
                    this.end.RemoveFromParent();

                // Section content is built with a null format.
                var range = contentFunc(null);
                var startCollection = (SectionChildElementCollection)parent.Children;
                // The last child is held aside so the new content lands before it. The end index
                // is taken before that child is re-added. Example: 5 children leave 4, adding 2
                // gives 6, so the end index is 6 and the held child is appended at 6, then pushed
                // to 7 by the insert.
                object section = startCollection.Last();
                startCollection.RemoveLast();
                startCollection.AddRange(range);
                bookmarkEndIndex = parent.Children.Count;
                startCollection.Add(section);
                return true;
            }
            else
            {
                Element thisParent = parent;
                int startIndex = thisParent.Children.IndexOf(this.start) + 1;
                // Recorded before the end marker is detached, since it decides both the index
                // arithmetic and the replacement path below.
                bool isTheSameParent = this.end.Parent == thisParent;
                if (removeBookmark)
                    this.end.RemoveFromParent();

                if (contentFunc == null)
                {
                    // Example: start marker at 2, so startIndex is 3: removing gives 3, keeping
                    // with the same parent gives 4, keeping with different parents gives 5. When
                    // keeping, the added 1 or 2 is subtracted back in the range length, so exactly
                    // SpansCount items go.
                    bookmarkEndIndex = removeBookmark ? startIndex : (isTheSameParent ? startIndex + 1 : startIndex + 2);
                    var content = thisParent.Children[startIndex] as Inline;
                    if (isTheSameParent && content != null && removeBookmark)
                        NamedItemDisposeHelper.RemoveRunContent(content as RunBase);
                    else
                        thisParent.Children.RemoveRange(startIndex, ((Inline)content).SpansCount + bookmarkEndIndex - startIndex - (isTheSameParent ? 1 : 2));
                    return false;
                }
                var oldFormat = thisParent.Children[startIndex] as CharacterFormat;
                // The slot after the start may already hold a CharacterFormat; otherwise one is
                // built from the inline there. If that format's parent is a Hyperlink, the
                // hyperlink's first child is passed instead.
                CharacterFormat format = oldFormat != null ? oldFormat : new CharacterFormat((Inline)thisParent.Children[startIndex]);
                var range = contentFunc((format.Parent as Hyperlink) != null ? ((format.Parent as Hyperlink).Children.First() as CharacterFormat) : format);
                if (isTheSameParent)
                {
                    thisParent.Children.RemoveRange(startIndex, thisParent.Children.Count - startIndex);
                    thisParent.Children.AddRange(range);
                    bookmarkEndIndex = thisParent.Children.Count;
                }
                else
                {
                    // Different parents: content after the start is replaced in its own parent,
                    // and the end index points just after that parent in the grandparent. The
                    // first child of the end's parent has its run content cleared and is then
                    // removed.
                    thisParent.Children.RemoveRange(startIndex, thisParent.Children.Count - startIndex);
                    thisParent.Children.AddRange(range);
                    var newParent = thisParent.Parent;
                    var newParentChildren = (IElementInternal)newParent;
                    bookmarkEndIndex = newParentChildren.Children.IndexOf(thisParent) + 1;

                    Inline character = this.end.Parent.Children.FirstOrDefault() as Inline;
                    NamedItemDisposeHelper.RemoveRunContent(character as RunBase);
                    ((IElementInternal)this.end.Parent).Children.RemoveRange(0, 1);
                }
                return true;
            }
        }


        private static Element RemoveEverythingBetweenElements(Element startElement, Element endElement)
        {
            // Works on siblings only. Without a shared non-null parent it returns startElement
            // untouched; otherwise it removes the children strictly between the two and returns
            // endElement.
            Element parentElement = startElement.Parent;
            if (parentElement == null || parentElement != endElement.Parent)
                return startElement;

            int startIndex = parentElement.Children.IndexOf(startElement) + 1;
            int endIndex = parentElement.Children.IndexOf(endElement);
            if (endIndex > startIndex)
                parentElement.Children.RemoveRange(startIndex, endIndex - startIndex);

            return endElement;
        }

        private static bool IsElementEmpty(Element element)
        {
            // Only a RunBase can count as empty, and only with no children and text that is empty
            // or a single vertical-tab character.
            if (element is RunBase)
            {
                var run = (RunBase)element;
                IElementInternal internalElement = (IElementInternal)element;
                return internalElement.Children.Count == 0 && (run.Text.Length == 0 || run.Text == ChCodes.VERTICAL_TABULATION.ToString());
            }
            return false;
        }

        /// <exception cref="Exception">Parent of <paramref name="pivotElement"/> was null.</exception>
        private static Element ClearParentCollection(Element pivotElement, bool clearRight, bool clearPivotElement)
        {
            // Example with the pivot at 2 of 6 children: clearing right removes 3..5, clearing
            // left removes 0..2, and clearPivotElement false drops one from the count. Nothing is
            // removed when the first child in the range is a Section. The parent is returned so
            // callers can go on one level up.
            var parent = pivotElement.Parent;
            int pivotIndex = parent.Children.IndexOf(pivotElement);
            int startIndex = clearRight ? pivotIndex + 1 : 0;
            int count = clearRight ? parent.Children.Count - (pivotIndex + 1) : pivotIndex + 1;
            if (!clearPivotElement)
            {
                --count;
            }

            if (count > 0 && !(parent.Children[startIndex] is Section))
                parent.Children.RemoveRange(startIndex, count);

            return parent;
        }

        private static int FillCollectionWithContent(InlineCollection collection, int start, External.Func<CharacterFormat, IEnumerable<Inline>> contentFunc, CharacterFormat format)
        {
            // Replaces everything from start to the end of the collection with the content built
            // for the format. The returned count is the slot just past that content.
            Arguments.CheckNotNull<External.Func<CharacterFormat, IEnumerable<Inline>>>(contentFunc, "contentFunc");

            var range = contentFunc(format);
            collection.RemoveRange(start, collection.Count - start);
            collection.AddRange(range);
            return collection.Count;
        }


        private static int GetDepth(Element element)
        {
            // Recursive: a root has depth 0, its child 1, and so on.
            return (element.Parent == null) ? 0 : (1 + GetDepth(element.Parent));
        }

        /// <remarks>
        /// In a case that not all elements from the top parent element are empty the iteration stops and returns the deepest empty element.
        /// </remarks>
        private static Element RemoveEmptyElementsToTop(Element element, External.Func<Element, bool> needsRemoving)
        {
            // Climbs while the parent still qualifies, then detaches the highest qualifying
            // element. That is the argument itself when its parent does not qualify, since the
            // argument is never tested.
            Element topElement = element;
            while (topElement.Parent != null && needsRemoving(topElement.Parent))
                topElement = topElement.Parent;

            topElement.RemoveFromParent();
            return topElement;
        }
    }
}
