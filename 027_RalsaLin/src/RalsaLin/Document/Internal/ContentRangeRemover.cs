using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// Acts as the base class for all ranged content removers.
    /// </summary>
    internal abstract class ContentRangeRemover
    {
        /// <summary>
        /// Gets the root of the removed range in the imported or cloned element tree.
        /// </summary>
        protected Element Root { get; private set; }

        /// <summary>
        /// Gets the path from the root of the imported or cloned element tree to
        /// the start of the range.
        /// </summary>
        protected List<int> LeftPath { get; private set; }

        /// <summary>
        /// Gets the path from the root of the imported or cloned element tree to
        /// the end of the range.
        /// </summary>
        protected List<int> RightPath { get; private set; }

        /// <summary>
        /// Gets the source range.
        /// </summary>
        protected ContentRange SourceRange { get; private set; }

        /// <summary>
        /// Gets whether the exposed left most child has been removed.
        /// </summary>
        protected bool IsLeftChildRemoved { get; private set; }

        /// <summary>
        /// Gets whether the exposed right most child has been removed.
        /// </summary>
        protected bool IsRightChildRemoved { get; private set; }

        /// <summary>
        /// Initializes a new <see cref="ContentRangeRemover"/> with the given <see cref="ContentRange"/>.
        /// </summary>
        /// <param name="range">The <see cref="ContentRange"/> describing the area to remove.</param>
        protected ContentRangeRemover(ContentRange range)
        {
            if (range == null)
            {
                throw new ArgumentNullException("range");
            }

            SourceRange = range;
        }

        /// <summary>
        /// Clones/imports the elements in this instances <see cref="ContentRange"/>
        /// and removes them.
        /// </summary>
        /// <returns>Returns the first element in the removed range in the cloned document.</returns>
        /// <seealso cref="Root"/>
        public Element Execute()
        {
            // Both paths are measured from the common ancestor. A null ancestor means the two
            // positions are not in one tree.
            Element commonAncestor = SourceRange.GetCommonAncestor();

            if (commonAncestor == null)
            {
                throw new InvalidOperationException("Content positions need to belong to the same document!");
            }

            LeftPath = TopToBottom(commonAncestor, SourceRange.Start);
            RightPath = TopToBottom(commonAncestor, SourceRange.End);

            // Import may return a copy. The paths are plain indices, so they stay valid in the
            // copy.
            Root = Import(commonAncestor);

            // Both ends sit directly in one element, for example two offsets in the same run.
            if (LeftPath.Count == 1 && RightPath.Count == 1)
            {
                ActionOnSingleElement(Root, LeftPath[0], RightPath[0]);
                return Root;
            }

            ElementCollection rootChildren = GetCollection(Root);

            // A left path of one entry is a direct offset into Root. Only offset 0 turns it into a
            // child index, and that child is index 0.
            Element leftChild = LeftPath.Count > 1 || LeftPath[0] == 0 ? rootChildren[LeftPath[0]] : null;
            Element rightChild = RightPath.Count > 1 ? rootChildren[RightPath[0]] : null;

            VisitElement(Root, 0, true);

            if (rightChild != null)
            {
                // The index of the right child may have changed in the left visit
                // so refresh the right index.
                RightPath[0] = rootChildren.IndexOf(rightChild);
            }

            bool removeBookmarkedParagraph;
            // The left visit runs first. The right visit follows, using the refreshed index.
            VisitElement(Root, 0, false, out removeBookmarkedParagraph);

            // A range that runs from a bookmark start to an end marked as after the paragraph
            // deletes the paragraph holding that end. The root then moves to the next sibling, or
            // to the parent when there is none.
            if (removeBookmarkedParagraph)
            {
                ElementCollection parentCollection = Root.ParentCollection;
                int index = parentCollection.IndexOf(Root);
                parentCollection.RemoveAt(index);

                Root = parentCollection.Count > index ? parentCollection[index] : parentCollection.Parent;
            }

            // These flags are computed against the root's original child collection.
            IsLeftChildRemoved = !rootChildren.Contains(leftChild);
            IsRightChildRemoved = !rootChildren.Contains(rightChild);

            return Root;
        }

        private void VisitElementCollection(ElementCollection collection, int depth, bool isLeft)
        {
            List<int> path = isLeft ? LeftPath : RightPath;
            int index = path[depth];
            // The last entry of the path is a character offset, so there are no children to visit
            // at that level.
            if (depth == path.Count - 1)
            {
                return;
            }

            Element element = collection[index];
            bool removeCurrentElement = VisitElement(element, depth + 1, isLeft);
            // The subclass decides which siblings to drop. The choice depends on whether the path
            // child itself became removable.
            int startIndex = CalculateStartIndex(depth, isLeft, index, removeCurrentElement);
            int endIndex = CalculateEndIndex(depth, isLeft, index, removeCurrentElement);
            RemoveElementsFromCollection(collection, startIndex, endIndex);
        }

        private bool VisitElement(Element element, int depth, bool isLeft)
        {
            bool removeBookmarkedParagraph;
            return this.VisitElement(element, depth, isLeft, out removeBookmarkedParagraph);
        }


        private
            bool VisitElement(Element element, int depth, bool isLeft, out bool removeBookmarkedParagraph)
        {
            removeBookmarkedParagraph = false;

            ElementCollection elementCollection = GetCollection(element);

            bool? bookmarkIsAfterParagraph = null;

            // Only on the right side: when the paragraph ends with the bookmark end that matches
            // the start bookmark, the paragraph may be deleted as a whole.
            if (!isLeft
                && SourceRange.Start.Parent.ElementType == ElementType.BookmarkStart
                && SourceRange.End.Parent.ElementType == ElementType.BookmarkEnd
                && element.ElementType == ElementType.Paragraph
                && elementCollection.Count > 0
                && elementCollection[elementCollection.Count - 1] == SourceRange.End.Parent)
            {
                // The end bookmark is the last child of our paragraph, so
                // maybe (if it is blockLevel) we must remove the local paragraph

                BookmarkEnd bookmarkEnd = (BookmarkEnd)SourceRange.End.Parent;

                if (bookmarkEnd.Name == ((BookmarkStart)SourceRange.Start.Parent).Name)
                {
                    // This is a maybe ...

                    bookmarkIsAfterParagraph = bookmarkEnd.IsAfterParagraph;
                }
            }

            // Children are visited first, so that a container's emptiness is judged after its
            // descendants are trimmed.
            VisitElementCollection(elementCollection, depth, isLeft);

            List<int> path = isLeft ? LeftPath : RightPath;

            if (bookmarkIsAfterParagraph != null)
            {
                removeBookmarkedParagraph = bookmarkIsAfterParagraph.Value;
                return removeBookmarkedParagraph;
            }

            if (depth == path.Count - 1)
            {
                return RemovePartOfElement(element, path[depth], isLeft);
            }

            if (depth < path.Count - 1)
            {
                return RemovePartOfElement(element, null, isLeft);
            }

            throw new InvalidOperationException();
        }

        protected abstract int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement);
        protected abstract int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement);

        protected abstract void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex);
        protected abstract bool RemovePartOfElement(Element element, int? charOffset, bool isLeft);
        protected abstract void RemovePartOfRun(Run run, int startOffset, int endOffset);

        protected abstract void ActionOnWholeElement(Element element);

        /// <summary>
        /// Clones or "deep imports" an element in the <see cref="ContentPosition"/> of this <see cref="ContentRangeRemover"/>.
        /// </summary>
        /// <param name="element">The <see cref="Element"/> to import.</param>
        /// <returns>
        /// Returns the imported element (by default the same element is returned).
        /// </returns>
        protected virtual Element Import(Element element)
        {
            return element;
        }

        private void ActionOnSingleElement(Element element, int startOffset, int endOffset)
        {
            if (startOffset == 0 && endOffset == int.MaxValue)
            {
                this.ActionOnWholeElement(element);
                return;
            }

            // A start at or after the end is an empty range, and the null Root tells callers that
            // nothing was done.
            if (startOffset >= endOffset)
            {
                this.Root = null;
                return;
            }

            Run run = (Run)element;
            this.RemovePartOfRun(run, startOffset, endOffset);
        }

        private static List<int> TopToBottom(Element start, ContentPosition endPosition)
        {
            var stack = new Stack<int>();

            // The path ends with the character offset, and each parent's child index is pushed on
            // top of it.
            stack.Push(endPosition.CharOffset);

            for (Element current = endPosition.Parent; current != start; current = current.Parent)
            {
                stack.Push(current.ParentCollection.IndexOf(current));
            }

            // The Stack enumerates from the top, so the list runs from the root down to the
            // offset.
            return new List<int>(stack);
        }

        /// <summary>
        /// Returns the <see cref="ElementCollection"/> of the given <see cref="Element"/>.
        /// </summary>
        /// <param name="element">The <see cref="Element"/>.</param>
        /// <returns>The child collection or <c>null</c>.</returns>
        protected static ElementCollection GetCollection(Element element)
        {
            var collectionParent = element as IContentElement;
            if (collectionParent != null)
            {
                // Only the first content collection of an element is used.
                foreach (ElementCollection collection in collectionParent.Content)
                {
                    return collection;
                }
            }
            return null;
        }
    }
}
