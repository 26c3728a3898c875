namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// Removes the items in the given <see cref="ContentRange"/>.
    /// </summary>
    internal class ContentRangeOuterRemover : ContentRangeRemover
    {
        /// <summary>
        /// Initializes a new <see cref="ContentRangeOuterRemover"/>.
        /// </summary>
        /// <param name="range">The range to remove.</param>
        public ContentRangeOuterRemover(ContentRange range)
            : base(range)
        {
        }

        /// <summary>
        /// The outer remover keeps the range and drops everything outside it. On the left, elements
        /// before the path child go, and the child goes too when it is removable.
        /// </summary>
        protected override int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            return isLeft ? index + (removeCurrentElement ? 1 : 0) : 0;
        }

        protected override int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            // On the right, elements after the path child are dropped, and the child too when it
            // is removable. At the top on the left, elements after RightPath[0] are dropped.
            return isLeft ?
                    (depth == 0 && RightPath.Count > 1
                            ? RightPath[0]
                            : int.MaxValue
                        ) :
                    (index + (removeCurrentElement ? -1 : 0));
        }

        protected override void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex)
        {
            // Trailing elements are removed first so that startIndex still refers to the same
            // items when the leading ones are removed.
            for (int i = collection.Count - 1; i > endIndex; i--)
            {
                collection.RemoveAt(i);
            }
            for (int i = startIndex - 1; i >= 0; i--)
            {
                collection.RemoveAt(i);
            }
        }

        protected override bool RemovePartOfElement(Element element, int? charOffset, bool isLeft)
        {
            if (charOffset == null)
            {
                return GetCollection(element).Count == 0;
            }

            if (isLeft)
            {
                // Remove right part

                if (charOffset == 0)
                {
                    // no chars are removed (red herring does not always mean that a part has to be removed, remember empty ranges?)
                    return false;
                }

                if (charOffset != int.MaxValue)
                {
                    var run = (Run)element;
                    RemovePartOfRun(run, charOffset.Value, int.MaxValue);
                    return string.IsNullOrEmpty(run.Text);
                }

                // Zero length run
                return true;
            }
            
            // Remove left part

            if (charOffset == 0)
            {
                // Zero length run
                return true;
            }

            if (charOffset != int.MaxValue)
            {
                var run = (Run)element;
                RemovePartOfRun(run, 0, charOffset.Value);
                return string.IsNullOrEmpty(run.Text);
            }

            // no chars are removed (red herring does not always mean that a part has to be removed, remember empty ranges?)
            return false;
        }

        /// <summary>
        /// The end is cut before the start so that endOffset still counts from the original text.
        /// For example, "ABCDE" with (1, 3) gives "ABC" and then "BC".
        /// </summary>
        protected override void RemovePartOfRun(Run run, int startOffset, int endOffset)
        {
            if (endOffset != int.MaxValue)
            {
                run.Text = run.Text.Substring(0, endOffset);
            }
            run.Text = run.Text.Substring(startOffset);
        }

        /// <summary>
        /// The outer remover keeps a whole selected element unchanged.
        /// </summary>
        protected override void ActionOnWholeElement(Element element)
        {
        }
    }
}
