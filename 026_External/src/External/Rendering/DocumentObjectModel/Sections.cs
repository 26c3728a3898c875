/*
 * A collection of Section objects; the second constructor passes a parent document object to the
 * base collection.
 */
namespace External.Rendering.DocumentObjectModel
{
    internal sealed class Sections : DocumentObjectCollection<Section>
    {
        public Sections() { }

        internal Sections(DocumentObject parent)
            : base(parent) { }
    }
}
