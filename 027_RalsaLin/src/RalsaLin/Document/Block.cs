namespace RalsaLin.Document {
    /// <summary>
    /// Represents a container that holds paragraphs or tables.
    /// </summary>
    public abstract class Block : Element {

        /// <summary>
        /// Only types in this assembly can derive from Block.
        /// </summary>
        internal Block(DocumentModel document) : base(document) { }

        /// <summary>
        /// Gets the collection that contains the block.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public new BlockCollection ParentCollection { get { return (BlockCollection)base.ParentCollection; } internal set { base.ParentCollection = value; } }

        /// <summary>
        /// Copies the current <see cref="Block"/> to the current document (see <see cref="Element.DocumentModel"/>).
        /// </summary>
        /// <returns>A new <see cref="Block"/> instance.</returns>
        /// <remarks>If the cloned block is intended to be placed into a different document, use the CopyTo method instead.</remarks>
        /// <param name="cloneDescendants"> If <b>true</b> is passed then the current <see cref="Element"/> 
        /// will be cloned together with all its child elements.
        /// If <b>false</b> is passed the current element will be cloned alone.</param>
        public new Block Clone(bool cloneDescendants) {
            return (Block)base.Clone(cloneDescendants);
        }
    }

    /// <summary>
    /// Represents a collection of <see cref="Paragraph"/> or <see cref="Table"/> objects.
    /// </summary>
    public sealed class BlockCollection : ElementCollection<Block> {
        internal BlockCollection(Element parent) : base(parent) { }
    }
}
