/*
 * Debugger proxy classes, one generic and one untyped, that hand the debugger an array snapshot of
 * a sequence. RootHidden on Items makes the elements appear directly under the collection instead
 * of under an Items node.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Provides debugger view of collections
    /// </summary>
    [Obfuscation]
    internal sealed class CollectionDebugView<T>
    {
        private readonly IEnumerable<T> sequence;

        public CollectionDebugView(IEnumerable<T> sequence)
        {
            // A null sequence is rejected when the proxy is built, so Items can rely on it being
            // set.
            if (sequence == null)
            {
                throw new ArgumentNullException("sequence");
            }

            this.sequence = sequence;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public T[] Items
        {
            get
            {
                // A sequence that is already a collection is copied straight into an array sized
                // by its Count; any other sequence is first enumerated into a List, so each read
                // of Items enumerates it again.
                ICollection<T> collection = this.sequence as ICollection<T> ?? new List<T>(this.sequence);

                T[] array = new T[collection.Count];
                collection.CopyTo(array, 0);
                return array;
            }
        }
    }

    /// <summary>
    /// Provides debugger view of collections
    /// </summary>
    [Obfuscation]
    internal sealed class CollectionDebugView
    {
        private readonly IEnumerable sequence;

        public CollectionDebugView(IEnumerable sequence)
        {
            if (sequence == null)
            {
                throw new ArgumentNullException("sequence");
            }

            this.sequence = sequence;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public object[] Items
        {
            get
            {
                // Works like the generic proxy, with each item cast to object before it is listed.
                ICollection collection = this.sequence as ICollection ?? new List<object>(this.sequence.Cast<object>());

                object[] array = new object[collection.Count];
                collection.CopyTo(array, 0);
                return array;
            }
        }
    }
}
