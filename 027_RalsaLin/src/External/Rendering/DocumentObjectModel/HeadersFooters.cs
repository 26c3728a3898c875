using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// A container object for all header and footers for all pages of a section.
    /// </summary>
    internal sealed class HeadersFooters : DocumentObject
    {
        private protected override DocumentObjectCollection ParentCollectionCore => this.parentSlot;

        private readonly DocumentObjectSlot parentSlot;

        /// <summary>
        /// The header to use for the first page in a section.
        /// </summary>
        internal HeaderFooter firstPage;

        /// <summary>
        /// The header/footer to use for even pages in a section.
        /// </summary>
        internal HeaderFooter evenPage;

        /// <summary>
        /// The header/footer to use for (first) odd pages in a section.
        /// </summary>
        internal HeaderFooter primary;

        /// <summary>
        /// The three slots are internal fields as well as properties. Code in this assembly can
        /// read or assign them directly without going through the accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public HeadersFooters()
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public HeadersFooters(DocumentObject parent)
        {
            if (parent != null)
                this.parentSlot = new DocumentObjectSlot(parent, this);
        }

        /// <summary>
        /// Gets a value indicating whether this is a header object.
        /// </summary>
        public bool IsHeader
        {
            // IsHeader and IsFooter are asked of the container as a whole, not of one slot.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.parentSlot?.Container is Section section && ReferenceEquals(section.Headers, this); }
        }

        /// <summary>
        /// Gets a value indicating whether this is a footer object.
        /// </summary>
        public bool IsFooter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.parentSlot?.Container is Section section && ReferenceEquals(section.Footers, this); }
        }

        /// <summary>
        /// Gets or sets the header/footer to use for even pages in a section.
        /// </summary>
        public HeaderFooter EvenPage
        {
            // Neither constructor assigns a slot, so a slot that has not been set holds null and
            // readers must allow for that.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.evenPage; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.evenPage = value; value?.SetParent(this); }
        }

        /// <summary>
        /// Gets or sets the header to use for the first page in a section.
        /// </summary>
        public HeaderFooter FirstPage
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.firstPage; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.firstPage = value; value?.SetParent(this); }
        }

        /// <summary>
        /// Gets or sets the header/footer to use for (first) odd pages in a section.
        /// </summary>
        public HeaderFooter Primary
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.primary; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.primary = value; value?.SetParent(this); }
        }
    }
}
