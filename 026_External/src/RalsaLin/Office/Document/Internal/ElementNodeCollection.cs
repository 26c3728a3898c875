/*
 * Presents an element's child collection as ElementNode values. Reads wrap each stored Element in
 * a new node, and inserts store clones of the given nodes. The struct holds the collection and the
 * document taken from it at construction. A default value has no collection, reports HasValue
 * false and enumerates nothing, which ElementNode.ChildNodes relies on to fill its cached copy
 * lazily.
 */
#region Using Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;

#endregion Using Directives

namespace RalsaLin.Office.Document.Internal
{
    /// <summary>
    /// A value type whose copies share one underlying collection, so an insert through any copy is
    /// seen through all of them.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(ElementNodeCollection.DebuggerProxy))]
    internal struct ElementNodeCollection : IEnumerable<ElementNode>, IEquatable<ElementNodeCollection>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ElementCollection collection;

        /// <summary>
        /// Captured once from the collection; it is null when the collection is null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel document;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private ElementNodeCollection(ElementCollection collection)
        {
            this.collection = collection;
            this.document = collection == null ? null : collection.Document;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool HasValue
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // False for a default value or for a value built from a null collection.
                return this.collection != default(ElementCollection);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Count
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.collection.Count;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public IEnumerable<ElementType> SupportedElementTypes
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.collection.SupportedElementTypes;
            }
        }

        /// <summary>
        /// Each read converts the stored Element into a new ElementNode, so compare results with
        /// equality, not reference identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ElementNode this[int index]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.collection[index];
            }
        }

        /// <summary>
        /// Single-node form of the sequence insert below, built through EnumerableExtensions.Yield.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode Insert(int index, ElementNode elementNode)
        {
            return this.Insert(index, EnumerableExtensions.Yield(elementNode));
        }

        /// <summary>
        /// Inserts the nodes in order from index onward and returns the last one placed, or null
        /// when none was placed. Example: [A, B] at 2 puts A's clone at 2 and B's at 3 and returns
        /// B's clone. The index advances only for nodes actually inserted, and callers get back the
        /// clone, not the node they passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode Insert(int index, IEnumerable<ElementNode> elementNodes)
        {
            var insert = default(ElementNode);
            foreach (var elementNode in elementNodes)
            {
                // Import ignores destinationDocument and clones in place. Unsupported types give
                // null, which is skipped.
                var imported = Import(elementNode, this.document);
                if (EqualityComparer<ElementNode>.Default.Equals(imported, default(ElementNode)))
                {
                    continue;
                }

                insert = imported;
                this.collection.Insert(index++, insert);
            }

            return insert;
        }

        /// <summary>
        /// Lazy: a default value yields nothing, and every element is wrapped as it is reached
        /// through the implicit conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerator<ElementNode> GetEnumerator()
        {
            if (this.collection == null)
            {
                yield break;
            }

            foreach (var element in this.collection)
            {
                yield return element;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <summary>
        /// Only the element types listed below are accepted; any other type, Document included, is
        /// reported through TraceHelper.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static ElementNode Import(ElementNode elementNode, DocumentModel destinationDocument)
        {
            switch (elementNode.ElementType)
            {
                case ElementType.Break:
                case ElementType.Cell:
                case ElementType.Paragraph:
                case ElementType.Row:
                case ElementType.Run:
                case ElementType.RunGroup:
                case ElementType.Table:
                case ElementType.Text:
                case ElementType.SpecialCharacter:
                {
                    Element element = elementNode;
                    return element.Clone();
                }
                default:
                {
                    TraceHelper.PrintLine("[no handler: element type '{0}']", elementNode.ElementType);
                    return default(ElementNode);
                }
            }
        }

        /// <summary>
        /// Equal when both values hold the same collection as judged by ElementCollection's ==
        /// operator; the cached document is not compared.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(ElementNodeCollection other)
        {
            return this.collection == other.collection;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            switch (obj == null)
            {
                case true:
                {
                    return false;
                }
                default:
                {
                    return obj.GetType() == this.GetType() && Equals((ElementNodeCollection)obj);
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            // A value without a collection hashes to 0.
            return unchecked((this.collection != null ? this.collection.GetHashCode() : 0) * 397);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator ==(ElementNodeCollection a, ElementNodeCollection b)
        {
            return a.Equals(b);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator !=(ElementNodeCollection a, ElementNodeCollection b)
        {
            return !a.Equals(b);
        }

        /// <summary>
        /// A null collection gives a value with HasValue false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static implicit operator ElementNodeCollection(ElementCollection collection)
        {
            return new ElementNodeCollection(collection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static implicit operator ElementCollection(ElementNodeCollection nodeCollection)
        {
            return nodeCollection.collection;
        }

        /// <summary>
        /// Shown by the debugger in place of the struct; RootHidden lists the wrapped children
        /// directly, without an extra level.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
        private sealed class DebuggerProxy
        {
            private readonly ElementNodeCollection nodes;

            [MethodImpl(MethodImplOptions.NoInlining)]
            public DebuggerProxy(ElementNodeCollection nodes)
            {
                this.nodes = nodes;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
            public ElementNode[] Nodes
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    // Grows the array by one copy per element, and an empty collection shows as
                    // null rather than as an empty array.
                    var enumerator = this.nodes.GetEnumerator();
                    var nodes = default(ElementNode[]);
                    while (enumerator.MoveNext())
                    {
                        var element = enumerator.Current;
                        nodes = nodes == null ? new[] { element } : nodes.Concat(new[] { element }).ToArray();
                    }

                    return nodes;
                }
            }
        }
    }
}
