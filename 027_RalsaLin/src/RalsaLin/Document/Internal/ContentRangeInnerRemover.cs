/*
 * Deletes the content of a range in place, working with the base class's walk down the left path
 * and then the right path from the common ancestor. At each level, the two index methods choose
 * which siblings between the paths go. RemovePartOfElement trims runs at the cuts and reports
 * whether the cut element is now empty, so its parent removes it as well. RemoveEmptyElements
 * decides whether wholly covered or emptied elements are removed or only cleared.
 */
using System;

namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// Removes the items in the given <see cref="ContentRange"/>.
    /// </summary>
    internal class ContentRangeInnerRemover : ContentRangeRemover
    {
        /// <summary>
        /// Gets whether to remove empty elements.
        /// </summary>
        protected bool RemoveEmptyElements { get; private set; }

        /// <summary>
        /// Initializes a new <see cref="ContentRangeInnerRemover"/>.
        /// </summary>
        /// <param name="range">The range to remove.</param>
        public ContentRangeInnerRemover(ContentRange range, bool removeEmptyElements)
            : base(range)
        {
            RemoveEmptyElements = removeEmptyElements;
        }

        protected override void RemovePartOfRun(Run run, int startOffset, int endOffset)
        {
            // An end offset of int.MaxValue means the end of the text: for "ABCDE", offsets 1 and
            // 3 give "ADE", while 1 and int.MaxValue give "A".
            run.Text = run.Text.Remove(startOffset, (endOffset == int.MaxValue ? run.Text.Length : endOffset) - startOffset);
        }

        protected override void ActionOnWholeElement(Element element)
        {
            // An element outside any collection cannot be removed from one, and a range bounded by
            // two child positions only empties the element.
            if (element.ParentCollection == null || (SourceRange.Start.IsChildPosition && SourceRange.End.IsChildPosition))
            {
                ClearChildElements(element);
                return;
            }

            if (RemoveEmptyElements)
            {
                element.ParentCollection.Remove(element);
            }
            else
            {
                ClearChildElements(element);
            }
        }

        private static void ClearChildElements(Element element)
        {
            ElementCollection collection = GetCollection(element);
            if (collection != null)
            {
                collection.Clear();
            }
            else
            {
                Run run = element as Run;
                if (run != null)
                {
                    run.Text = null;
                }
            }
        }

        protected override bool RemovePartOfElement(Element element, int? charOffset, bool isLeft)
        {
            if (charOffset == null)
            {
                // A null offset marks a container on the path rather than the cut run, so it is
                // dropped only if nothing is left in it and empty elements are being removed.
                return GetCollection(element).Count == 0 && this.RemoveEmptyElements;
            }

            if (isLeft)
            {
                // Remove right part

                if (charOffset == 0)
                {
                    // Zero length run
                    return true;
                }

                // int.MaxValue on the left side puts the start at the run's end, so none of its
                // text falls in the range.
                if (charOffset == int.MaxValue)
                {
                    // no chars are removed (red herring does not always mean that a part has to be removed, remember empty ranges?)
                    return false;
                }

                var run = (Run)element;
                // Keeps the text before the offset; an emptied run is reported so the parent
                // removes it.
                RemovePartOfRun(run, charOffset.Value, int.MaxValue);

                return String.IsNullOrEmpty(run.Text);
            }

            // Remove left part

            if (charOffset == 0)
            {
                // no chars are removed (red herring does not always mean that a part has to be removed, remember empty ranges?)
                return false;
            }

            if (charOffset != int.MaxValue)
            {
                var run = (Run)element;
                // Keeps the text from the offset on: "HELLO" with offset 2 becomes "LLO".
                RemovePartOfRun(run, 0, charOffset.Value);

                return String.IsNullOrEmpty(run.Text);
            }

            // Zero length run
            return true;
        }

        protected override int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            if (isLeft)
            {
                // On the left side, siblings after the path child go, plus the child itself if it
                // emptied: index 2 gives start 3, or 2.
                return index + (removeCurrentElement ? 0 : 1);
            }
            if (depth == 0 && LeftPath.Count == 1 && LeftPath[0] == 0)
            {
                // Whole document
                return 0;
            }
            // At the top level the left pass already removed the siblings before the right child,
            // so the right pass starts at that child.
            if (depth == 0 && RightPath.Count > 1)
            {
                return RightPath[0];
            }
            return 0;
        }

        protected override int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            // At the top level the left pass stops just before the right child, leaving that
            // branch for the right pass to trim.
            return isLeft ?
                    depth == 0 && RightPath.Count > 1
                        ? RightPath[0] - 1
                        : int.MaxValue
                    : index + (removeCurrentElement ? 0 : -1);
        }

        protected override void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex)
        {
            if (endIndex == int.MaxValue)
            {
                // Resolves the open end to the last index.
                endIndex = collection.Count - 1;
            }
            // Removing from the back keeps the indices still to visit valid.
            for (int i = endIndex; i >= startIndex; i--)
            {
                OnRemoveElementFromCollection(collection[i]);
                collection.RemoveAt(i);
            }
        }

        /// <summary>
        /// Called before each removal; ContentRangeDeleter uses it to collect bookmark starts and
        /// ends.
        /// </summary>
        protected virtual void OnRemoveElementFromCollection(Element element)
        {
        }
    }
}
