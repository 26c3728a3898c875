using System.Diagnostics.CodeAnalysis;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// The elements of a paragraph or of an element that holds elements, linked to each other.
    /// </summary>
    internal sealed class ParagraphElements : DocumentObjectLinkedList<ParagraphElement>
    {
        public ParagraphElements()
        { }

        internal ParagraphElements(DocumentObject parent)
            => Container = parent as IParagraphElementsContainer;

        public IParagraphElementsContainer Container { get; private set; }

        private protected override DocumentObject ContainerCore
            => (DocumentObject)Container;

        internal void SetListItemParent(ListItem listItem)
            => Container = listItem;

        private protected override void AttachItem(ParagraphElement item)
            => item.SetParentCollection(this);

        private protected override void DetachItem(ParagraphElement item)
            => item.SetParentCollection(null);
    }
}
