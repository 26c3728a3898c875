/*
 * Debugger proxy that shows a dictionary as an array of its key-value pairs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Provides debugger view of dictionary
    /// </summary>
    [Obfuscation]
    internal sealed class DictionaryDebugView<K, V>
    {
        private readonly IDictionary<K, V> dictionary;

        public DictionaryDebugView(IDictionary<K, V> dictionary)
        {
            if (dictionary == null)
            {
                // A null dictionary is rejected up front, so Items never has to check for it.
                throw new ArgumentNullException("dictionary");
            }

            this.dictionary = dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public KeyValuePair<K, V>[] Items
        {
            get
            {
                // The array is sized from Count and filled by CopyTo from index 0, giving a fresh
                // snapshot each time Items is read.
                KeyValuePair<K, V>[] items = new KeyValuePair<K, V>[this.dictionary.Count];
                this.dictionary.CopyTo(items, 0);
                return items;
            }
        }
    }
}
