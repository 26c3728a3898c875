/*
 * Presents an element collection as a sequence of ElementNode wrappers, and routes every insertion
 * from ElementNode through an import step into the collection's document. A default instance wraps
 * nothing and reports HasValue false. ElementNode uses this to signal a missing parent or child
 * collection. Equality follows the wrapped collection reference.
 */
namespace RalsaLin.Office.Document.Internal
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;

    /// <summary>
    /// Provides a collection of element nodes.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(DebuggerProxy))]
    internal struct ElementNodeCollection : IEnumerable<ElementNode>, IEquatable<ElementNodeCollection>
    {
        /// <summary>
        /// Null only in a default instance. Count, the indexer, Insert and enumeration all require
        /// a non-null value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ElementCollection collection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel document;

        private ElementNodeCollection(ElementCollection collection)
        {
            if (collection == null)
                throw new ArgumentNullException("collection");

            this.collection = collection;
            // The target document is cached from the collection's parent element. Insert uses it
            // to decide whether an element must be imported.
            this.document = this.collection.Parent.Document;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool HasValue
        {
            get { return this.collection != null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Count
        {
            get { return this.collection.Count; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public IEnumerable<ElementType> SupportedElementTypes
        {
            get { return this.collection.SupportedElementTypes; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ElementNode this[int index]
        {
            get { return (ElementNode)this.collection[index]; }
        }

        /// <summary>
        /// Inserts the imported node, which may be a copy, and returns that node rather than the
        /// argument.
        /// </summary>
        public ElementNode Insert(int index, ElementNode elementNode)
        {
            elementNode = Import(elementNode, this.document);
            this.collection.Insert(index, (Element)elementNode);
            return elementNode;
        }

        /// <summary>
        /// Inserts the nodes at consecutive positions as the sequence is enumerated. Example: two
        /// nodes at index 3 land at 3 and 4. Returns the last inserted node, or null when the
        /// sequence is empty.
        /// </summary>
        public ElementNode Insert(int index, IEnumerable<ElementNode> elementNodes)
        {
            ElementNode result = null;
            foreach (var node in elementNodes)
            {
                result = this.Insert(index++, node);
            }
            return result;
        }

        public IEnumerator<ElementNode> GetEnumerator()
        {
            foreach (Element element in this.collection)
            {
                yield return (ElementNode)element;
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <summary>
        /// An element is inserted as is only when it is detached and already belongs to the
        /// destination document. Otherwise it is imported through the document's ImportMap, and the
        /// imported element is used.
        /// </summary>
        private static ElementNode Import(ElementNode elementNode, DocumentModel destinationDocument)
        {
            var element = (Element)elementNode;
            var importAlreadyNecessary = element.ParentCollection != null || !object.ReferenceEquals(element.Document, destinationDocument);

            return !importAlreadyNecessary ? elementNode : (ElementNode)destinationDocument.Import<Element>(element, true, destinationDocument.ImportMap);
        }

        /// <summary>
        /// Two default instances are equal, since both wrap null.
        /// </summary>
        public bool Equals(ElementNodeCollection other)
        {
            return object.ReferenceEquals(this.collection, other.collection);
        }

        public override bool Equals(object obj)
        {
            return obj is ElementNodeCollection && this.Equals((ElementNodeCollection)obj);
        }

        public override int GetHashCode()
        {
            return this.collection.GetHashCode();
        }

        public static bool operator ==(ElementNodeCollection a, ElementNodeCollection b)
        {
            return a.Equals(b);
        }

        public static bool operator !=(ElementNodeCollection a, ElementNodeCollection b)
        {
            return !(a == b);
        }

        /// <summary>
        /// A null collection throws here, so callers test for null before converting.
        /// </summary>
        public static implicit operator ElementNodeCollection(ElementCollection collection)
        {
            return new ElementNodeCollection(collection);
        }

        public static implicit operator ElementCollection(ElementNodeCollection nodeCollection)
        {
            return nodeCollection.collection;
        }

        /// <summary>
        /// Shows the nodes as a flat array in the debugger, or null for a default instance.
        /// </summary>
        private sealed class DebuggerProxy
        {
            private readonly ElementNodeCollection nodes;

            public DebuggerProxy(ElementNodeCollection nodes)
            {
                this.nodes = nodes;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
            public ElementNode[] Nodes
            {
                get
                {
                    if (!this.nodes.HasValue)
                        return null;

                    var result = new ElementNode[this.nodes.Count];
                    var i = 0;
                    foreach (var node in this.nodes)
                    {
                        result[i++] = node;
                    }
                    return result;
                }
            }
        }
    }
}
