namespace RalsaLin.Document
{
    /// <summary>
    /// Represents collection of sections in the document.
    /// </summary>
    public sealed class SectionCollection : ElementCollection<Section>
    {
        /// <summary>
        /// Only the owning document creates this collection.
        /// </summary>
        internal SectionCollection(DocumentModel parent)
            : base(parent)
        {
        }
    }
}
