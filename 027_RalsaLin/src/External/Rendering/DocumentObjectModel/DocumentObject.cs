/*
 * Base of every model object, giving each one a parent collection and a way to search upward
 * through containers.
 */
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents an object of the document object model.
    /// </summary>
    internal abstract class DocumentObject
    {
        /// <summary>
        /// Initializes a new instance of <see cref="DocumentObject"/>.
        /// </summary>
        protected DocumentObject()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract DocumentObjectCollection? ParentCollectionCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public DocumentObjectCollection? ParentCollection
            => ParentCollectionCore;

        /// <summary>
        /// Climbs from this object's parent collection to its container, then to that container's
        /// parent collection, and so on, returning the first container of type T. The object itself
        /// is never tested. A chain that ends at a null parent collection, as at the Document,
        /// yields null.
        /// </summary>
        public T? GetAncestor<T>() where T : DocumentObject
        {
            var collection = ParentCollection;
            if (collection is not null)
            {
                do
                {
                    if (collection.Container is T t)
                        return t;

                    collection = collection.Container.ParentCollection;
                } while (collection is not null);
            }

            return null;
        }
    }
}
