using System;

namespace External.Fixed
{
    using System.Diagnostics;

    /// <summary>
    /// Represents a collection of fixed pages in a fixed document.
    /// </summary>
    sealed class FixedPageCollection : Collection<FixedPage>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FixedDocument document;
    
        /// <summary>
        /// Verifies whether a fixed page can be inserted at a particular position of the list.
        /// </summary>
        protected override void VerifyItem(int index, FixedPage item)
        {
            // A page may be added if it is unowned or already belongs to this document; a page
            // owned by another document must be removed there first.
            if (item.Document != null && item.Document != this.document)
            {
                throw new ArgumentException("CannotTransferVisualBetweenVisualCollections");
            }
        }
    
        /// <summary>
        /// Initializes a new fixed page at a particular position in the list.
        /// </summary>
        protected override void AttachItem(int index, FixedPage item)
        {
            // Insertion sets the page's back reference to the owning document.
            item.SetDocument(this.document);
        }
    
        /// <summary>
        /// Detaches an existing fixed page at a particular position in the list.
        /// </summary>
        protected override void DetachItem(int index)
        {
            // Clears the back reference so the removed page can join another document.
            this.GetItem(index).SetDocument(null);
        }
    }
}
