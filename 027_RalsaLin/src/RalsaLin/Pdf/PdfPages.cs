/*
 * Represents one node of a PDF page tree, whose dictionary holds a Kids array and a Count entry,
 * and exposes every page below that node as a single flat IList<PdfPage>. A flat index is mapped
 * to a position in the tree by walking the kids and adding up each nested node's stored Count; a
 * fast path applies when this node holds no nested nodes. Inserts and removals go to the kids
 * collection of whichever node owns the position. After a removal, emptied intermediate nodes are
 * pruned upward, and IncrementCount adds an offset to Count on this node and every ancestor.
 * Enumeration walks the tree depth first with an explicit stack. Cloning copies the kids and, when
 * a document's root tree moves to another document, also copies its outlines and optional content.
 */
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Pdf
{
    /// <summary>
    /// Indexing, bounds checks and LeafCount all read the stored Count entry rather than counting
    /// pages, so every change beneath this node has to be reflected through IncrementCount for flat
    /// indexes to line up with the tree.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    sealed class PdfPages : PdfPageObject, IList<PdfPage>
    {
        #region Entries info

        /// <summary>
        /// Describes the required Kids entry as an array; KidsEntry uses it as the key for both
        /// reads and writes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo KidsEntryInfo = new(
            "Kids",
            PdfValueTypes.Array,
            PdfObjectTypes.Array,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        /// <summary>
        /// Describes the required Count entry; the Count getter reads it as a PdfInteger and the
        /// private setter writes it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo CountEntryInfo = new(
            "Count",
            PdfValueTypes.Number,
            PdfObjectTypes.Number,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        #endregion

        /// <summary>
        /// Builds a node over a fresh dictionary and runs Initialize right away, so the required
        /// Type, Kids and Count entries exist before KidsEntry casts or Count reads them.
        /// </summary>
        internal static PdfPages Create()
        {
            PdfPages result = new(PdfDictionary.Create());
            result.Initialize();
            return result;
        }

        /// <summary>
        /// Registers a factory that wraps a dictionary as PdfPages when its attached object is
        /// requested; being a static constructor, it runs once before the type is first used.
        /// </summary>
        static PdfPages() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfPages>(dictionary => new PdfPages(dictionary)));

        PdfPages(PdfDictionary dictionary)
            : base(dictionary)
        { }

        /// <summary>
        /// Fills a new node with its three required entries: Type Pages, an empty Kids array and a
        /// Count of 0.
        /// </summary>
        internal override void Initialize()
        {
            Type = PdfObjectType.Pages;

            KidsEntry = PdfArray.Create();
            Count = 0;
        }

        /// <summary>
        /// Returns an empty node; CloneMembers fills in the copied content afterwards.
        /// </summary>
        internal override PdfPageObject CreateClone() => Create();

        /// <summary>
        /// Copies the kids of source into this node, then copies the document-level data that
        /// belongs with a whole page tree.
        /// </summary>
        void CloneMembers(PdfPages source)
        {
            PdfDocument sourceDocument;
            PdfDocument document;

            // Each kid is cloned into this node's Kids through AddClone; a kid that is this very
            // object is skipped, so the node is not cloned into itself.
            foreach (PdfPageObject item in source.Kids)
            {
                if (item != this)
                    Kids.AddClone(item);
            }

            sourceDocument = source.Document;
            document = Document;

            // Document-level data is copied only when this node ended up with pages, the source is
            // its document's root page tree, and the target is a different document.
            if (Count > 0 && source == sourceDocument.Pages && sourceDocument != document)
            {
                if (sourceDocument.HasOutlines)
                {
                    // Source outlines go in front when this tree's first page is the target
                    // document's first page, and at the end when its last page is the target's
                    // last page; when the pages sit in the middle, no outlines are copied.
                    if (document.Pages[0] == this[0])
                        document.Outlines.AddFirstClone(sourceDocument.Outlines, document.cloneContext);
                    else if (document.Pages[document.Pages.Count - 1] == this[Count - 1])
                        document.Outlines.AddLastClone(sourceDocument.Outlines, document.cloneContext);
                }

                if (sourceDocument.HasOptionalContent)
                {
                    PdfOptionalContentProperties ocProperties = sourceDocument.OptionalContent;
                    PdfOptionalContentProperties newOCProperties = document.OptionalContent;
                    PdfCollection<PdfOptionalContentGroup> groups = newOCProperties.Groups;

                    // Each source group is cloned through the target document's cloneContext and
                    // appended to the target's group list.
                    foreach (PdfOptionalContentGroup group in ocProperties.Groups)
                        groups.Add(document.cloneContext.GetOrClone(group.Dictionary)!.GetOrCreateAttachedObject<PdfOptionalContentGroup>());

                    PdfOptionalContentConfiguration newDefaultConfiguration = document.cloneContext.GetOrClone(ocProperties.DefaultConfiguration.Dictionary)!.GetOrCreateAttachedObject<PdfOptionalContentConfiguration>();

                    // The cloned source default replaces the target's default when the source has
                    // no groups or the target's default dictionary is empty; otherwise it is added
                    // as an extra configuration, and the target keeps its own default.
                    if (ocProperties.Groups.Count == 0 || newOCProperties.DefaultConfiguration.Dictionary.Count == 0)
                        newOCProperties.DefaultConfiguration = newDefaultConfiguration;
                    else
                        newOCProperties.Configurations.Add(newDefaultConfiguration);

                    PdfCollection<PdfOptionalContentConfiguration> newConfigurations = newOCProperties.Configurations;

                    // The source's other configurations are cloned through the same cloneContext
                    // and appended after it.
                    foreach (PdfOptionalContentConfiguration configuration in ocProperties.Configurations)
                        newConfigurations.Add(document.cloneContext.GetOrClone(configuration.Dictionary)!.GetOrCreateAttachedObject<PdfOptionalContentConfiguration>());
                }
            }
        }

        /// <summary>
        /// Base members are copied first, then the kids and the document-level data.
        /// </summary>
        internal override void CloneMembers(PdfPageObject source)
        {
            base.CloneMembers(source);
            CloneMembers((PdfPages)source);
        }

        internal override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.Pages);
            set => this.SetTypeValue(value, true, PdfObjectType.Pages);
        }

        /// <summary>
        /// A node's leaf count is its stored Count; GetKidLocation adds these up to step over whole
        /// subtrees.
        /// </summary>
        internal override int LeafCount => Count;

        // Kids array.

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray KidsEntry
        {
            get => (PdfArray)dictionary[KidsEntryInfo];
            set => dictionary[KidsEntryInfo] = value;
        }

        // Kids collection

        public PdfPageObjectCollection Kids
        {
            // The collection wrapper is created on first access and reused afterwards.
            get
            {
                if (kids == null)
                    kids = new(this);

                return kids;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPageObjectCollection? kids;

        [Obfuscation]
        public int Count
        {
            // Returns the stored Count entry; it is never recomputed from the kids.
            get => dictionary.GetValue<PdfInteger>(CountEntryInfo).Value;

            private set
            {
                // Negative values are rejected before the entry is replaced with a new PdfInteger.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");

                dictionary[CountEntryInfo] = PdfInteger.Create(value);
            }
        }

        internal void IncrementCount(int offset)
        {
            // Walks from this node up through each Parent and adds offset to every Count, so
            // adding one page under a nested node raises both that node's Count and the root's
            // Count by one.
            for (PdfPages? current = this; current != null; current = current.Parent)
                current.Count += offset;
        }

        public PdfPage this[int index]
        {
            get
            {
                // The unsigned cast turns a negative index into a huge value (-1 becomes
                // 4294967295), so one comparison rejects both negative indexes and those at or
                // past Count.
                if (unchecked((uint)index) >= (uint)Count)
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, Count - 1));

                return GetItem(index);
            }
            set
            {
                if (unchecked((uint)index) >= (uint)Count)
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, Count - 1));
                SetItem(index, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<PdfPage>.IsReadOnly => Kids.IsItemsReadOnly;

        void ICollection<PdfPage>.Add(PdfPage item) => Add(item);

        void IList<PdfPage>.Insert(int index, PdfPage item) => Insert(index, item);

        // IList<PdfPage>

        public PdfPage Add() => Insert(Count);

        internal void Add(PdfPage item) => Insert(Count, item);

        /// <summary>
        /// Creates a blank page at index, where index equal to Count appends. The range check
        /// matters because GetKidLocation has none: an out-of-range index would otherwise land
        /// silently at the start or end.
        /// </summary>
        public PdfPage Insert(int index)
        {
            if (unchecked((uint)index) > (uint)Count)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, Count));

            PdfPage result = PdfPage.Create();
            InsertItem(index, result);
            return result;
        }

        /// <summary>
        /// Inserts an existing page after the same range check, rejecting null.
        /// </summary>
        internal void Insert(int index, PdfPage item)
        {
            if (unchecked((uint)index) > (uint)Count)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, Count));
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            InsertItem(index, item);
        }

        public PdfPage AddClone(PdfPage source) => InsertClone(Count, source);

        /// <summary>
        /// Finds the owning kids collection and position the same way InsertItem does, and lets
        /// that collection clone source into place.
        /// </summary>
        public PdfPage InsertClone(int index, PdfPage source)
        {
            GetKidLocation(index, out PdfPageObjectCollection parentKids, out int kidIndex);
            return (PdfPage)parentKids.InsertClone(kidIndex, source);
        }

        /// <summary>
        /// Locates the page by walking every page in order, so the cost grows with the page count;
        /// returns false when item is not in this tree.
        /// </summary>
        public bool Remove(PdfPage item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));

            int index = IndexOfItem(item);

            if (index < 0)
                return false;

            RemoveItem(index);
            return true;
        }

        public void RemoveAt(int index) => RemoveItem(index);

        public void Clear() => ClearItems();

        public int IndexOf(PdfPage item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));

            return IndexOfItem(item);
        }

        /// <summary>
        /// A page with no Parent cannot be anywhere in the tree, so the full walk is skipped.
        /// </summary>
        public bool Contains(PdfPage item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            if (item.Parent == null)
                return false;

            return IndexOf(item) >= 0;
        }

        /// <summary>
        /// Checks array and arrayIndex against Count, then copies the pages in enumeration order.
        /// </summary>
        public void CopyTo(PdfPage[] array, int arrayIndex)
        {
            PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);

            foreach (PdfPage item in this)
                array[arrayIndex++] = item;
        }

        // IEnumerable<PdfPage>

        public Enumerator GetEnumerator() => new(this);

        IEnumerator<PdfPage> IEnumerable<PdfPage>.GetEnumerator() => GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>
        /// Moves by removing and then inserting, so newIndex is applied after the removal: with
        /// pages A B C, Move(0, 2) removes A to leave B C and inserts A at 2, giving B C A.
        /// </summary>
        public void Move(int oldIndex, int newIndex)
        {
            if (unchecked((uint)oldIndex) >= (uint)Count)
                throw new ArgumentOutOfRangeException(nameof(oldIndex), oldIndex, Messages.ArgumentOutOfRange(0, Count - 1));
            if (unchecked((uint)newIndex) > (uint)Count)
                throw new ArgumentOutOfRangeException(nameof(newIndex), newIndex, Messages.ArgumentOutOfRange(0, Count));

            PdfPage item = GetItem(oldIndex);
            RemoveItem(oldIndex);
            InsertItem(newIndex, item);
        }

        /// <summary>
        /// Walks the tree depth first and yields only PdfPage kids, descending into each nested
        /// PdfPages; the StackNode chain holds one kids enumerator for each level being walked.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfPage>
        {
            internal Enumerator(PdfPages pages)
            {
                this.pages = pages;
                // Starts with a single stack level over the root's kids.
                stackNode = new(null, this.pages.Kids.GetEnumerator());
                current = null;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfPages pages;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            StackNode? stackNode;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfPage? current;

            public PdfPage Current => current!;

            /// <summary>
            /// Advances the top level: a page is returned at once, and a nested node pushes a new
            /// level that the loop continues inside. An exhausted level pops back to its parent's
            /// enumerator, which resumes after that node.
            /// </summary>
            public bool MoveNext()
            {
                while (true)
                {
                    if (stackNode!.enumerator.MoveNext())
                    {
                        PdfPageObject item = stackNode.enumerator.Current;
                        if (item is PdfPage page)
                        {
                            current = page;
                            return true;
                        }
                        if (item is PdfPages pages)
                            stackNode = new(stackNode, pages.Kids.GetEnumerator());
                    }
                    else
                    {
                        // The walk ends only when the bottom level, the root's kids, runs out;
                        // Current is then null.
                        if (stackNode.previous == null)
                            break;
                        stackNode = stackNode.previous;
                    }
                }

                current = null;
                return false;
            }

            public void Dispose() { }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => current!;

            /// <summary>
            /// Restarts by rebuilding the stack from the root's kids, dropping any nested levels.
            /// </summary>
            void IEnumerator.Reset()
            {
                stackNode = new StackNode(null, pages.Kids.GetEnumerator());
                current = null;
            }

            sealed class StackNode
            {
                internal readonly StackNode? previous;
                /// <summary>
                /// Must stay a non-readonly field: calling MoveNext on it advances the stored
                /// struct, whereas a readonly field would advance a copy and never move on.
                /// </summary>
                internal PdfCollection<PdfPageObject>.Enumerator enumerator;

                internal StackNode(StackNode? previous, PdfCollection<PdfPageObject>.Enumerator enumerator)
                {
                    this.previous = previous;
                    this.enumerator = enumerator;
                }
            }
        }

        // Cache

        PdfPage GetItem(int index)
        {
            // Maps a flat page index to its page, recursing into nested nodes.
            PdfPageObjectCollection kids = Kids;

            // When the kid count equals the page Count and the cached check finds no nested node,
            // every kid is a page, so the flat index is the kid index.
            if (kids.Count == Count && isFlattened.GetValue(kids))
                return (PdfPage)kids[index];

            // Kids [node with Count 3, page, node with Count 2] and index 4: the first node covers
            // 0..2, so offset becomes 3; the page is index 3, so offset becomes 4; and 4 < 4 + 2
            // recurses into the last node with index 0.
            int offset = 0;
            foreach (PdfPageObject item in kids)
            {
                if (item is PdfPages pages)
                {
                    if (index < offset + pages.Count)
                        return pages.GetItem(index - offset);
                    offset += pages.Count;
                }
                else if (item is PdfPage page)
                {
                    if (index == offset)
                        return page;
                    offset++;
                }
            }
            return null!;
        }

        /// <summary>
        /// Replaces the page at index in the same slot of its own parent's kids, so the tree shape
        /// and Count stay the same.
        /// </summary>
        void SetItem(int index, PdfPage item)
        {
            PdfPage page = GetItem(index);
            PdfPageObjectCollection parentKids = page.Parent.Kids;
            int kidIndex = parentKids.IndexOf(page);
            parentKids[kidIndex] = item;
        }

        /// <summary>
        /// Inserts into whichever node's kids owns the flat position.
        /// </summary>
        void InsertItem(int index, PdfPage item)
        {
            GetKidLocation(index, out PdfPageObjectCollection parentKids, out int kidIndex);
            parentKids.Insert(kidIndex, item);
        }

        /// <summary>
        /// Finds the kids collection and slot for a flat index. Suppose the kids are a first kid
        /// with LeafCount 1 and a node with LeafCount 3. Index 2 passes the first kid (count
        /// becomes 1), then falls inside the node because 1 &lt; 2 &lt; 4, so the search recurses
        /// with index 1.
        /// </summary>
        void GetKidLocation(int index, out PdfPageObjectCollection parentKids, out int kidIndex)
        {
            int count = 0;
            kidIndex = 0;

            while (kidIndex < Kids.Count)
            {
                PdfPageObject kid = Kids[kidIndex];

                // An index at or before the pages counted so far lands in this node's Kids before
                // the current kid, so an index on the boundary between subtrees goes to the
                // shallower level.
                if (index <= count)
                {
                    parentKids = Kids;
                    return;
                }

                // An index strictly inside a kid recurses with the index made relative to that
                // kid; only a PdfPages kid can span more than the boundary case here.
                if (index > count && index < count + kid.LeafCount)
                {
                    ((PdfPages)kid).GetKidLocation(index - count, out parentKids, out kidIndex);
                    return;
                }

                count += kid.LeafCount;
                kidIndex++;
            }

            // When the index lies past every kid, kidIndex equals Kids.Count, which appends to
            // this node.
            parentKids = Kids;
        }

        /// <summary>
        /// Removes the page from its own parent's kids, then prunes that parent and any ancestors
        /// left empty; the parent is captured first so the pruning starts from the node that held
        /// the page.
        /// </summary>
        void RemoveItem(int index)
        {
            PdfPage item = GetItem(index);
            PdfPages parentPages = item.Parent;
            item.Parent.Kids.Remove(item);
            parentPages.RemoveIfEmpty();
        }

        /// <summary>
        /// Removes this node from its parent when it has no kids, and repeats upward; the root is
        /// never removed, because its Parent is null.
        /// </summary>
        void RemoveIfEmpty()
        {
            if (Kids.Count == 0 && Parent != null)
            {
                PdfPages parent = Parent;
                parent.Kids.Remove(this);
                parent.RemoveIfEmpty();
            }
        }

        /// <summary>
        /// Clears only this node's Kids; nested nodes are dropped as whole entries along with their
        /// pages.
        /// </summary>
        void ClearItems() => Kids.Clear();

        /// <summary>
        /// Returns the flat index by counting pages in enumeration order, or -1 when the page is
        /// not found.
        /// </summary>
        int IndexOfItem(PdfPage item)
        {
            int result = 0;
            foreach (PdfPage obj in this)
            {
                if (obj == item)
                    return result;
                result++;
            }
            return -1;
        }

        /// <summary>
        /// Caches whether a kids collection contains no nested node, recomputing only when the
        /// collection's Items.Version differs from the version last seen.
        /// </summary>
        struct IsFlattenedCache
        {
            public bool GetValue(PdfPageObjectCollection kids)
            {
                int mitems = kids.Items.Version;
                // A missing value or a changed version triggers a fresh scan; otherwise the stored
                // answer is reused.
                if (!isFlattened.HasValue || kidsVersion != mitems)
                {
                    kidsVersion = mitems;
                    isFlattened = IsFlattened(kids);
                }
                return isFlattened.GetValueOrDefault();
            }

            static bool IsFlattened(PdfPageObjectCollection kids)
            {
                foreach (PdfPageObject item in kids)
                {
                    if (item is PdfPages)
                        return false;
                }
                return true;
            }

            int kidsVersion;
            bool? isFlattened;
        }

        /// <summary>
        /// Must stay a non-readonly field: GetValue updates the struct in place, and a readonly
        /// field would make each call work on a copy and never keep its cached result.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IsFlattenedCache isFlattened;
    }
}
