using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.TableStructures;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// One header or footer. IsHeader or IsFooter together with IsFirstPage, IsEvenPage or
    /// IsPrimary tell which slot of a section's HeadersFooters it fills.
    /// </summary>
    internal sealed class HeaderFooter : DocumentObject, IBlockParent, IDocumentElementsContainer
    {
        private protected override DocumentObjectCollection ParentCollectionCore => this.parentSlot;

        private DocumentObjectSlot parentSlot;

        private HeadersFooters Parent => this.parentSlot?.Container as HeadersFooters;

        internal void SetParent(HeadersFooters parent)
        {
            this.parentSlot = new DocumentObjectSlot(parent, this);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public HeaderFooter()
        {
        }

        /// <summary>
        /// An internal overload taking the owning object; the public constructor takes none.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal HeaderFooter(DocumentObject parent)
        {
        }

        /// <summary>
        /// Returns true, if this is a header.
        /// </summary>
        public bool IsHeader
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.Parent?.IsHeader == true; }
        }

        /// <summary>
        /// Returns true, if this is a footer.
        /// </summary>
        public bool IsFooter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.Parent?.IsFooter == true; }
        }

        /// <summary>
        /// Returns true, if this header is used for the first page only.
        /// </summary>
        public bool IsFirstPage
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return ReferenceEquals(this.Parent?.FirstPage, this); }
        }

        /// <summary>
        /// Returns true, if this header is used for all even pages.
        /// </summary>
        public bool IsEvenPage
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return ReferenceEquals(this.Parent?.EvenPage, this); }
        }

        /// <summary>
        /// Returns true, if this header/footer is used for all remaining pages.
        /// </summary>
        public bool IsPrimary
        {
            // By its doc comment, the primary entry covers every page not taken by a first-page or
            // even-page entry.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return ReferenceEquals(this.Parent?.Primary, this); }
        }

        /// <summary>
        /// The setter allows the whole block list to be swapped out instead of edited in place.
        /// </summary>
        public DocumentElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.elements; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.elements = value; }
        }

        private DocumentElements elements;
    }
}
