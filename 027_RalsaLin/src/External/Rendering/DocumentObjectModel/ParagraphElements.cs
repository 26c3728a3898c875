using System.Diagnostics.CodeAnalysis;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Children are held as DocumentObject, so any document object type can be added.
    /// </summary>
    internal sealed class ParagraphElements : DocumentObjectCollection<DocumentObject>
    {
        // Constructors
        public ParagraphElements()
        { }

        /// <summary>
        /// Internal, so only this assembly can create a collection tied to a parent.
        /// </summary>
        internal ParagraphElements(DocumentObject parent)
        { }

        // Methods
        internal void SetListItemParent(ListItem listItem)
        { }
    }
}
