using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a node of <see cref="DocumentObjectLinkedList{T}"/>.
    /// </summary>
    internal abstract class DocumentObjectLinkedListNode<T> : DocumentObject where T : DocumentObjectLinkedListNode<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal T? previousOrLast; // null if `this` is detached
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal T? nextOrFirst; // null if `this` is detached

        /// <summary>
        /// Initializes a new instance of <see cref="DocumentObjectLinkedListNode{T}"/>.
        /// </summary>
        protected DocumentObjectLinkedListNode()
        {
        }

        /// <summary>
        /// Previous and Next use the non-null assertion on it, so it must be set while the node is
        /// attached.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract DocumentObjectLinkedList<T>? ParentLinkedList { get; }

        /// <summary>
        /// Gets the previous object (in the parent collection).
        /// </summary>
        public T? Previous
            => previousOrLast != null && this != ParentLinkedList!.head ? previousOrLast : null;

        /// <summary>
        /// Gets the next object (in the parent collection).
        /// </summary>
        public T? Next
            => nextOrFirst != null && nextOrFirst != ParentLinkedList!.head ? nextOrFirst : null;
    }
}
