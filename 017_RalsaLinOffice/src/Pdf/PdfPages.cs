/*
 * Presents a PDF page tree as a flat, zero-based list of pages. Each index maps onto a leaf of a
 * nested tree of node dictionaries. A node's Kids hold pages or further nodes, and its Count entry
 * records how many leaf pages sit beneath it. Lookups and insert positions are found by walking
 * Kids and skipping whole subtrees by their counts, while IndexOf, Contains and CopyTo read
 * through the depth-first Enumerator. Removal prunes nodes that become empty, and cloning a whole
 * tree into another document also carries over its outlines and optional content.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// The list view is defined over the subtree rooted at this node, so the same members work on
    /// the document root or on any nested node.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("Count = {Count}")]
    internal sealed class PdfPages : PdfPageObject, System.Collections.Generic.IList<PdfPage>, System.Collections.Generic.ICollection<PdfPage>, System.Collections.Generic.IEnumerable<PdfPage>, System.Collections.IEnumerable
    {
        /// <summary>
        /// Appends a freshly created page after the last leaf of this subtree and returns it.
        /// </summary>
        public PdfPage Add()
        {
            return this.Insert(this.Count);
        }

        internal void Add(PdfPage item)
        {
            this.Insert(this.Count, item);
        }

        /// <summary>
        /// Accepts an index equal to Count, which means append; the page is created only after the
        /// range check passes.
        /// </summary>
        public PdfPage Insert(int index)
        {
            if (index < 0 || index > this.Count)
                throw new System.ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, this.Count));

            PdfPage item = PdfPage.Create();
            this.InsertItem(index, item);
            return item;
        }

        /// <summary>
        /// Internal counterpart used by the IList and ICollection interface members; unlike the
        /// public overload it places an existing page instead of creating one.
        /// </summary>
        internal void Insert(int index, PdfPage item)
        {
            if (index < 0 || index > this.Count)
                throw new System.ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, this.Count));
            if (item == null)
                throw new System.ArgumentNullException("item");

            this.InsertItem(index, item);
        }

        public PdfPage AddClone(PdfPage source)
        {
            return this.InsertClone(this.Count, source);
        }

        /// <summary>
        /// Delegates the copy to the Kids collection that owns the target position, so the clone
        /// lands where InsertItem would put a page at the same index.
        /// </summary>
        public PdfPage InsertClone(int index, PdfPage source)
        {
            RalsaLin.Office.Pdf.PdfPageObjectCollection kids;
            int kidIndex;

            this.GetKidLocation(index, out kids, out kidIndex);
            return (PdfPage)kids.InsertClone(kidIndex, source);
        }

        /// <summary>
        /// Returns false instead of throwing when the page is not found in this subtree; only a
        /// null item throws.
        /// </summary>
        public bool Remove(PdfPage item)
        {
            if (item == null)
                throw new System.ArgumentNullException("item");

            int index = this.IndexOfItem(item);
            if (index >= 0)
            {
                this.RemoveItem(index);
                return true;
            }

            return false;
        }

        public void RemoveAt(int index)
        {
            this.RemoveItem(index);
        }

        public void Clear()
        {
            this.ClearItems();
        }

        public int IndexOf(PdfPage item)
        {
            if (item == null)
                throw new System.ArgumentNullException("item");

            return this.IndexOfItem(item);
        }

        public bool Contains(PdfPage item)
        {
            if (item == null)
                throw new System.ArgumentNullException("item");

            // A page with no parent node cannot be in any tree, so the scan over all leaves is
            // skipped for detached pages.
            return item.Parent != null && this.IndexOf(item) >= 0;
        }

        /// <summary>
        /// Copies in the depth-first order the enumerator yields, which is the same order the
        /// indexer uses.
        /// </summary>
        public void CopyTo(PdfPage[] array, int arrayIndex)
        {
            PdfCollection.VerifyCopyToArray(array, arrayIndex, this.Count);
            System.Collections.Generic.IEnumerator<PdfPage> enumerator = this.GetEnumerator();
            while (enumerator.MoveNext())
                array[arrayIndex++] = enumerator.Current;
        }

        public RalsaLin.Office.Pdf.PdfPages.Enumerator GetEnumerator()
        {
            return new PdfPages.Enumerator(this);
        }

        System.Collections.Generic.IEnumerator<PdfPage> System.Collections.Generic.IEnumerable<PdfPage>.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <summary>
        /// newIndex is checked against the count before removal, but the insert then runs on the
        /// tree after the page has been taken out.
        /// </summary>
        public void Move(int oldIndex, int newIndex)
        {
            if (oldIndex < 0 || oldIndex >= this.Count)
                throw new System.ArgumentOutOfRangeException("oldIndex", oldIndex, Messages.ArgumentOutOfRange(0, this.Count - 1));
            if (newIndex < 0 || newIndex > this.Count)
                throw new System.ArgumentOutOfRangeException("newIndex", newIndex, Messages.ArgumentOutOfRange(0, this.Count));

            // The page must be fetched before removal, because afterwards oldIndex may point at a
            // different page.
            PdfPage item = this.GetItem(oldIndex);
            this.RemoveItem(oldIndex);
            this.InsertItem(newIndex, item);
        }

        /// <summary>
        /// Resolves a flat index to a leaf. If this node's kids count equals its page count and the
        /// cache confirms no kid is a nested node, every kid is a page and the index maps directly.
        /// Otherwise the kids are walked and whole subtrees are skipped by their Count. Example:
        /// with kids [P0, node(P1, P2), P3] and index 3, P0 moves leafCount to 1, the node spans
        /// 1..2 so leafCount becomes 3, and P3 matches. If the index falls past every leaf, the
        /// method returns null.
        /// </summary>
        private PdfPage GetItem(int index)
        {
            RalsaLin.Office.Pdf.PdfPageObjectCollection kids = this.Kids;
            if (kids.Count == this.Count && this.isFlattened.GetValue(kids))
                return (PdfPage)kids[index];

            int leafCount = 0;
            System.Collections.Generic.IEnumerator<PdfPageObject> enumerator = kids.GetEnumerator();
            while (enumerator.MoveNext())
            {
                PdfPageObject obj = enumerator.Current;

                PdfPages pages = obj as PdfPages;
                if (pages != null)
                {
                    if (index < leafCount + pages.Count)
                        return pages.GetItem(index - leafCount);
                    leafCount += pages.Count;
                    continue;
                }

                PdfPage page = obj as PdfPage;
                if (page != null)
                {
                    if (index == leafCount)
                        return page;
                    leafCount++;
                    continue;
                }
            }

            return null;
        }

        /// <summary>
        /// Swaps the page in place inside its direct parent's Kids, wherever that parent sits, so
        /// the rest of the tree and every Count stay as they were.
        /// </summary>
        private void SetItem(int index, PdfPage item)
        {
            PdfPage prev = this.GetItem(index);
            PdfPageObjectCollection prevParentKids = prev.Parent.Kids;

            int prevIndex = prevParentKids.IndexOf(prev);
            prevParentKids[prevIndex] = item;
        }

        private void InsertItem(int index, PdfPage item)
        {
            PdfPageObjectCollection kids;
            int kidIndex;

            this.GetKidLocation(index, out kids, out kidIndex);
            kids.Insert(kidIndex, item);
        }

        /// <summary>
        /// Finds which Kids collection and position an insert at a flat index belongs to. An index
        /// that lands exactly on a kid boundary resolves to this level, before that kid. Only an
        /// index strictly inside a kid's range recurses, so only a kid spanning at least two leaves
        /// is entered. Example: with kids [X of LeafCount 1, node B of Count 3] and index 2, X is
        /// passed and leafCount becomes 1, then 1 &lt; 2 &lt; 4 sends index 1 into B.
        /// </summary>
        private void GetKidLocation(int index, out PdfPageObjectCollection parentKids, out int kidIndex)
        {
            int leafCount = 0;
            kidIndex = 0;
            while (kidIndex < this.Kids.Count)
            {
                PdfPageObject kid = this.Kids[kidIndex];
                if (index <= leafCount)
                {
                    parentKids = this.Kids;
                    return;
                }

                if (index > leafCount && index < leafCount + kid.LeafCount)
                {
                    ((PdfPages)kid).GetKidLocation(index - leafCount, out parentKids, out kidIndex);
                    return;
                }

                leafCount += kid.LeafCount;
                kidIndex++;
            }

            // The loop ended without a match, so kidIndex equals Kids.Count and the position is
            // the end of this node's kids.
            parentKids = this.Kids;
        }
        /// <summary>
        /// Removes the page from its direct parent, which may be a nested node, then prunes that
        /// parent upward if it became empty.
        /// </summary>
        private void RemoveItem(int index)
        {
            PdfPage item = this.GetItem(index);
            PdfPages parent = item.Parent;
            item.Parent.Kids.Remove(item);
            parent.RemoveIfEmpty();
        }

        /// <summary>
        /// Walks toward the root, removing each node that is left with no kids; the root itself,
        /// having no Parent, is kept even when empty.
        /// </summary>
        private void RemoveIfEmpty()
        {
            if (this.Kids.Count == 0 && this.Parent != null)
            {
                PdfPages parent = this.Parent;
                parent.Kids.Remove(this);
                parent.RemoveIfEmpty();
            }
        }

        private void ClearItems()
        {
            this.Kids.Clear();
        }

        /// <summary>
        /// Linear scan in enumeration order that compares by reference, so any Equals override on
        /// pages has no effect; it returns -1 when the page is absent.
        /// </summary>
        private int IndexOfItem(PdfPage item)
        {
            int n = 0;
            foreach (PdfPage page in this)
            {
                if ((object)page == (object)item)
                    return n;
                n++;
            }
            return -1;
        }

        /// <summary>
        /// Walks the tree depth-first without recursion; each StackNode holds the enumerator of one
        /// Kids collection and a link to the level above.
        /// </summary>
        public struct Enumerator : System.Collections.Generic.IEnumerator<PdfPage>, System.IDisposable, System.Collections.IEnumerator
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly RalsaLin.Office.Pdf.PdfPages pages;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private RalsaLin.Office.Pdf.PdfPages.Enumerator.StackNode stackNode;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private RalsaLin.Office.Pdf.PdfPage current;

            internal Enumerator(PdfPages pages)
            {
                this.pages = pages;
                this.stackNode = new PdfPages.Enumerator.StackNode((RalsaLin.Office.Pdf.PdfPages.Enumerator.StackNode)null, this.pages.Kids.GetEnumerator());
                this.current = (PdfPage)null;
            }

            public PdfPage Current
            {
                get
                {
                    return this.current;
                }
            }

            /// <summary>
            /// Pages are yielded as they are met. A nested node pushes an enumerator over its own
            /// kids and the loop continues inside it, and an exhausted level pops back to its
            /// parent. Kids of any other type are passed over, and running off the end of the top
            /// level clears Current and returns false.
            /// </summary>
            public bool MoveNext()
            {
                while (true)
                {
                    if (this.stackNode.enumerator.MoveNext())
                    {
                        PdfPageObject page = this.stackNode.enumerator.Current;

                        PdfPage p = page as PdfPage;
                        if (p != null)
                        {
                            this.current = p;
                            return true;
                        }

                        PdfPages pages = page as PdfPages;
                        if (pages != null)
                        {
                            this.stackNode = new PdfPages.Enumerator.StackNode(this.stackNode, pages.Kids.GetEnumerator());
                            continue;
                        }

                        continue;
                    }

                    if (this.stackNode.previous != null)
                    {
                        this.stackNode = this.stackNode.previous;
                        continue;
                    }

                    break;
                }

                this.current = (PdfPage)null;
                return false;
            }

            public void Dispose()
            {
            }

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (object)this.current;
                }
            }

            /// <summary>
            /// Rebuilds the stack from the top-level kids, dropping any partly walked levels.
            /// </summary>
            void System.Collections.IEnumerator.Reset()
            {
                this.stackNode = new PdfPages.Enumerator.StackNode((RalsaLin.Office.Pdf.PdfPages.Enumerator.StackNode)null, this.pages.Kids.GetEnumerator());
                this.current = (PdfPage)null;
            }

            /// <summary>
            /// A linked stack frame. Its enumerator field is left non-readonly, so MoveNext called
            /// through it advances the stored enumerator even if that enumerator is a struct.
            /// </summary>
            private sealed class StackNode
            {
                internal readonly RalsaLin.Office.Pdf.PdfPages.Enumerator.StackNode previous;

                internal RalsaLin.Office.Pdf.PdfCollection<RalsaLin.Office.Pdf.PdfPageObject>.Enumerator enumerator;

                internal StackNode(RalsaLin.Office.Pdf.PdfPages.Enumerator.StackNode previous, RalsaLin.Office.Pdf.PdfCollection<PdfPageObject>.Enumerator enumerator)
                {
                    this.previous = previous;
                    this.enumerator = enumerator;
                }
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly RalsaLin.Office.Pdf.Objects.PdfDictionaryEntryInfo KidsEntryInfo;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly RalsaLin.Office.Pdf.Objects.PdfDictionaryEntryInfo CountEntryInfo;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPageObjectCollection kids;
        /// <summary>
        /// Must stay a non-readonly field: GetValue updates the struct, and calling it through a
        /// readonly field would act on a copy and lose the cached result.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPages.IsFlattenedCache isFlattened;

        /// <summary>
        /// Reflects whether the items under this node's Kids are read-only.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        bool System.Collections.Generic.ICollection<PdfPage>.IsReadOnly
        {
            get
            {
                return this.Kids.IsItemsReadOnly;
            }
        }

        /// <summary>
        /// Caches whether a Kids collection contains no nested nodes, keyed on the items' version
        /// so that any change to the collection forces a rescan.
        /// </summary>
        private struct IsFlattenedCache
        {
            private int kidsVersion;

            private bool? isFlattened;

            public bool GetValue(PdfPageObjectCollection kids)
            {
                int version = kids.Items.Version;
                // Recomputes when nothing is cached yet or when the collection has changed since
                // the last scan.
                if (!this.isFlattened.HasValue || this.kidsVersion != version)
                {
                    this.kidsVersion = version;
                    this.isFlattened = new bool?(PdfPages.IsFlattenedCache.IsFlattened(kids));
                }
                return this.isFlattened.GetValueOrDefault();
            }
            private static bool IsFlattened(PdfPageObjectCollection kids)
            {
                foreach (PdfPageObject page in kids)
                {
                    if (page is PdfPages)
                        return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Wraps a new dictionary and fills in the required entries, so a fresh node starts with an
        /// empty Kids array and a Count of 0.
        /// </summary>
        internal static PdfPages Create()
        {
            PdfPages pdfPages = new PdfPages(RalsaLin.Office.Pdf.Objects.PdfDictionary.Create());
            pdfPages.Initialize();
            return pdfPages;
        }
        /// <summary>
        /// Describes the required Kids array and Count number entries, and registers a factory so
        /// dictionaries met elsewhere can be wrapped as PdfPages.
        /// </summary>
        static PdfPages()
        {
            PdfPages.KidsEntryInfo = new RalsaLin.Office.Pdf.Objects.PdfDictionaryEntryInfo("Kids", RalsaLin.Office.Pdf.Objects.PdfValueTypes.Array, 84, PdfVersion.PDF_1_0, RalsaLin.Office.Pdf.Objects.PdfValueOptions.Required);
            PdfPages.CountEntryInfo = new RalsaLin.Office.Pdf.Objects.PdfDictionaryEntryInfo("Count", RalsaLin.Office.Pdf.Objects.PdfValueTypes.Number, 84, PdfVersion.PDF_1_0, RalsaLin.Office.Pdf.Objects.PdfValueOptions.Required);
            RalsaLin.Office.Pdf.Objects.PdfBasicCollection.RegisterAttachedObjectFactory(RalsaLin.Office.Pdf.PdfObjectFactory.FromDictionary<RalsaLin.Office.Pdf.PdfPages>(new System.Func<RalsaLin.Office.Pdf.Objects.PdfDictionary, PdfPages>(dictionary => new PdfPages(dictionary))));
        }

        private PdfPages(RalsaLin.Office.Pdf.Objects.PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal override void Initialize()
        {
            this.Type = PdfObjectType.Pages;
            this.KidsEntry = RalsaLin.Office.Pdf.Objects.PdfArray.Create();
            this.Count = 0;
        }

        /// <summary>
        /// Returns an empty node; the kids are copied afterwards by CloneMembers.
        /// </summary>
        internal override PdfPageObject CreateClone()
        {
            return PdfPages.Create();
        }

        /// <summary>
        /// Clones each kid into this node, skipping a kid that is this node itself so that a node
        /// is never cloned into itself.
        /// </summary>
        private void CloneMembers(PdfPages source)
        {
            foreach (PdfPageObject kid in source.Kids)
            {
                if ((object)kid != (object)this)
                    this.Kids.AddClone(kid);
            }

            // The extra work runs only when another document's whole page tree was cloned and
            // produced pages. Count is read after the kid loop, so it already includes the new
            // clones.
            PdfDocument sourceDocument = source.Document;
            PdfDocument destinedDocument = Document;
            if (Count > 0 && (object)source == (object)sourceDocument.Pages && (object)sourceDocument != (object)destinedDocument)
            {
                // Outlines are carried over only when the cloned pages start or end the
                // destination. At the start they go first, at the end they go last, and a block
                // landing in the middle gets none.
                if (sourceDocument.HasOutlines)
                {
                    if ((object)destinedDocument.Pages[0] == (object)this[0])
                        destinedDocument.Outlines.AddFirstClone(sourceDocument.Outlines, destinedDocument.cloneContext);
                    else if ((object)destinedDocument.Pages[destinedDocument.Pages.Count - 1] == (object)this[Count - 1])
                        destinedDocument.Outlines.AddLastClone(sourceDocument.Outlines, destinedDocument.cloneContext);
                }

                if (sourceDocument.HasOptionalContent)
                {
                    RalsaLin.Office.Pdf.Content.PdfOptionalContentProperties sourceOC = sourceDocument.OptionalContent;
                    RalsaLin.Office.Pdf.Content.PdfOptionalContentProperties destinedOC = destinedDocument.OptionalContent;

                    // Groups and configurations go through the destination's clone context, so an
                    // object already cloned along with the pages is reused instead of copied
                    // twice.
                    PdfCollection<RalsaLin.Office.Pdf.Content.PdfOptionalContentGroup> destinedGroups = destinedOC.Groups;
                    foreach (RalsaLin.Office.Pdf.Content.PdfOptionalContentGroup group in sourceOC.Groups)
                    {
                        destinedGroups.Add(destinedDocument.cloneContext.GetOrClone((RalsaLin.Office.Pdf.Objects.PdfBasicCollection)group.Dictionary).GetOrCreateAttachedObject<RalsaLin.Office.Pdf.Content.PdfOptionalContentGroup>());
                    }

                    RalsaLin.Office.Pdf.Content.PdfOptionalContentConfiguration sourceDefaultConfiguration = destinedDocument.cloneContext.GetOrClone((RalsaLin.Office.Pdf.Objects.PdfBasicCollection)sourceOC.DefaultConfiguration.Dictionary).GetOrCreateAttachedObject<RalsaLin.Office.Pdf.Content.PdfOptionalContentConfiguration>();
                    // The source default configuration replaces the destination default when the
                    // source has no groups or the destination default dictionary is empty;
                    // otherwise it is added as one more alternate configuration.
                    if (sourceOC.Groups.Count == 0 || destinedOC.DefaultConfiguration.Dictionary.Count == 0)
                        destinedOC.DefaultConfiguration = sourceDefaultConfiguration;
                    else
                        destinedOC.Configurations.Add(sourceDefaultConfiguration);

                    PdfCollection<RalsaLin.Office.Pdf.Content.PdfOptionalContentConfiguration> destinedConfigurations = destinedOC.Configurations;
                    foreach (RalsaLin.Office.Pdf.Content.PdfOptionalContentConfiguration configuration in sourceOC.Configurations)
                    {
                        destinedConfigurations.Add(destinedDocument.cloneContext.GetOrClone((RalsaLin.Office.Pdf.Objects.PdfBasicCollection)configuration.Dictionary).GetOrCreateAttachedObject<RalsaLin.Office.Pdf.Content.PdfOptionalContentConfiguration>());
                    }
                }
            }
        }

        /// <summary>
        /// Copies the base members first, then the kids and the document-level data.
        /// </summary>
        internal override void CloneMembers(PdfPageObject source)
        {
            base.CloneMembers(source);
            this.CloneMembers((PdfPages)source);
        }

        internal override PdfObjectType Type
        {
            get
            {
                return RalsaLin.Office.Pdf.Objects.PdfObjectExtensions.GetTypeValue((PdfObject)this, true, PdfObjectType.Pages);
            }
            set
            {
                RalsaLin.Office.Pdf.Objects.PdfObjectExtensions.SetTypeValue((PdfObject)this, value, true, PdfObjectType.Pages);
            }
        }
        /// <summary>
        /// A node stands for all the pages beneath it, so its leaf count is its Count entry.
        /// </summary>
        internal override int LeafCount
        {
            get
            {
                return this.Count;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal RalsaLin.Office.Pdf.Objects.PdfArray KidsEntry
        {
            get
            {
                return (RalsaLin.Office.Pdf.Objects.PdfArray)this.dictionary[PdfPages.KidsEntryInfo];
            }
            set
            {
                this.dictionary[PdfPages.KidsEntryInfo] = (RalsaLin.Office.Pdf.Objects.PdfBasicObject)value;
            }
        }

        /// <summary>
        /// Created on first use and then reused, so every caller sees the same collection wrapper
        /// for this node.
        /// </summary>
        public PdfPageObjectCollection Kids
        {
            get
            {
                if (this.kids == null)
                    this.kids = new RalsaLin.Office.Pdf.PdfPageObjectCollection(this);
                return this.kids;
            }
        }

        /// <summary>
        /// Read from the node's Count entry, not by walking Kids; the setter rejects negative
        /// values.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        public int Count
        {
            get
            {
                return this.dictionary.GetValue<RalsaLin.Office.Pdf.Objects.PdfInteger>(PdfPages.CountEntryInfo).Value;
            }
            private set
            {
                if (value < 0)
                    throw new System.ArgumentOutOfRangeException("value", value, "Argument is less than zero.");

                this.dictionary[PdfPages.CountEntryInfo] = (RalsaLin.Office.Pdf.Objects.PdfBasicObject)RalsaLin.Office.Pdf.Objects.PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// Applies a change in page count to this node and to every ancestor up to the root.
        /// Example: adding one page under a node two levels below the root, with offset 1, raises
        /// three Count entries by 1.
        /// </summary>
        internal void IncrementCount(int offset)
        {
            for (PdfPages pageTreeNode = this; pageTreeNode != null; pageTreeNode = pageTreeNode.Parent)
                pageTreeNode.Count += offset;
        }

        public PdfPage this[int index]
        {
            get
            {
                if (index < 0 || index >= this.Count)
                    throw new System.ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, this.Count - 1));

                return this.GetItem(index);
            }
            // Setting replaces the page at that position within its direct parent and leaves every
            // Count unchanged.
            set
            {
                if (index < 0 || index >= this.Count)
                    throw new System.ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, this.Count - 1));

                this.SetItem(index, value);
            }
        }

        /// <summary>
        /// The interface members route to the internal overloads that reject null items.
        /// </summary>
        void System.Collections.Generic.ICollection<PdfPage>.Add(PdfPage item)
        {
            this.Add(item);
        }

        void System.Collections.Generic.IList<PdfPage>.Insert(int index, PdfPage item)
        {
            this.Insert(index, item);
        }
    }
}
