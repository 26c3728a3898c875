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

        /// <summary>
        /// The first leaf of the elements, looking into containers (formatted texts, hyperlinks);
        /// null when there is none.
        /// </summary>
        public ParagraphElementLeaf GetFirstLeaf()
        {
            for (var element = First; element != null; element = element.Next)
            {
                if (element is ParagraphElementLeaf leaf)
                    return leaf;
                var inner = (element as IParagraphElementsContainer)?.Elements?.GetFirstLeaf();
                if (inner != null)
                    return inner;
            }

            return null;
        }

        /// <summary>
        /// The last leaf of the elements, looking into containers; null when there is none.
        /// </summary>
        public ParagraphElementLeaf GetLastLeaf()
        {
            for (var element = Last; element != null; element = element.Previous)
            {
                if (element is ParagraphElementLeaf leaf)
                    return leaf;
                var inner = (element as IParagraphElementsContainer)?.Elements?.GetLastLeaf();
                if (inner != null)
                    return inner;
            }

            return null;
        }

        internal void SetListItemParent(ListItem listItem)
            => Container = listItem;

        private protected override void AttachItem(ParagraphElement item)
            => item.SetParentCollection(this);

        private protected override void DetachItem(ParagraphElement item)
            => item.SetParentCollection(null);
    }
}
