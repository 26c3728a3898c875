using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// Removes an inner <see cref="ContentRange"/> and then tries to merge
    /// the two exposed paragraphs at the cuts.
    /// </summary>
    internal sealed class ContentRangeDeleter : ContentRangeInnerRemover
    {
        #region Members

        /// <summary>
        /// The exposed paragraph from the left (or <c>null</c>).
        /// </summary>
        private Paragraph leftChild;

        /// <summary>
        /// The exposed paragraph from the right (or <c>null</c>).
        /// </summary>
        private Paragraph rightChild;

        #region Partially Removed Bookmarks

        /// <summary>
        /// Collects all partially removed bookmarks during the deletion process.
        /// </summary>
        private List<Element> bookmarks;

        #endregion Partially Removed Bookmarks

        #endregion Members

        #region Constructor

        /// <summary>
        /// Initializes a new <see cref="ContentRangeDeleter"/> with the given range.
        /// </summary>
        /// <param name="range">The range to delete.</param>
        public ContentRangeDeleter(ContentRange range, bool removeEmptyElements)
            : base(range, removeEmptyElements)
        {
        }

        #endregion Constructor

        #region Public Methods

        /// <summary>
        /// Executes this <see cref="ContentRangeDeleter"/>.
        /// </summary>
        /// <returns>A <see cref="ContentPosition"/> that refers to the first element of the left part.</returns>
        public ContentPosition ExecuteAndMerge()
        {
            // The start element's parent collection and index are read before Execute, because the
            // deletion can detach the start element and its old place is needed to rebuild the
            // caret.
            Element startPositionParent = SourceRange.Start.Parent;

            // Memorize the collection and the index of the original start position for later.
            ElementCollection originalParentCollection = startPositionParent.ParentCollection;

            int? originalIndex =
                originalParentCollection != null ?
                    (int?)originalParentCollection.IndexOf(startPositionParent) :
                    null;

            Execute();

            // Execute clears Root when a single element's start offset is not before its end
            // offset, so an empty or reversed range has nothing to merge and yields no position.
            if (Root == null)
            {
                return null;
            }

            // Merging has to happen before the position search, because the search walks LeftPath
            // through the tree as it looks after the merge.
            Merge();

            ContentPosition position = this.FindCurrentPosition();

            // A position whose parent has no parent means the search fell back to a top element,
            // so the caret is rebuilt from the index saved before deletion.
            if (position.Parent.Parent == null)
            {
                // This is a top element which was removed so we look at the left element to find the position object.
                if (originalIndex == null)
                {
                    if (position.Parent.ElementType != ElementType.Document)
                    {
                        return null;
                    }

                    // If we removed the whole element, just insert the position in the document.
                    return new ContentPosition(position.Parent);
                }
                else if (originalIndex > 0)
                {
                    // The caret goes to the end of the sibling that sat just before the removed
                    // start element.
                    position = new ContentPosition(originalParentCollection[originalIndex.Value - 1], true);
                }
                else if (originalParentCollection.Parent != null)
                {
                    // When the start element was the first child, the caret goes to the owning
                    // element of that collection.
                    position = new ContentPosition(originalParentCollection.Parent, true, true);
                }
                else
                {
                    position = null;
                }
            }

            // Half-removed bookmark starts or ends are put back at the caret so the bookmark that
            // survives keeps both ends.
            return this.AddPartiallyRemovedBookmarks(position);
        }

        #endregion Public Methods

        #region Private Methods

        #region Merge Logic

        /// <summary>
        /// Finds the position, which must be used in order to place the caret after the delete operation,
        /// in the modified tree of elements.
        /// </summary>
        /// <returns>Returns the <see cref="ContentPosition"/>.</returns>
        private ContentPosition FindCurrentPosition()
        {
            // The walk starts at depth 0 of LeftPath; a null result falls back to the end of Root.
            ContentPosition position = this.FindCurrentPosition(Root, 0);

            position = position ?? new ContentPosition(Root, true);

            return position;
        }

        /// <summary>
        /// Returns the position, which must be used in order to place the caret after the delete operation,
        /// in the modified tree of elements.
        /// </summary>
        /// <param name="currentElement">The current element.</param>
        /// <param name="depth">The depth (in the <see cref="LeftPath"/> collection).</param>
        /// <returns>Returns the <see cref="ContentPosition"/>.</returns>
        private ContentPosition FindCurrentPosition(Element currentElement, int depth)
        {
            // The last entry of LeftPath is a character offset, not a child index.
            if (depth == LeftPath.Count - 1)
            {
                int charOffset = LeftPath[depth];

                if (SourceRange.Start.IsChildPosition)
                {
                    return new ContentPosition(currentElement, SourceRange.Start.IsEnd, true);
                }

                // int.MaxValue as an offset means the end of the element, so it becomes an end
                // position and not a character position.
                if (charOffset == int.MaxValue)
                {
                    return new ContentPosition(currentElement, true);
                }

                return new ContentPosition(currentElement, charOffset);
            }

            ElementCollection childCollection = GetCollection(currentElement);
            if (childCollection == null)
            {
                // An element without a child collection does not contribute to the
                // code point path, hence the logical position is the end of this element.
                return new ContentPosition(currentElement, true);
            }

            int index = LeftPath[depth];
            // The left child at this depth may have been removed, which leaves the index past the
            // end; the caret then goes to the end of the current element.
            if (index >= childCollection.Count)
            {
                return new ContentPosition(currentElement, true);
            }

            return this.FindCurrentPosition(childCollection[index], depth + 1);
        }

        /// <summary>
        /// Merges and removes empty items at the cut points.
        /// </summary>
        private void Merge()
        {
            // With a single-level path on both sides and empty elements kept, the range lay inside
            // one element and there are no two paragraphs to join.
            if (this.SourceRange.End.IsChildPosition || this.LeftPath.Count == 1 && this.RightPath.Count == 1 && !this.RemoveEmptyElements)
            {
                // Do not merge if it is a child position since we do not want to overwrite previously
                // set properties.
                // Also do not attempt to merge if the start and end positions are in the same element
                // and we do not want to remove empty elements.
                return;
            }

            int leftChildIndex = LeftPath[0];
            Element currentElement = Root;

            // When the root is a paragraph, the paragraphs to join are its siblings, so the search
            // moves up one level and uses the root's own index.
            if (currentElement.ElementType == ElementType.Paragraph)
            {
                currentElement = currentElement.Parent;

                if (currentElement == null)
                {
                    return;
                }

                // Here the left paragraph is the root itself, at its index in the parent
                // collection.
                leftChildIndex = this.Root.ParentCollection.IndexOf(this.Root);
            }
            else if (IsLeftChildRemoved)
            {
                return;
            }

            ElementCollection collection = GetCollection(currentElement);
            
            // Sanity check: leftChildIndex should be the index of the second last child.
            if (collection == null || leftChildIndex > collection.Count - 2)
            {
                return;
            }

            // This sets leftChild and rightChild, and only for the container types listed in
            // GetParagraphs. For any other type both fields stay as they were, which is null on
            // the first call.
            this.GetParagraphs(currentElement, leftChildIndex);

            if (leftChild == null || rightChild == null)
            {
                return;
            }

            if (Root.ElementType == ElementType.Paragraph)
            {
                // RightPath[0] of int.MaxValue means the range ran to the end of the root
                // paragraph.
                if (RightPath[0] == int.MaxValue)
                {
                    // The whole paragraph was deleted, merge the two exposed paragraph.
                    MergeParagraphs(leftChild, rightChild);
                }
            }
            else
            {
                // The left and right paragraphs need to be merged.

                // Example (paragraphs are trimmed):
                //
                // <Paragraph>
                //   <Run "A"/>
                // <Paragraph>
                //   <Run "BCD"/>
                // <Paragraph>
                //   <Run "EF"/>
                // <Paragraph>
                //   <Run "GHI"/>
                //
                // After removing [B|CD E], all paragraphs would be removed except the 
                // first paragraph and paragraph {Run "F", Run "GHI"}. Hence this
                // last paragraph must be merged with the first one.

                MergeParagraphs(leftChild, rightChild);
            }
        }

        /// <summary>
        /// Fills leftChild and rightChild with the children at index and index + 1. A child that is
        /// not a Paragraph becomes null.
        /// </summary>
        private void GetParagraphs(Element element, int index)
        {
            ElementCollection collection;
            switch (element.ElementType)
            {
                case ElementType.Section:
                case ElementType.HeaderFooter:
                case ElementType.TableOfEntries:
                case ElementType.TableCell:
                case ElementType.TextBox:
                    {
                        collection = GetCollection(element);
                        leftChild = collection[index] as Paragraph;
                        rightChild = collection[index + 1] as Paragraph;

                        break;
                    }
            }
        }

        /// <summary>
        /// Merges the content of the second paragraph with the first and removes the second paragraph.
        /// </summary>
        /// <param name="itemA">The first (left) paragraph.</param>
        /// <param name="itemB">The second (right) paragraph.</param>
        private static void MergeParagraphs(Paragraph itemA, Paragraph itemB)
        {
            InlineCollection collectionA = itemA.Inlines;
            InlineCollection collectionB = itemB.Inlines;
            // Inlines are moved one at a time from the front so they keep their order and each one
            // is detached before it is added to the left paragraph.
            while (collectionB.Count > 0)
            {
                Inline inline = collectionB[0];
                collectionB.RemoveAt(0);
                collectionA.Add(inline);
            }

            // The right paragraph is removed only once it is empty.
            if (itemB.ParentCollection != null)
            {
                itemB.ParentCollection.Remove(itemB);
            }
        }

        #endregion Merge Logic

        #region Handle removed bookmark starts and ends

        /// <summary>
        /// Inserts the partially removed bookmarks at the given position.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <returns>The position after the inserted bookmarks.</returns>
        private ContentPosition AddPartiallyRemovedBookmarks(ContentPosition position)
        {
            // A null position means no caret was found, so the bookmarks are not re-inserted.
            if (bookmarks == null || bookmarks.Count == 0 || position == null)
            {
                return position;
            }

            // Tests whether bookmarks are unique

            var addedBookmarks = new Dictionary<string, Element>();
            // A name seen twice means both its start and its end were removed. The pair cancels
            // out, so only bookmarks that lost exactly one end are inserted again.
            foreach (Element element in bookmarks)
            {
                string name = GetBookmarkName(element);
                if (addedBookmarks.ContainsKey(name))
                {
                    addedBookmarks.Remove(name);
                }
                else
                {
                    addedBookmarks.Add(name, element);
                }
            }

            foreach (Element bookmark in addedBookmarks.Values)
            {
                position = position.InsertElement(bookmark);
                // The position is reset to the start of the parent after each insert. The insert
                // order of bookmarks then depends on the order of the dictionary.
                position = new ContentPosition(position.Parent, false);
            }

            return position;
        }

        private static string GetBookmarkName(Element element)
        {
            BookmarkStart start = element as BookmarkStart;
            if (start != null)
            {
                return start.Name;
            }

            // Only BookmarkStart and BookmarkEnd are ever collected, so the cast holds for every
            // element that reaches here.
            return ((BookmarkEnd)element).Name;
        }

        /// <summary>
        /// Records every bookmark start or end that the inner remover deletes from a collection.
        /// </summary>
        protected override void OnRemoveElementFromCollection(Element element)
        {
            if (element.ElementType != ElementType.BookmarkStart && element.ElementType != ElementType.BookmarkEnd)
            {
                return;
            }

            if (bookmarks == null)
            {
                bookmarks = new List<Element>();
            }

            bookmarks.Add(element);
        }

        #endregion Handle removed bookmark starts and ends

        #endregion Private Methods
    }
}
