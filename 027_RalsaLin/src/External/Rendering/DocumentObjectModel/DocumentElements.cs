namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a collection of <see cref="DocumentElement"/> belonging to a <see cref="Document"/>.
    /// </summary>
    internal sealed class DocumentElements : DocumentObjectList<DocumentElement>
    {
        /// <summary>
        /// Gets <see cref="IDocumentElementsContainer"/> the collection belongs to.
        /// </summary>
        public IDocumentElementsContainer Container { get; }

        internal DocumentElements(IDocumentElementsContainer container)
            => Container = container;

        /// <summary>
        /// The cast throws if the container is not a DocumentObject.
        /// </summary>
        private protected override DocumentObject ContainerCore
            => (DocumentObject)Container;

        /// <summary>
        /// Only direct Paragraph children are changed; other elements, and nested containers, are
        /// left alone.
        /// </summary>
        /// <summary>
        /// Puts the separator paragraph of notes in: first for footnotes, last for endnotes.
        /// </summary>
        public void InsertNoteSeparator(bool isEndnote)
            => RendererUtilities.InsertNoteSeparator(this, isEndnote);

        public void ReduceLineSpacing(double factor)
        {
            foreach (var item in this)
            {
                if (item is Paragraph paragraph)
                {
                    paragraph.Format.ReduceLineSpacing(factor);
                }
            }
        }

        /// <summary>
        /// Scales the font size of all paragraphs in the collection with the given factor.
        /// </summary>
        public void ScaleFont(double scaleFactor)
        {
            foreach (var item in this)
            {
                if (item is Paragraph paragraph)
                {
                    foreach (var element in paragraph.Elements)
                    {
                        if (element is FormattedText text)
                        {
                            // Run-level fonts are scaled first; a null paragraph font stays null.
                            text.Font = text.Font.Scale(scaleFactor);
                        }
                    }

                    // Respect paragraph-level font setting
                    paragraph.Format.Font = paragraph.Format.Font?.Scale(scaleFactor);
                }
            }
        }

        private protected override void AttachItem(DocumentElement item)
            => item.SetParentCollection(this);

        private protected override void DetachItem(DocumentElement item)
            => item.SetParentCollection(null);
    }
}
