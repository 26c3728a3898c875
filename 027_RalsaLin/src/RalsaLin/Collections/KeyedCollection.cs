/*
 * Wraps the framework KeyedCollection so keys come from a delegate supplied at construction, and
 * adds index access, lookup without exceptions and public key changes. A null comparer falls back
 * to the default equality comparer for TKey.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    internal sealed class KeyedCollection<TKey, TItem> : System.Collections.ObjectModel.KeyedCollection<TKey, TItem>
    {
        private readonly Func<TItem, TKey> keySelector;

        public KeyedCollection(Func<TItem, TKey> keySelector)
            : this(keySelector, null)
        {
        }

        public KeyedCollection(Func<TItem, TKey> keySelector, IEqualityComparer<TKey> comparer)
            : base(comparer)
        {
            this.keySelector = keySelector;
        }

        protected override TKey GetKeyForItem(TItem item)
        {
            return keySelector(item);
        }

        public TItem GetByIndex(int index)
        {
            return this.Items[index];
        }

        public bool TryGet(TKey key, out TItem item)
        {
            // The base class creates its lookup dictionary lazily, so it is null while the
            // collection is empty and the lookup reports not found.
            if (this.Dictionary != null)
            {
                return this.Dictionary.TryGetValue(key, out item);
            }
            else
            {
                item = default(TItem);
                return false;
            }
        }

        public TItem GetOrDefault(TKey key)
        {
            TItem item;
            TryGet(key, out item);
            return item;
        }

        /// <summary>
        /// Use this when an item's key changes, so that the lookup dictionary is rekeyed.
        /// </summary>
        public new void ChangeItemKey(TItem item, TKey newKey)
        {
            base.ChangeItemKey(item, newKey);
        }
    }

}
