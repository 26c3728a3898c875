/*
 * Keeps key-value pairs in insertion order and looks them up by each pair's Key through the base
 * KeyedCollection.
 */
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Hash-based collection of key-value pairs that remembers the order in which they were inserted.
    /// </summary>
    internal sealed class OrderedDictionary<TKey, TValue> : System.Collections.ObjectModel.KeyedCollection<TKey, KeyValuePair<TKey, TValue>>
    {
        internal OrderedDictionary(IEqualityComparer<TKey> comparer)
            : base(comparer)
        {
        }

        public TValue GetValueOrDefault(TKey key)
        {
            if (!Contains(key)) return default(TValue);
            return this[key].Value;
        }

        /// <summary>
        /// Always removes first, so setting an existing key moves it to the end; storing
        /// default(TValue), such as 0 for int, just deletes the key.
        /// </summary>
        public void SetValueOrDefault(TKey key, TValue value)
        {
            Remove(key);
            if (!EqualityComparer<TValue>.Default.Equals(value, default(TValue)))
                Add(new KeyValuePair<TKey, TValue>(key, value));
        }

        public TKey GetKey(int index)
        {
            return this[index].Key;
        }

        protected override TKey GetKeyForItem(KeyValuePair<TKey, TValue> item)
        {
            return item.Key;
        }
    }
}
