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
            get { return this.elements; }
            // The private setter lets callers edit the contents of Elements but never replace the
            // list itself, unlike FormattedText and Hyperlink.
            private set { this.elements = value; }
        }

        /// <summary>
        /// Gets or sets the alignment of a paragraph.
        /// </summary>
        public ParagraphAlignment Alignment
        {
            get { return this.alignment; }
            set { this.alignment = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this paragraph has a trailing Tab.
        /// </summary>
        public bool HasTrailingTab
        {
            get { return this.hasTrailingTab; }
            set { this.hasTrailingTab = value; }
        }
        public ListItem()
        {
            this.elements = new ParagraphElements();
            this.elements.SetListItemParent(this);
        }

        /// <summary>
        /// Gets or sets the numbers of the list item at each level, the outermost first.
        /// </summary>
        public System.Collections.Generic.IList<int> Numbers { get; set; }

        /// <summary>
        /// Gets or sets the list level of the item (0 for the outermost).
        /// </summary>
        public int Level { get; set; }

        /// <summary>
        /// Gets or sets the number format of the item's level, as field number formats name it.
        /// </summary>
        public string NumberStyle { get; set; }

        /// <summary>
        /// Gets or sets the least width of the label; 0 lets the label take its own width.
        /// </summary>
        public double MinWidth { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether justified alignment leaves the label's space out.
        /// </summary>
        public bool ExcludeFromJustifyAlignment { get; set; }

        /// <summary>
        /// Until set, alignment holds the enum value zero and hasTrailingTab is false.
        /// </summary>
        private ParagraphElements elements;
        private ParagraphAlignment alignment;
        private bool hasTrailingTab;
    }
}
