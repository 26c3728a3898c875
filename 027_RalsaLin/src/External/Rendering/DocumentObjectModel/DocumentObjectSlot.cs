// Used for the headers and footers, which hang on their section by a property and not in a
// collection.
using System;
using System.Collections;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// The place of one object held by a property of its container, so that GetAncestor climbs
    /// from it to the container as from an element of a collection.
    /// </summary>
    internal sealed class DocumentObjectSlot : DocumentObjectCollection
    {
        private readonly DocumentObject container;
        private readonly DocumentObject item;

        public DocumentObjectSlot(DocumentObject container, DocumentObject item)
        {
            this.container = container;
            this.item = item;
        }

        private protected override DocumentObject ContainerCore => container;

        private protected override int ObjectCount => 1;

        private protected override void CopyObjectsTo(Array array, int index) => array.SetValue(item, index);

        private protected override IEnumerator GetObjectEnumerator() => new[] { item }.GetEnumerator();
    }
}
