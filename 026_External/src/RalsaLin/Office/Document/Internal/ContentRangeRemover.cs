using System.Collections.Generic;

namespace RalsaLin.Office.Document.Internal
{
    /// <summary>
    /// Base classes for removing content in an specified content range.
    /// </summary>
    /// <remarks>
    /// The removal is performed in two steps, firs the <see cref="ContentRange"/> is visited,
    /// nodes for delete are designated (each step has node paths), second step perforn the
    /// real removal in document's content.
    /// </remarks>
    internal abstract class ContentRangeRemover
    {
        // Our object model root.
        Element root;

        // Left (first indexed) node path of visited compound.
        List<int> leftPath;

        // Right (last indexed) node path of visited compound.
        List<int> rightPath;
        /// <summary>
        /// The range being processed; the two paths below are index routes from root down to its
        /// start and end.
        /// </summary>
        ContentRange sourceRange;

        // Does the operation remove the first (left) child of the compound.
        bool isLeftChildRemoved;

        // Does the operation remove the last (right) child of the compound.
        bool isRightChildRemoved;

        /// <summary>
        /// Derived removers decide whether the boundary child at a given depth is inside the
        /// removed span, so inner and outer removal can use one traversal.
        /// </summary>
        protected abstract int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement);

        protected abstract int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement);

        protected abstract void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex);

        /// <summary>
        /// A null charOffset means the boundary falls on an element rather than inside text.
        /// </summary>
        protected abstract bool RemovePartOfElement(Element element, int? charOffset, bool isLeft);

        /// <summary>
        /// Offsets index into the run's items, so only the characters between them are affected and
        /// the run itself stays.
        /// </summary>
        protected abstract void RemovePartOfRun(Run run, int startOffset, int endOffset);

        /// <summary>
        /// Called when an element lies wholly within the range, as opposed to the partial cases
        /// above.
        /// </summary>
        protected abstract void ActionOnWholeElement(Element element);

        /// <summary>
        /// Creates new instance of the <see cref="ContentRangeRemover"/>.
        /// </summary>
        protected ContentRangeRemover(ContentRange range)
        {
        }

        /// <summary>
        /// Our object model root.
        /// </summary>
        protected Element Root
        {
            get { return null; }
            private set { }
        }

        /// <summary>
        /// Left (first indexed) node path of visited compound.
        /// </summary>
        /// <remarks>
        /// A unique path to left node inside our content tree, first path element is index
        /// of leftmost child of root element, second of one of root child and so on.
        /// Left path is index directed and goes from the top of tree to lower levels,
        /// in this way it differs from path mentioned in <see cref="ContentPosition"/>.
        /// 
        /// This path always contains at last one index. If you otherwise didn't get
        /// any children (content is empty or y from range has index 0) string
        /// is interrupted at the first index, which is in fact last (most lower)
        /// compound in content.
        /// </remarks>
        protected List<int> LeftPath
        {
            get { return null; }
            private set { }
        }

        /// <summary>
        /// Right (last indexed) node path of visited compound.
        /// </summary>
        /// <remarks>
        /// A unique path to right node inside our content tree, first path element is index
        /// of rightmost child of root element, second of one of root child and so on.
        /// Right path is index directed and goes from the top of tree to lower levels,
        /// in this way it differs from path mentioned in <see cref="ContentPosition"/>.
        ///
        /// This path always contains at last one index. If you otherwise didn't get
        /// any children (content is empty or y from range has index 0) string
        /// is interrupted at the first index, which is in fact last (most lower)
        /// compound in content.
        /// </remarks>
        protected List<int> RightPath
        {
            get { return null; }
            private set { }
        }

        protected ContentRange SourceRange
        {
            get { return null; }
            private set { }
        }

        /// <summary>
        /// Does the operation remove the first (left) child of the visited compound.
        /// </summary>
        protected bool IsLeftChildRemoved
        {
            get { return true; }
            private set { }
        }

        /// <summary>
        /// Does the operation remove the last (right) child of the visited compound.
        /// </summary>
        protected bool IsRightChildRemoved
        {
            get { return true; }
            private set { }
        }

        /// <summary>
        /// Executes removal, returns root element when finished.
        /// </summary>
        public Element Execute()
        {
            // Removal runs in two passes: paths are first collected by visiting the range, then
            // content is changed. Changing children during the visit would shift the indexes those
            // paths rely on.
            return null;
        }

        /// <summary>
        /// The isLeft flag tells the visit which boundary path, left or right, it is following at
        /// this depth.
        /// </summary>
        void VisitElementCollection(ElementCollection collection, int depth, bool isLeft)
        {
        }

        /// <summary>
        /// Called for every element inside content.
        /// </summary>
        /// <returns>
        /// <c>true</c> To continue visit , <c>false</c> to break visit of
        /// following elements.
        /// </returns>
        bool VisitElement(Element element, int depth, bool isLeft)
        {
            return true;
        }

        /// <summary>
        /// For for custom actions reserved only for one paragraph (like merging).
        /// For now not in use.
        /// </summary>
        bool VisitElement(Element element, int depth, bool isLeft, out bool removeBookmarkedParagraph)
        {
            // Always false: this overload does no paragraph-specific work, so callers get the same
            // result as the plain overload.
            removeBookmarkedParagraph = false;
            return true;
        }

        /// <summary>
        /// Returns a <see cref="SectionProperties"/> element that controls one section
        /// of the newly imported elements. Returns null if no controlling section
        /// should be imported and so the elements can come to the other sections
        /// without controlling element.
        /// </summary>
        /// <remarks>
        /// This method tries to get the element from the object cloning cache
        /// or clone the element and adds cloned element to that cache.
        /// </remarks>
        /// <param name="element">
        /// Element to be cloned.
        /// </param>
        protected virtual Element Import(Element element)
        {
            // Uses the cloning cache so an element met twice is imported once; returning null
            // means no section properties control the imported elements.
            return null;
        }

        /// <summary>
        /// Apply remove action on single element when start and end index matches.
        /// </summary>
        void ActionOnSingleElement(Element element, int startOffset, int endOffset)
        {
        }

        /// <summary>
        /// Gets a path going vertically from <paramref name="start"/> element
        /// to <paramref name="endPosition"/> stored in a list.
        /// </summary>
        static List<int> TopToBottom(Element start, ContentPosition endPosition)
        {
            // The result runs root to leaf, the reverse of the ContentPosition path order, so
            // index 0 is the top-level child.
            return null;
        }

        /// <summary>
        /// Gets a collection of children of a given <paramref name="element"/>.
        /// </summary>
        protected static ElementCollection GetCollection(Element element)
        {
            return null;
        }
    }

    /// <summary>
    /// Perform content removal, but only of the children inside
    /// specified content range.
    /// </summary>
    internal partial class ContentRangeInnerRemover : ContentRangeRemover
    {
        /// <summary>
        /// Whether parents emptied by the removal are removed as well.
        /// </summary>
        bool removeEmptyElements;

        protected bool RemoveEmptyElements
        {
            get { return true; }
            private set { }
        }

        #region Remove operations

        /// <summary>
        /// Removes part of run, e.g. single node, run refrains as a run with new
        /// items list.
        /// </summary>
        protected override void RemovePartOfRun(Run run, int startOffset, int endOffset)
        {
        }

        protected override void ActionOnWholeElement(Element element)
        {
        }

        /// <summary>
        /// Clears child elements.
        /// </summary>
        static void ClearChildElements(Element element)
        {
        }

        /// <summary>
        /// Update partial compound element when yet visited end of range,
        /// that is removed some parts at the end and now is found
        /// first element to remove.
        /// </summary>
        protected override bool RemovePartOfElement(Element element, int? charOffset, bool isLeft)
        {
            return true;
        }

        protected override int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            return 0;
        }

        protected override int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            return 0;
        }

        /// <summary>
        /// Start and end are indexes into the same collection; the subclass hook below is raised
        /// per removed element so derived types can react to it.
        /// </summary>
        protected override void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex)
        {
        }

        protected virtual void OnRemoveElementFromCollection(Element element)
        {
        }

        #endregion
    }

    /// <summary>
    /// Remove by copying elements for preparing merge,
    /// returns new list of paragraphs.
    /// </summary>
    internal sealed partial class ContentRangeDeleter : ContentRangeInnerRemover
    {
        /// <summary>
        /// The paragraphs at the two edges of the removed range; merging joins the right one's
        /// remaining content onto the left.
        /// </summary>
        Paragraph leftChild, rightChild;
        /// <summary>
        /// Bookmarks met during removal, kept so partially removed bookmarks can be restored at the
        /// merged position.
        /// </summary>
        List<Element> bookmarks;

        #region ExecuteAndMerge

        /// <summary>
        /// Executes merge (join top and bottom levels of removed range),
        /// returns new content position for the merged paragraph.
        /// </summary>
        public ContentPosition ExecuteAndMerge()
        {
            // Merges after removal, because both edge paragraphs only become adjacent once the
            // content between them is gone.
            return null;
        }

        /// <summary>
        /// Finds new content position for selected paragraph.
        /// </summary>
        ContentPosition FindCurrentPosition()
        {
            return null;
        }

        /// <summary>
        /// Finds content position for paragraph. Recursive, calls self with child element and adds current index.
        /// </summary>
        ContentPosition FindCurrentPosition(Element currentElement, int depth)
        {
            return null;
        }

        /// <summary>
        /// Merge paragraphs in case, that top level (right) has not moved all of it's paragraphs.
        /// </summary>
        void Merge()
        {
        }

        void GetParagraphs(Element element, int index)
        {
        }

        /// <summary>
        /// Goes one paragraph to down to right and adds content from right to left.
        /// </summary>
        static void MergeParagraphs(Paragraph itemA, Paragraph itemB)
        {
        }

        /// <summary>
        /// Bookmarks whose range was only partly removed are added back at the new position so they
        /// are not lost.
        /// </summary>
        ContentPosition AddPartiallyRemovedBookmarks(ContentPosition position)
        {
            return null;
        }

        /// <summary>
        /// Recursive method for getting bookmark name in case that bookmark is inside
        /// other element.
        /// </summary>
        static string GetBookmarkName(Element element)
        {
            return null;
        }

        #endregion

        /// <summary>
        /// Records bookmarks as they leave the document; runs per element during collection
        /// removal.
        /// </summary>
        protected override void OnRemoveElementFromCollection(Element element)
        {
        }
    }

    /// <summary>
    /// When range prefix of one element is located in other range element, representation of
    /// child elements must be transferred to new parent element.
    /// </summary>
    internal partial class ContentRangeOuterRemover : ContentRangeRemover
    {
        /// <summary>
        /// Returns index of start range item next to the element X in full representation
        /// of our object model.
        /// For example, element do not belongs to document itself, but the top level element
        /// hold an element inside it.
        /// </summary>
        protected override int CalculateStartIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            return 0;
        }

        /// <summary>
        /// Returns index of end range item next to the element X in full representation
        /// of our object model.
        /// For example, element do not belongs to document itself, but the top level element
        /// hold an element inside it.
        /// </summary>
        protected override int CalculateEndIndex(int depth, bool isLeft, int index, bool removeCurrentElement)
        {
            return 0;
        }

        protected override void RemoveElementsFromCollection(ElementCollection collection, int startIndex, int endIndex)
        {
        }

        protected override bool RemovePartOfElement(Element element, int? charOffset, bool isLeft)
        {
            return true;
        }

        protected override void RemovePartOfRun(Run run, int startOffset, int endOffset)
        {
        }

        protected override void ActionOnWholeElement(Element element)
        {
        }
    }

    /// <summary>
    /// Provides support for iterating and cloning of elements in specified range.
    /// </summary>
    internal sealed partial class ContentRangeIterator : ContentRangeOuterRemover
    {
        /// <summary>
        /// Mapping used when cloning elements into the iterated output.
        /// </summary>
        readonly ImportMapping map;

        /// <summary>
        /// This method has been overriden in order to omit section properties import
        /// during generating fragment of document or iterating elements in certain range.
        /// </summary>
        protected override Element Import(Element element)
        {
            // Skips section properties, so an iterated fragment carries no section controlling
            // element.
            return null;
        }

        public IEnumerable<Element> ExecuteAndIterate()
        {
            // Elements are cloned, not detached, so iterating leaves the source document
            // unchanged.
            return null;
        }

        /// <summary>
        /// Goes <paramref name="steps"/> times to top from the <paramref name="node"/>
        /// and adds phantom (non imported) elements to list.
        /// </summary>
        static void GoLeft(Element node, int steps, List<Element> elements)
        {
        }
    }
}
