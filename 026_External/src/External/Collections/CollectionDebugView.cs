/*
 * Debugger display proxies for generic and non-generic sequences. Each one stores the sequence it
 * is given and exposes an Items array. RootHidden makes the debugger show that array's elements as
 * direct rows instead of one nested node. As written, both Items getters return null.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

// ReSharper disable once CheckNamespace
namespace External.Collections
{
    internal sealed class CollectionDebugView<T>
    {
        private readonly IEnumerable<T> sequence;

        public CollectionDebugView(IEnumerable<T> sequence)
        {
        }

        [Obfuscation]
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public T[] Items
        {
            get
            {
                return default(T[]);
            }
        }
    }

    /// <summary>
    /// Non-generic counterpart that takes a System.Collections.IEnumerable and exposes its Items as
    /// object[].
    /// </summary>
    internal sealed class CollectionDebugView
    {
        private readonly System.Collections.IEnumerable sequence;

        public CollectionDebugView(System.Collections.IEnumerable sequence)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        [Obfuscation]
        public object[] Items
        {
            get
            {
                return default(object[]);
            }
        }
    }
}
