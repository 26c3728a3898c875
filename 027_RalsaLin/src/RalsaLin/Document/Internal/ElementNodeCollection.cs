/*
 * Exposes an element collection as a sequence of ElementNode values for ElementNode's navigation
 * and editing. A default instance stands for "no collection" and is detected with HasValue. Every
 * insert passes through Import, so elements that are attached elsewhere or belong to another
 * document are imported into this collection's document first.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// A value type whose only state is the wrapped collection and its document. A default instance
    /// has a null collection, so members other than HasValue and equality would fail on it.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(ElementNodeCollection.DebuggerProxy))]
    internal struct ElementNodeCollection : IEnumerable<ElementNode>, System.IEquatable<ElementNodeCollection>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ElementCollection collection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel document;

        /// <summary>
        /// Null is rejected, which is why an implicit conversion from a null ElementCollection
        /// throws instead of giving a default value.
        /// </summary>
        private ElementNodeCollection(ElementCollection collection)
        {
            if (collection == null)
            {
                throw new System.ArgumentNullException(nameof(collection));
            }
            this.collection = collection;
            document = this.collection.Parent.Document;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool HasValue => collection != null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Count => collection.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public IEnumerable<ElementType> SupportedElementTypes => collection.SupportedElementTypes;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ElementNode this[int index] => (ElementNode)collection[index];

        /// <summary>
        /// Returns the node that was actually inserted, which may be an imported copy and not the
        /// argument.
        /// </summary>
        public ElementNode Insert(int index, ElementNode elementNode)
        {
            collection.Insert(index, (Element)(elementNode = Import(elementNode, document)));
            return elementNode;
        }

        /// <summary>
        /// The index is incremented after each insert, which keeps the input order. It returns the
        /// last inserted node, or null when the sequence is empty.
        /// </summary>
        public ElementNode Insert(int index, IEnumerable<ElementNode> elementNodes)
        {
            ElementNode insertedNode = null;
            foreach (var elementNode in elementNodes)
            {
                insertedNode = Insert(index++, elementNode);
            }
            return insertedNode;
        }

        /// <summary>
        /// Wraps each element in a new ElementNode as it is enumerated.
        /// </summary>
        public IEnumerator<ElementNode> GetEnumerator()
        {
            foreach (Element element in collection)
            {
                yield return (ElementNode)element;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>
        /// An element is imported (recursively, with the destination's import map) when it already
        /// has a parent collection or comes from another document; otherwise it is inserted as it
        /// is.
        /// </summary>
        private static ElementNode Import(ElementNode elementNode, DocumentModel destinationDocument)
        {
            var element = (Element)elementNode;
            return element.ParentCollection != null || element.Document != destinationDocument ?
                   (ElementNode)destinationDocument.Import(element, true, destinationDocument.ImportMap) : elementNode;
        }

        /// <summary>
        /// Two wrappers are equal only when they hold the same collection instance, and two default
        /// instances are equal.
        /// </summary>
        public bool Equals(ElementNodeCollection other) =>
            object.ReferenceEquals(collection, other.collection);

        public override bool Equals(object obj) =>
            obj is ElementNodeCollection && Equals((ElementNodeCollection)obj);

        public override int GetHashCode() => collection.GetHashCode();

        public static bool operator ==(ElementNodeCollection a, ElementNodeCollection b) => a.Equals(b);

        public static bool operator !=(ElementNodeCollection a, ElementNodeCollection b) => !(a == b);

        public static implicit operator ElementNodeCollection(ElementCollection collection) =>
            new ElementNodeCollection(collection);

        public static implicit operator ElementCollection(ElementNodeCollection nodeCollection) =>
            nodeCollection.collection;

        /// <summary>
        /// Shows the nodes as an array in the debugger, or null for a default instance.
        /// </summary>
        private sealed class DebuggerProxy
        {
            private readonly ElementNodeCollection nodes;

            public DebuggerProxy(ElementNodeCollection nodes) => this.nodes = nodes;

            [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
            public ElementNode[] Nodes
            {
                get
                {
                    if (!nodes.HasValue)
                    {
                        return null;
                    }
                    var array = new ElementNode[nodes.Count];
                    var index = 0;
                    foreach (ElementNode node in nodes)
                    {
                        array[index++] = node;
                    }
                    return array;
                }
            }
        }
    }
}
