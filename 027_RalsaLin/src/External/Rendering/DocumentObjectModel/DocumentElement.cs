using System.Diagnostics;
using External.Rendering;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents an object with a visual representation in a <see cref="Document"/>.
    /// </summary>
    internal abstract class DocumentElement : DocumentObject
    {
        private protected DocumentElement()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentElements? parentCollection;
        /// <summary>
        /// Gets <see cref="DocumentElements"/> which contains this <see cref="DocumentElement"/>.
        /// </summary>
        public DocumentElements? ParentCollection
            => parentCollection;

        /// <summary>
        /// Sealed so every element reports the same collection that attached it.
        /// </summary>
        private protected sealed override DocumentObjectCollection? ParentCollectionCore
            => parentCollection;

        /// <summary>
        /// Only the owning DocumentElements should call this, on attach and detach, to keep
        /// ParentCollection consistent with membership.
        /// </summary>
        internal void SetParentCollection(DocumentElements? value)
            => parentCollection = value;

        public abstract Renderer CreateRenderer();
    }
}
