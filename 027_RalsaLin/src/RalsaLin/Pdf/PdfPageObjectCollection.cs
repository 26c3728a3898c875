/*
 * Exposes the Kids array of a PdfPages node as a typed list of page-tree nodes. Every insert,
 * replace and remove goes through overrides that reject nodes already in a tree, set or clear
 * their Parent, adjust the parent's leaf count through IncrementCount, and add or remove the
 * pages' field annotations in the document's form fields. InsertClone copies a node from the same
 * or another document through the document's clone context, inserts the copy, then copies its
 * members.
 */
using System;
using System.Diagnostics;

using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    /// <summary>
    /// Represents a collection of PDF page objects.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    sealed class PdfPageObjectCollection : PdfCollection<PdfPageObject>
    {
        /// <summary>
        /// Each kid must be a dictionary held as an indirect object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Dictionary, 84, PdfValueOptions.Required | PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] readonly PdfPages parent;

        /// <summary>
        /// The collection has no storage of its own: both views are the parent's Kids array, which
        /// the constructor points back at this collection.
        /// </summary>
        internal override PdfBasicCollection Source { get { return parent.KidsEntry; } }
        internal override PdfArray Items { get { return parent.KidsEntry; } }
        internal override PdfDictionary Dictionary { get { return null; } }

        internal PdfPageObjectCollection(PdfPages parent) : base(ItemInfo)
        {
            this.parent = parent;
            parent.KidsEntry.AttachedObject = this;
        }

        public PdfPage AddPage() { return InsertPage(Count); }
        /// <summary>
        /// An index equal to Count appends. The new page goes through InsertItem, so it gets its
        /// Parent, required values and count update.
        /// </summary>
        public PdfPage InsertPage(int index)
        {
            if (index < 0 || index > Count)
            {
                throw new ArgumentOutOfRangeException(nameof(index), index, RalsaLin.Messages.ArgumentOutOfRange(0, Count));
            }

            var page = PdfPage.Create();
            InsertItem(index, page);
            return page;
        }
        public PdfPages AddPages() { return InsertPages(Count); }
        public PdfPages InsertPages(int index)
        {
            if (index < 0 || index > Count)
            {
                throw new ArgumentOutOfRangeException(nameof(index), index, RalsaLin.Messages.ArgumentOutOfRange(0, Count));
            }

            var pages = PdfPages.Create();
            InsertItem(index, pages);
            return pages;
        }

        public PdfPageObject AddClone(PdfPageObject source) { return InsertClone(Count, source); }
        /// <summary>
        /// CloneMembers runs after InsertItem, so its comparisons see what the copy inherits from
        /// its new parent, and only differing entries are written locally.
        /// </summary>
        public PdfPageObject InsertClone(int index, PdfPageObject source)
        {
            if (source == null) { throw new ArgumentNullException(nameof(source)); }

            var sourceDocument = source.Document;
            var document = parent.Document;
            if (sourceDocument == null) { throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("input page object")); }
            if (document == null) { throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("this " + nameof(PdfPageObjectCollection))); }

            document.BeginCloneIfNeeded(sourceDocument);

            // Clone the page object AFTER BeginCloneIfNeeded.
            var newPageObject = source.CreateClone();
            // The source's indirect object may already have a clone-context entry whose value is
            // still null; here it is given the new page's dictionary.
            if (source.Type == PdfObjectType.Page)
            {
                // Outlines can refer to PdfPage.
                var indirect = document.cloneContext?.GetClone(source.Dictionary.IndirectParent);
                if (indirect != null && indirect.IsNull())
                {
                    // Autocreated by CreateClone() but wrong reference kind (until here).
                    indirect.Value = newPageObject.Dictionary; // clean up
                }
            }

            InsertItem(index, newPageObject);
            newPageObject.CloneMembers(source);
            return newPageObject;
        }

        /// <summary>
        /// Goes through FromDictionary, so a kid whose Type is neither Pages nor Page converts to
        /// null.
        /// </summary>
        private protected override PdfPageObject ConvertItem(PdfBasicObject value)
        {
            return PdfPageObject.FromDictionary((PdfDictionary)value);
        }
        private protected override PdfBasicObject ConvertBackItem(PdfPageObject item)
        {
            if (item == null) { return null; }

            return item.Dictionary;
        }

        /// <summary>
        /// An item that already has a Parent must be removed first, which clears it. E.g. inserting
        /// a Pages node with 3 leaves raises the parent's count by 3.
        /// </summary>
        private protected override void InsertItem(int index, PdfPageObject item)
        {
            if (item == null) { throw new ArgumentNullException(nameof(item)); }
            if (item.Parent != null) { throw new ArgumentException(Messages.PdfObjectAlreadyContained(nameof(PdfPage), nameof(PdfPages)), nameof(item)); }

            base.InsertItem(index, item);
            AttachItem(item);
            parent.IncrementCount(item.LeafCount);
        }
        /// <summary>
        /// The count changes by the net difference; e.g. replacing a single page (1 leaf) with a
        /// Pages node of 4 leaves adds 3.
        /// </summary>
        private protected override void SetItem(int index, PdfPageObject item)
        {
            if (item == null) { throw new ArgumentNullException(nameof(item)); }
            if (item.Parent != null) { throw new ArgumentException(Messages.PdfObjectAlreadyContained(nameof(PdfPage), nameof(PdfPages)), nameof(item)); }

            var oldItem = this[index];
            var increment = -oldItem.LeafCount;
            DetachItem(oldItem);

            base.SetItem(index, item);
            AttachItem(item);
            increment += item.LeafCount;
            parent.IncrementCount(increment);
        }
        /// <summary>
        /// The leaf count is read before DetachItem and the removal, while the item is still in
        /// place.
        /// </summary>
        private protected override void RemoveItem(int index)
        {
            var removal = this[index];
            var decrement = -removal.LeafCount;
            DetachItem(removal);

            base.RemoveItem(index);
            parent.IncrementCount(decrement);
        }

        /// <summary>
        /// Decided from the item's Parent alone, without scanning Kids.
        /// </summary>
        private protected override bool ContainsItem(PdfPageObject item)
        {
            return item != null && item.Parent == parent;
        }
        private protected override int IndexOfItem(PdfPageObject item)
        {
            if (item == null || item.Parent != parent) { return -1; }
            return base.IndexOfItem(item);
        }

        /// <summary>
        /// Parent is set first so the checks in SetRequiredValues and the Document lookup see the
        /// new tree. Each field annotation of a page is then added to the document's fields under
        /// its Name.
        /// </summary>
        void AttachItem(PdfPageObject item)
        {
            item.SetParent(parent);

            if (item is PdfPage page)
            {
                // PDF_2_0 required
                item.SetRequiredValues();

                var fields = page.Document.Form.Fields;
                foreach (var annotation in page.Annotations)
                {
                    if (annotation is PdfField field) { fields.AddField(field, field.Name); }
                }
            }
        }
        /// <summary>
        /// Fields without a ParentCollection are skipped. SetInheritedValues must run before Parent
        /// is cleared, because afterwards the chain is cut and the inherited entries could no
        /// longer be found.
        /// </summary>
        void DetachItem(PdfPageObject item)
        {
            if (item is PdfPage page)
            {
                var fields = page.Document.Form.Fields;
                foreach (var annotation in page.Annotations)
                {
                    if (annotation is PdfField field) { if (field.ParentCollection != null) { fields.RemoveField(field); } }
                }
            }

            item.SetInheritedValues();

            item.SetParent(null);
        }
    }
}
