using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// A single list entry that carries paragraph-style settings (alignment and a trailing tab
    /// flag) plus its own inline elements.
    /// </summary>
    internal sealed class ListItem : DocumentObject, IParagraphElementsContainer
    {
        private protected override DocumentObjectCollection ParentCollectionCore => null;

        public ParagraphElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            // The private setter lets callers edit the contents of Elements but never replace the
            // list itself, unlike FormattedText and Hyperlink.
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { }
        }

        /// <summary>
        /// Gets or sets the alignment of a paragraph.
        /// </summary>
        public ParagraphAlignment Alignment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(ParagraphAlignment); }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this paragraph has a trailing Tab.
        /// </summary>
        public bool HasTrailingTab
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ListItem()
        {
        }

        /// <summary>
        /// Until set, alignment holds the enum value zero and hasTrailingTab is false.
        /// </summary>
        private ParagraphElements elements;
        private ParagraphAlignment alignment;
        private bool hasTrailingTab;
    }
}
