using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Utilities;


namespace RalsaLin.Document {
    /// <summary>
    /// Represents a bookmark in the document. 
    /// Use bookmarks to quickly navigate to a particular place in a document. 
    /// A bookmark identifies a character, a range of characters, a table cell, or a paragraph.
    /// </summary>
    [DebuggerDisplay("{Name}")]
    public sealed class Bookmark {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private BookmarkStart start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private BookmarkEnd end;

        /// <summary>
        /// The name is fixed at creation; null throws, and the comparison is case-sensitive.
        /// </summary>
        internal Bookmark(string name) {
            if (name == null)
                throw new ArgumentNullException("name");
            this.name = name;
        }

        /// <summary>
        /// Gets the name of the bookmark. The names of bookmarks are case-sensitive.
        /// </summary>
        public string Name { get { return name; } }

        /// <summary>
        /// Gets the bookmark start. <seealso cref="BookmarkStart"/>
        /// </summary>
        public BookmarkStart Start {
            get { return this.start; }
            internal set { this.start = value; }
        }

        /// <summary>
        /// Gets the bookmark end. <seealso cref="BookmarkEnd"/>
        /// </summary>
        public BookmarkEnd End {
            get { return this.end; }
            internal set { this.end = value; }
        }

        /// <summary>
        /// Gets the content encapsulated by a pair of <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/>
        /// </summary>
        /// <param name="includeBookmarkStartEnd">Should <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> be included into the result set or not.</param>
        /// <returns>Continous interval between start position (<see cref="BookmarkStart"/>) and end position (<see cref="BookmarkEnd"/>) 
        /// which can optionally <b>include</b> or <b>exclude</b> the pair of <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/>.</returns>            
        public ContentRange GetContent(bool includeBookmarkStartEnd) {
            // Returns null unless both Start and End are set.
            if (this.start != null && this.end != null)
                return new ContentRange(
                    new ContentPosition(start, !includeBookmarkStartEnd),
                    new ContentPosition(end, includeBookmarkStartEnd)
                );
            else
                return null;
        }

        private Func<CharacterFormat, IEnumerable<Inline>> GetContentFromText(string text)
            => cf => Run.EscapeSpecialCharacters(this.Start.Document, text, cf);

        private void SetBookmarkContent(Func<CharacterFormat, IEnumerable<Inline>> contentFunc, bool removeBookmark) {
            if (contentFunc == null)
                throw new ArgumentNullException(nameof(contentFunc));

            // If the bookmark doesn't have Start or End tags - fail fast
            if (Start == null || End == null)
                throw new InvalidOperationException("Cannot set content to Bookmark that doesn't have Bookmark.Start and Bookmark.End properties set.");

            // If the Start and End bookmarks are on the same hierarchy level ->
            //    just remove everything between and set new content
            Element parent = this.Start.Parent;
            // End is saved first because a later step may detach it.
            BookmarkEnd endBookmark = this.End;
            int bookmarkEndIndex;
            // When End sits in the same inline collection as Start, the content goes in its place
            // and nothing else is cleared.
            if (SetBookmarkStartInlineCollection(contentFunc, removeBookmark, out bookmarkEndIndex)) {
                AddBookmarkEndOrClearEmptyElements(removeBookmark, endBookmark, bookmarkEndIndex, parent);
                return;
            }

            // The Start and End bookmarks are at different levels ->
            //    clear the current parent collection (future) right from the End bookmark
            Element endElement = ClearParentCollection(End, false, true);

            // Then remove every element between them
            Element topParentElement = RemoveEverythingBetweenElements(parent, endElement);

            // Then add a new element with requested content
            AddBookmarkEndOrClearEmptyElements(removeBookmark, endBookmark, bookmarkEndIndex, topParentElement);
        }

        /// <summary>
        /// A table cell is removed only when it is the last cell in its row, so rows keep their
        /// cell count.
        /// </summary>
        private void AddBookmarkEndOrClearEmptyElements(bool removeBookmark, BookmarkEnd bookmarkEnd, int bookmarkEndIndex, Element topParentElement) {
            // If the bookmark is removed - remove the empty elements left behind
            if (removeBookmark)
                RemoveEmptyElementsToTop(topParentElement, needsRemoving: element => !(element is TableCell) || ((TableCell)element).Parent.Cells.Count == 1);
            else
                Start.ParentCollection.Insert(bookmarkEndIndex, bookmarkEnd);
        }

        private bool SetBookmarkStartInlineCollection(Func<CharacterFormat, IEnumerable<Inline>> contentFunc, bool removeBookmark, out int bookmarkEndIndex) {
            InlineCollection collection = this.Start.ParentCollection;
            if (collection == null)
                throw new InvalidOperationException();
            int startIndex = collection.IndexOf(this.Start);

            // Find the CharacterFormat to use for new content before removing all elements between start and end
            CharacterFormat characterFormat = null;

            // Remove everything between 
            bool bookmarkEndFound = false;
            // Removes the items after Start up to End; if End is not in this collection,
            // everything after Start is removed.
            for (int i = startIndex + 1; i < collection.Count; i++) {
                if (object.ReferenceEquals(collection[i], this.End)) {
                    collection.RemoveAt(i);
                    bookmarkEndFound = true;
                    break;
                } else {
                    // The new content takes the format of the first Run removed, or null if there
                    // is none.
                    if (characterFormat == null && collection[i] is Run)
                        characterFormat = ((Run)collection[i]).CharacterFormat;
                    // i-- offsets the removal so the next item, which moved into index i, is not
                    // skipped.
                    collection.RemoveAt(i--);
                }
            }

            // Add result content
            bookmarkEndIndex = FillCollectionWithContent(collection, startIndex + 1, contentFunc, characterFormat);

            // If needed - remove bookmark
            if (removeBookmark)
                collection.RemoveAt(startIndex);
            return bookmarkEndFound;
        }

        private static Element RemoveEverythingBetweenElements(Element startElement, Element endElement) {
            // Find the closest common ancestor element
            int startDepth = GetDepth(startElement);
            int endDepth = GetDepth(endElement);
            // The deeper side climbs first, one level per pass, until both sides share a parent.
            int depth = Math.Max(startDepth, endDepth);

            do {
                // If the immediate parents are same element or not null -> delete in between
                if (object.ReferenceEquals(startElement.Parent, endElement.Parent)) {
                    Element parent = startElement.Parent;

                    // A non-empty boundary element is kept, because its remaining content lies
                    // outside the bookmark; an empty one is removed with the rest.
                    int startIndex = startElement.ParentCollection.IndexOf(startElement) + (IsElementEmpty(startElement) ? 0 : 1);
                    int endIndex = endElement.ParentCollection.IndexOf(endElement) - (IsElementEmpty(endElement) ? 0 : 1);

                    // Removal goes from high to low index so earlier indices stay valid.
                    for (int j = endIndex; j >= startIndex; j--)
                        startElement.ParentCollection.RemoveAt(j);

                    return parent;
                } else {
                    if (startDepth == depth) {
                        startElement = ClearParentCollection(startElement, clearRight: true,
                            clearPivotElement: IsElementEmpty(startElement));
                        startDepth--;
                    }

                    if (endDepth == depth) {
                        endElement = ClearParentCollection(endElement, clearRight: false,
                            clearPivotElement: IsElementEmpty(endElement));
                        endDepth--;
                    }

                    depth--;
                }
            } while (depth != 0);

            // Reached only if the two elements never meet under a common parent.
            throw new InvalidOperationException();
        }

        private static bool IsElementEmpty(Element element) {
            // True when the element has no children at all.
            foreach (Element el in element.GetChildElements(true))
                return false;
            return true;
        }

        /// <summary>
        /// Removes the siblings on one side of the pivot and returns the collection's parent, which
        /// is one level up.
        /// </summary>
        private static Element ClearParentCollection(Element pivotElement, bool clearRight, bool clearPivotElement) {
            ElementCollection collection = pivotElement.ParentCollection;
            int pivotIndex = collection.IndexOf(pivotElement);
            if (clearRight) {
                for (int i = (collection.Count - 1); i > pivotIndex; i--)
                    collection.RemoveAt(i);
            } else {
                for (int i = (pivotIndex - 1); i >= 0; i--)
                    collection.RemoveAt(i);
            }

            if (clearPivotElement)
                collection.RemoveAt((clearRight) ? pivotIndex : 0);
            return collection.Parent;
        }


        private static int FillCollectionWithContent(InlineCollection collection, int start,
            Func<CharacterFormat, IEnumerable<Inline>> contentFunc, CharacterFormat format) {
            foreach (Inline item in contentFunc.Invoke(format)) {
                // A null item throws partway through; items inserted before it stay in the
                // collection.
                if (item == null)
                    throw new ArgumentException("item");
                collection.Insert(start++, item);
            }
            return start;
        }

        private static int GetDepth(Element element) {
            int depth = 0;
            while ((element = element.Parent) != null)
                depth++;
            return depth;
        }

        /// <summary>
        /// Walks upward removing each empty ancestor that passes needsRemoving; it stops at the
        /// first non-empty one or the root.
        /// </summary>
        private static Element RemoveEmptyElementsToTop(Element element, Func<Element, bool> needsRemoving) {
            // If element is empty and is allowed to be removed - remove it
            if (IsElementEmpty(element) && (needsRemoving == null || needsRemoving.Invoke(element))) {
                ElementCollection parentCollection = element.ParentCollection;
                if (parentCollection == null)
                    return element;
                parentCollection.Remove(element);
                return RemoveEmptyElementsToTop(parentCollection.Parent, needsRemoving);
            }
            return element;
        }

        #region Obsolete methods

        /// <summary>
        /// Replaces all the inline elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements of this <see cref="Bookmark"/> with the specified text.
        /// </summary>
        /// <param name="text">The text that will replace the elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(false).Set(string)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(string text) {
            this.SetBookmarkContent(GetContentFromText(text), false);
        }

        /// <summary>
        /// Replaces all the inline elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements of this <see cref="Bookmark"/> with the specified content.
        /// <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements will remain the same.
        /// </summary>
        /// <param name="content">The elements that will replace the elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(false).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(params Inline[] content) => SetBookmarkContent((IEnumerable<Inline>)content);

        /// <summary>
        /// Replaces all the inline elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements of this <see cref="Bookmark"/> with the specified content.
        /// <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements will remain the same.
        /// </summary>
        /// <param name="content">The elements that will replace the elements between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(false).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetBookmarkContent(IEnumerable<Inline> content) => SetBookmarkContent(ch => content, false);

        /// <summary>
        /// Replaces the Bookmark object between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements witht the specified content.
        /// By doing so, <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements are removed as well.
        /// </summary>
        /// <param name="text">The text that will replace the <see cref="Bookmark"/>.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(true).Set(string)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(string text) {
            this.SetBookmarkContent(GetContentFromText(text), true);
        }

        /// <summary>
        /// Replaces the Bookmark object between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements witht the specified content.
        /// By doing so, <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements are removed as well.
        /// </summary>
        /// <param name="content">The elements that will replace the <see cref="Bookmark"/>.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(true).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(params Inline[] content) => ReplaceBookmark((IEnumerable<Inline>)content);

        /// <summary>
        /// Replaces the Bookmark object between <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements witht the specified content.
        /// By doing so, <see cref="BookmarkStart"/> and <see cref="BookmarkEnd"/> elements are removed as well.
        /// </summary>
        /// <param name="content">The elements that will replace the <see cref="Bookmark"/>.</param>
        [Obsolete("Use 'RalsaLin.Document.Bookmark.GetContent(true).Set(ContentRange)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ReplaceBookmark(IEnumerable<Inline> content) => SetBookmarkContent(ch => content, true);

        #endregion
    }
}
