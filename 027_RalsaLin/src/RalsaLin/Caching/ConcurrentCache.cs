/*
 * Memoizes values per key for concurrent callers. Lookups first read a published dictionary
 * without locking, and only misses take a lock to consult or fill a small mutable dictionary. Once
 * enough locked lookups pile up, or a dictionary-interface member is used, the pending entries are
 * merged into a new dictionary that replaces the published one. When the merged size would reach
 * maxCount, only minCount entries survive. The rest are disposed if the value type is disposable.
 * The interface exposes a read-only view, and every mutating member throws NotSupportedException.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Caching
{
    internal sealed class ConcurrentCache<TKey, TValue> : IDictionary<TKey, TValue>, IDictionary
    {
        /// <summary>
        /// Factory shape for the GetOrAdd overload below; its bool result is ignored, so whatever
        /// it writes to the out value is what gets stored.
        /// </summary>
        public delegate bool GetValueDelegate(TKey key, out TValue value);

        /// <summary>
        ///  Whether the values implement <see cref="IDisposable"/>.
        /// </summary>
        private static readonly bool isValueDisposable = typeof(IDisposable).IsAssignableFrom(typeof(TValue));

        /// <summary>
        /// Number of locked lookups after which GetOrAdd promotes pending entries; values of 0 or 1
        /// make every locked lookup promote.
        /// </summary>
        readonly int maxLockCount;
        /// <summary>
        /// Entries kept when a promotion would reach maxCount, taken in the dictionaries'
        /// enumeration order.
        /// </summary>
        readonly int minCount;
        /// <summary>
        /// Merged size at which a promotion trims down to minCount instead of keeping everything.
        /// </summary>
        readonly int maxCount;
        // The intermediate dictionary
        // This is used to shorten the amount of criticial section dictionary reads
        readonly Dictionary<TKey, TValue> lockedMutableDictionary;
        /// <summary>
        /// Published snapshot that is read without a lock; it is only ever replaced with a new
        /// dictionary, never changed once published.
        /// </summary>
        Dictionary<TKey, TValue> immutableDictionary;
        /// <summary>
        /// Locked lookups since the last promotion that moved entries; guarded by the lock on
        /// lockedMutableDictionary.
        /// </summary>
        int lockCount;
        /// <summary>
        /// Shared starting snapshot when no collection is given; it is never written, because a
        /// promotion always builds a new dictionary.
        /// </summary>
        private static readonly Dictionary<TKey, TValue> empty = new Dictionary<TKey, TValue>();

        // A cache that keeps every entry (no upper count), with the default key comparer.
        public ConcurrentCache(int maxLockCount)
            : this(maxLockCount, 0, int.MaxValue, 0, null, null)
        {
        }

        // A cache with the default key comparer and no initial entries.
        public ConcurrentCache(int maxLockCount, int minCount, int maxCount, int capacity)
            : this(maxLockCount, minCount, maxCount, capacity, null, null)
        {
        }

        /// <summary>
        /// A null comparer gives the default key comparer for both dictionaries, and a negative
        /// capacity makes the Dictionary constructor throw.
        /// </summary>
        public ConcurrentCache(int maxLockCount, int minCount, int maxCount, int capacity, IEnumerable<KeyValuePair<TKey, TValue>> collection, IEqualityComparer<TKey> comparer)
        {
            this.maxLockCount = maxLockCount;
            this.minCount = minCount;
            this.maxCount = maxCount;
            this.immutableDictionary = collection != null ? new Dictionary<TKey, TValue>(comparer) : empty;
            if (collection != null)
            {
                foreach (var item in collection)
                {
                    // Duplicate keys in the initial collection make Add throw ArgumentException.
                    immutableDictionary.Add(item.Key, item.Value);
                }
            }
            // Promotions take their comparer from this dictionary, so the comparer given here
            // governs every later snapshot.
            this.lockedMutableDictionary = new Dictionary<TKey, TValue>(capacity, comparer);
        }

        /// <summary>
        /// Used by all interface members so that readers see entries still pending in the mutable
        /// dictionary; reading it can trigger trimming and disposal.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<TKey, TValue> PromotedImmutable
        {
            get
            {
                this.Promote();
                return this.immutableDictionary;
            }
        }

        public TValue GetOrAdd(TKey key, Func<TKey, TValue> valueFactory)
        {
            // The factory argument is unused and passed as false.
            return GetOrAdd(key, (k, _) => valueFactory(k), false);
        }

        public TValue GetOrAdd(TKey key, GetValueDelegate valueFactory)
        {
            return GetOrAdd(key, (k, _) =>
            {
                valueFactory(k, out TValue value);
                return value;
            }, false);
        }

        /// <summary>
        /// The factory runs while the lock is held, so it is called at most once per key per cache
        /// lifetime unless a trim drops the key.
        /// </summary>
        public TValue GetOrAdd<TArg>(TKey key, Func<TKey, TArg, TValue> valueFactory, TArg factoryArgument)
        {
            // We can't lock the element inside the mutable dictionary because
            // it can be gone after the promotion

            TValue value;
            // Fast path: a hit in the published snapshot needs no lock.
            if (!this.immutableDictionary.TryGetValue(key, out value))
            {
                lock (lockedMutableDictionary)
                {
                    // Both dictionaries are checked again under the lock, since another thread may
                    // have added the key or promoted after the unlocked read.
                    // Every locked lookup counts, hits included, so frequent misses cause a
                    // promotion after maxLockCount lookups even when few entries were added.
                    lockCount++;
                    if (lockCount >= this.maxLockCount)
                    {
                        // Promoting before the lookup below means the lookup then searches the
                        // fresh snapshot and an empty mutable dictionary.
                        PromoteUnderLock();
                    }

                    if (!this.immutableDictionary.TryGetValue(key, out value) && !this.lockedMutableDictionary.TryGetValue(key, out value))
                    {
                        // New entries stay in the mutable dictionary until a later promotion
                        // publishes them.
                        this.lockedMutableDictionary.Add(key, value = valueFactory(key, factoryArgument));
                    }
                }
            }

            return value;
        }

        private void Promote()
        {
            lock (this.lockedMutableDictionary)
            {
                PromoteUnderLock();
            }
        }
        /// <summary>
        /// Caller must hold the lock on lockedMutableDictionary; with nothing pending it does
        /// nothing and leaves lockCount untouched.
        /// </summary>
        private void PromoteUnderLock()
        {
            if (this.lockedMutableDictionary.Count > 0)
            {
                this.lockCount = 0;

                Dictionary<TKey, TValue> dictionary;
                // Example: 3 published plus 2 pending is 5; with maxCount 10 all 5 are copied,
                // while with maxCount 5 only minCount of them are kept.
                int count = this.immutableDictionary.Count + this.lockedMutableDictionary.Count;
                if (count < this.maxCount)
                {
                    // Published entries are copied first, so a key present in both dictionaries
                    // would make Add throw; GetOrAdd only adds keys missing from both.
                    dictionary = new Dictionary<TKey, TValue>(count, this.lockedMutableDictionary.Comparer);
                    foreach (var pair in this.immutableDictionary)
                    {
                        dictionary.Add(pair.Key, pair.Value);
                    }
                    foreach (var pair in this.lockedMutableDictionary)
                    {
                        dictionary.Add(pair.Key, pair.Value);
                    }
                }
                else
                {
                    // Once 'maxCount' is reached, keep at most 'minCount' entries
                    // and dispose of the rest when possible
                    count = this.minCount;
                    // The minCount budget is spent on published entries before pending ones, so
                    // new entries may be the ones dropped.
                    dictionary = new Dictionary<TKey, TValue>(count, this.lockedMutableDictionary.Comparer);
                    foreach (var pair in this.immutableDictionary)
                    {
                        if (count > 0)
                        {
                            dictionary.Add(pair.Key, pair.Value);
                            count--;
                        }
                        else
                        {
                            // Without disposable values nothing remains to do for dropped entries,
                            // so the loop stops early.
                            if (!isValueDisposable)
                            {
                                break;
                            }
                            else
                            {
                                ((IDisposable)pair.Value)?.Dispose();
                            }
                        }
                    }
                    foreach (var pair in this.lockedMutableDictionary)
                    {
                        if (count > 0)
                        {
                            dictionary.Add(pair.Key, pair.Value);
                            count--;
                        }
                        else
                        {
                            if (!isValueDisposable)
                            {
                                break;
                            }
                            else
                            {
                                ((IDisposable)pair.Value)?.Dispose();
                            }
                        }
                    }
                }

                // Replacing the reference publishes the merged entries to lock-free readers in one
                // step.
                this.immutableDictionary = dictionary;
                this.lockedMutableDictionary.Clear();
            }
        }

        /// <summary>
        /// Counts include pending entries because PromotedImmutable promotes first; a trim can make
        /// the count shrink.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<KeyValuePair<TKey, TValue>>.Count => PromotedImmutable.Count;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection.Count => PromotedImmutable.Count;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<KeyValuePair<TKey, TValue>>.IsReadOnly => true;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDictionary.IsReadOnly => true;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDictionary.IsFixedSize => false;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection.IsSynchronized => ((ICollection)PromotedImmutable).IsSynchronized;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object ICollection.SyncRoot => ((ICollection)PromotedImmutable).SyncRoot;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection<TKey> IDictionary<TKey, TValue>.Keys => PromotedImmutable.Keys;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection IDictionary.Keys => ((IDictionary)PromotedImmutable).Keys;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection<TValue> IDictionary<TKey, TValue>.Values => PromotedImmutable.Values;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection IDictionary.Values => ((IDictionary)PromotedImmutable).Values;

        /// <summary>
        /// The getter follows Dictionary semantics, so a missing key throws KeyNotFoundException.
        /// </summary>
        TValue IDictionary<TKey, TValue>.this[TKey key] { get => PromotedImmutable[key]; set => throw new NotSupportedException(); }
        object IDictionary.this[object key] { get => ((IDictionary)PromotedImmutable)[key]; set => throw new NotSupportedException(); }

        bool IDictionary<TKey, TValue>.ContainsKey(TKey key) => PromotedImmutable.ContainsKey(key);
        bool IDictionary.Contains(object key) => ((IDictionary)PromotedImmutable).Contains(key);
        bool IDictionary<TKey, TValue>.TryGetValue(TKey key, out TValue value) => PromotedImmutable.TryGetValue(key, out value);

        bool ICollection<KeyValuePair<TKey, TValue>>.Contains(KeyValuePair<TKey, TValue> item) => ((ICollection<KeyValuePair<TKey, TValue>>)PromotedImmutable).Contains(item);
        void ICollection<KeyValuePair<TKey, TValue>>.CopyTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex) => ((ICollection<KeyValuePair<TKey, TValue>>)PromotedImmutable).CopyTo(array, arrayIndex);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)PromotedImmutable).CopyTo(array, index);

        IEnumerator<KeyValuePair<TKey, TValue>> IEnumerable<KeyValuePair<TKey, TValue>>.GetEnumerator() => ((IEnumerable<KeyValuePair<TKey, TValue>>)PromotedImmutable).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => ((IEnumerable)PromotedImmutable).GetEnumerator();
        IDictionaryEnumerator IDictionary.GetEnumerator() => ((IDictionary)PromotedImmutable).GetEnumerator();

        /// <summary>
        /// Adding, removing and clearing through the interfaces are refused; entries come only from
        /// GetOrAdd.
        /// </summary>
        void IDictionary<TKey, TValue>.Add(TKey key, TValue value) => throw new NotSupportedException();
        void IDictionary.Add(object key, object value) => throw new NotSupportedException();
        void ICollection<KeyValuePair<TKey, TValue>>.Add(KeyValuePair<TKey, TValue> item) => throw new NotSupportedException();
        bool IDictionary<TKey, TValue>.Remove(TKey key) => throw new NotSupportedException();
        void IDictionary.Remove(object key) => throw new NotSupportedException();
        bool ICollection<KeyValuePair<TKey, TValue>>.Remove(KeyValuePair<TKey, TValue> item) => throw new NotSupportedException();
        void ICollection<KeyValuePair<TKey, TValue>>.Clear() => throw new NotSupportedException();
        void IDictionary.Clear() => throw new NotSupportedException();
    }
}
