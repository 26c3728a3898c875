/*
 * Exposes a PDF name or number tree, stored under a root node dictionary, as a collection of
 * key/value pairs kept in key order. Lookups start at the root and binary-search each level's Kids
 * by their Limits until they reach a leaf node, then binary-search the flat key/value pairs in
 * that leaf's entries array. Adding, setting and removing by key or index first flatten the whole
 * tree into one entries array on the root, removing Kids, so each change works on a single sorted
 * array where pair i sits at positions 2i and 2i+1. The count is found by enumeration and cached,
 * and a version number raised by each change lets enumerators detect modification. Enumeration
 * walks leaf nodes depth-first through LeafNodeEnumerator and reads pairs from each leaf in turn.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Represents <c>Name Tree</c> or <c>Number Tree</c> in the PDF generic format.
    /// </summary>
    /// <typeparam name="TKey">The type of key objects used to locate the values within the tree.</typeparam> 
    /// <typeparam name="TValue">The value of the key/value pairs that form the tree.</typeparam>
    /// <threadsafety static="true" instance="false" />
    internal abstract class PdfTree<TKey, TValue> : PdfCollection<KeyValuePair<TKey, TValue>> where TKey : PdfBasicValue
    {
        /// <summary>
        /// Supplies the root node dictionary, which is read again on each operation and set to null
        /// when the tree becomes empty, so the tree keeps no reference of its own to the root.
        /// </summary>
        readonly IPdfDictionaryProvider dictionaryProvider;
        /// <summary>
        /// Raised by each add, set, removal and clear; enumerators copy it when created and compare
        /// it on MoveNext and Reset, and ItemsVersion reports it to the base collection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int version;

        /// <summary>
        /// Turns the direct object stored after a key into the value type; TryGetValue and
        /// Enumerator.Current both go through it.
        /// </summary>
        private protected abstract TValue ConvertValue(PdfBasicObject value);

        /// <summary>
        /// Inverse of ConvertValue, applied through ConvertBack, where a null result is stored as
        /// the PDF null object.
        /// </summary>
        private protected abstract PdfBasicObject ConvertBackValue(TValue value);

        /// <summary>
        /// Cached number of pairs, where -1 means unknown and makes CountCore count by enumerating
        /// the whole tree.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int count = -1;

        private protected PdfTree(IPdfDictionaryProvider dictionaryProvider) : base(null)
        {
            this.dictionaryProvider = dictionaryProvider;
        }

        /// <summary>
        /// Source and Dictionary read through the provider each time, so a root that is replaced or
        /// cleared is seen at once.
        /// </summary>
        internal sealed override PdfBasicCollection Source => dictionaryProvider.Dictionary;

        internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

        /// <summary>
        /// The pairs are spread over the entries arrays of one or more nodes rather than one
        /// backing array, so the base's array-based members are unsupported here.
        /// </summary>
        internal sealed override PdfArray Items => throw new NotSupportedException();

        internal sealed override IPdfDictionaryProvider DictionaryProvider => throw new NotSupportedException();

        internal sealed override IPdfArrayProvider ArrayProvider => throw new NotSupportedException();

        internal sealed override bool IsItemsReadOnly => false;

        private protected sealed override bool IsItemsFixedSize => false;

        private protected sealed override bool IsItemsSynchronized => false;

        private protected sealed override object ItemsSyncRoot => null;

        private protected sealed override int ItemsVersion => version;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Version => version;

        /// <summary>
        /// The getter returns default for a missing key instead of throwing; the setter overwrites
        /// an existing value, while Add rejects a duplicate key.
        /// </summary>
        public TValue this[TKey key]
        {
            get
            {
                if (!TryGetValue(key, out TValue value))
                    return default;
                return value;
            }
            [param: DisallowNull]
            set => AddOrSet(key, value, true);
        }

        private protected sealed override int ItemCount => CountCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int CountCore
        {
            get
            {
                // The first read after the cache is cleared costs a full walk; for example leaves
                // holding 3 and 2 pairs give 5, which is then kept until a mutation updates it.
                if (count == -1)
                {
                    int localCount = 0;
                    using (Enumerator enumerator = GetEnumerator())
                    {
                        while (enumerator.MoveNext())
                            localCount++;
                    }
                    count = localCount;
                }
                return count;
            }
            // Mutations set the cache directly so that they do not need to enumerate again.
            set => count = value;
        }

        public bool ContainsKey(TKey key)
        {
            if (key == null)
                throw new ArgumentNullException(nameof(key));

            // FindEntries returns the entries of the leaf whose Limits cover the key, or null when
            // the tree is empty or no kid's range holds it.
            PdfArray entries = FindEntries(key);
            return entries != null && BinarySearchEntries(entries, key, out _);
        }

        public bool TryGetValue(TKey key, out TValue value)
        {
            if (key == null)
                throw new ArgumentNullException(nameof(key));

            PdfArray entries = FindEntries(key);
            if (entries != null && BinarySearchEntries(entries, key, out int index))
            {
                // The value sits right after its key, so it is read at index + 1 and resolved with
                // Direct before conversion.
                value = ConvertValue(entries[index + 1].Direct);
                return true;
            }
            value = default;
            return false;
        }

        /// <summary>
        /// Pairs are converted as separate key and value objects through ConvertValue and
        /// ConvertBack, so whole-item conversion is unsupported.
        /// </summary>
        private protected sealed override KeyValuePair<TKey, TValue> ConvertItem(PdfBasicObject value) => throw new NotSupportedException();

        private protected sealed override PdfBasicObject ConvertBackItem(KeyValuePair<TKey, TValue> item) => throw new NotSupportedException();

        PdfBasicObject ConvertBack(TValue value)
        {
            // Values and indirect references are stored as they are; a container is stored by
            // indirect reference, with a dictionary first replaced by its StreamOrSelf, reusing
            // the container's existing indirect object when it has one.
            PdfBasicObject obj = ConvertBackValue(value);
            if (obj != null)
            {
                if (obj.IsValue || obj.IsIndirect)
                    return obj;
                PdfBasicContainer container = (PdfBasicContainer)obj;
                if (container.ObjectType == PdfBasicObjectType.Dictionary)
                    container = ((PdfDictionary)container).StreamOrSelf;
                obj = container.Indirect ?? PdfIndirectObject.Create(container);
            }
            else
                obj = PdfBasicObject.Null;
            return obj;
        }

        private protected sealed override KeyValuePair<TKey, TValue> GetItem(int index)
        {
            // Validating against CountCore can trigger a full count; the pair is then found by a
            // linear walk in key order.
            if (index < 0 || index >= CountCore)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));
            int j = 0;
            using (Enumerator enumerator = GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    if (j == index)
                        return enumerator.Current;
                    j++;
                }
            }
            return default;
        }

        /// <summary>
        /// Position follows key order, so a pair cannot be placed at a chosen index.
        /// </summary>
        private protected sealed override void SetItem(int index, KeyValuePair<TKey, TValue> item) => throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");

        public void Add(TKey key, TValue value) => AddOrSet(key, value, false);

        private protected override void AddItem(KeyValuePair<TKey, TValue> item) => AddOrSet(item.Key, item.Value, false);

        private protected sealed override void InsertItem(int index, KeyValuePair<TKey, TValue> item)
        {
            // Only an append position is accepted, and the pair still lands where its key sorts.
            if (index != CountCore)
                throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
            AddOrSet(item.Key, item.Value, false);
        }

        void AddOrSet(TKey key, TValue value, bool overwriteExisting)
        {
            if (key == null)
                throw new ArgumentNullException(nameof(key));
            VerifyValue(value);
            // The tree is flattened before the search, so the index from BinarySearchEntries is a
            // position in the root's entries array, either of the match or of the insertion point.
            PdfArray entries = GetOrCreateRootEntries();
            PdfBasicObject valueObj = ConvertBack(value);
            if (BinarySearchEntries(entries, key, out int index))
            {
                if (overwriteExisting)
                    entries[index + 1] = valueObj;
                else
                    throw new ArgumentException(Messages.CollectionDuplicateKey(key), nameof(key));
            }
            else
            {
                // Example: entries [a,1,c,3] and key b: the search misses with index 2, so b goes
                // in at 2 and its value at 3, giving [a,1,b,2,c,3].
                entries.Insert(index, key);
                entries.Insert(index + 1, valueObj);
                // The cache is adjusted only when known; when it is -1 the next count includes the
                // new pair anyway.
                if (count >= 0)
                    CountCore++;
            }
            version++;
        }

        /// <summary>
        /// Subclasses can override this to add checks; the base only rejects null.
        /// </summary>
        private protected virtual void VerifyValue(TValue value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
        }

        private protected sealed override void RemoveItem(int index)
        {
            if (index < 0 || index >= CountCore)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));
            // Flattening puts every pair into the root array, so item index i maps to entry
            // positions 2i and 2i+1.
            PdfArray entries = GetOrCreateRootEntries();
            index *= 2;
            // The value shifts down into the key's slot after the first removal, so the same
            // position is removed twice; for index 1 this removes positions 2 and 3.
            entries.RemoveAt(index);
            entries.RemoveAt(index);
            CountCore--;
            version++;

            // If this was the final value, we remove the PdfDictionary object.
            if (CountCore == 0)
                dictionaryProvider.Dictionary = null;
        }

        public bool Remove(TKey key)
        {
            // The key is checked with a read-only lookup first, so a missing key leaves the tree
            // structure unflattened and the version unchanged.
            if (TryGetValue(key, out _))
            {
                RemoveCore(key);
                return true;
            }
            return false;
        }

        private protected sealed override bool RemoveElementItem(KeyValuePair<TKey, TValue> item)
        {
            // Removes only when the key is present and the stored value equals the given one under
            // the default equality for TValue.
            if (TryGetValue(item.Key, out TValue value) && EqualityComparer<TValue>.Default.Equals(item.Value, value))
            {
                RemoveCore(item.Key);
                return true;
            }
            return false;
        }

        private void RemoveCore(TKey key)
        {
            PdfArray entries = GetOrCreateRootEntries();
            // The count is read before entries change, so an unknown cache is filled in from the
            // tree as it was before the removal.
            int oldCount = CountCore;
            if (BinarySearchEntries(entries, key, out int index))
            {
                entries.RemoveAt(index);
                entries.RemoveAt(index);
            }
            CountCore = oldCount - 1;
            version++;

            // If this was the final value, we remove the PdfDictionary object.
            if (CountCore == 0)
                dictionaryProvider.Dictionary = null;
        }

        private protected sealed override void ClearItems()
        {
            // We just delete the whole dictionary in case of clear.
            dictionaryProvider.Dictionary = null;

            // The count becomes 0 rather than -1, so the next count needs no enumeration.
            CountCore = 0;
            version++;
        }

        /// <summary>
        /// Linear walk in key order; keys are matched with the tree's comparer and values with
        /// default equality, returning -1 when no pair matches.
        /// </summary>
        private protected sealed override int IndexOfItem(KeyValuePair<TKey, TValue> item)
        {
            if (item.Key == null)
                throw new ArgumentNullException(nameof(item));

            IComparer<TKey> comparer = PdfTreeNode<TKey>.Comparer;
            EqualityComparer<TValue> valueComparer = EqualityComparer<TValue>.Default;
            int index = 0;
            foreach (KeyValuePair<TKey, TValue> entry in this)
            {
                if (comparer.Compare(item.Key, entry.Key) == 0 && valueComparer.Equals(item.Value, entry.Value))
                    return index;
                index++;
            }
            return -1;
        }

        private protected sealed override bool ContainsItem(KeyValuePair<TKey, TValue> item)
            => TryGetValue(item.Key, out TValue value) && EqualityComparer<TValue>.Default.Equals(item.Value, value);

        private protected sealed override void CopyItemsTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex)
        {
            // Checks that the array has room from arrayIndex for Count pairs before copying them
            // in key order.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
            foreach (KeyValuePair<TKey, TValue> entry in this)
                array[arrayIndex++] = entry;
        }

        /// <summary>
        /// Returns the struct itself, so foreach over the tree does not box the enumerator.
        /// </summary>
        public Enumerator GetEnumerator() => new Enumerator(this);

        private protected sealed override IEnumerator<KeyValuePair<TKey, TValue>> GetItemsEnumerator() => GetEnumerator();

        /// <summary>
        /// Handles three cases: with no root, it creates an indirect dictionary holding an empty
        /// entries array; a root that already has entries returns them; a root with only Kids has
        /// all leaf entries gathered in order into a new root array.
        /// </summary>
        PdfArray GetOrCreateRootEntries()
        {
            PdfArray entries;
            PdfDictionary dictionary = dictionaryProvider.Dictionary;
            if (dictionary == null)
            {
                dictionaryProvider.Dictionary = dictionary = PdfDictionary.CreateIndirect();
                PdfTreeNode<TKey>.SetEntries(dictionary, entries = PdfArray.Create());
            }
            else
            {
                entries = PdfTreeNode<TKey>.GetEntries(dictionary);
                if (entries == null)
                {
                    // The capacity passed here is CountCore, which may enumerate the tree to find
                    // it.
                    entries = PdfArray.Create(CountCore);

                    List<PdfBasicObject> tempList = null;
                    using (LeafNodeEnumerator enumerator = new LeafNodeEnumerator(PdfTreeNode.GetKids(dictionary)))
                    {
                        while (enumerator.MoveNext())
                        {
                            IList<PdfBasicObject> nodeEntries = PdfTreeNode<TKey>.GetEntries(enumerator.Current);
                            // When a leaf's entries include direct containers, its contents are
                            // copied to a temporary list and the leaf array is cleared, so each
                            // such container is taken out of the old leaf array before being added
                            // to the root array.
                            if (!nodeEntries.All(obj => obj.IsValue || obj.IsIndirect))
                            {
                                // One temporary list is reused for all such leaves.
                                if (tempList == null)
                                    tempList = new List<PdfBasicObject>(nodeEntries);
                                else
                                {
                                    tempList.Clear();
                                    tempList.AddRange(nodeEntries);
                                }
                                nodeEntries.Clear();
                                nodeEntries = tempList;
                            }
                            entries.AddRange(nodeEntries);
                        }
                    }
                    // With Kids removed the root is its own leaf, so FindEntries, the enumerator
                    // and later calls here all take the no-kids path.
                    PdfTreeNode.SetKids(dictionary, null);
                    PdfTreeNode<TKey>.SetEntries(dictionary, entries);
                }
            }
            return entries;
        }

        PdfArray FindEntries(TKey key)
        {
            PdfDictionary dictionary = dictionaryProvider.Dictionary;
            if (dictionary == null)
                return null;
            // A root without Kids holds its entries directly, so the loop is skipped and the
            // root's entries are returned.
            PdfArray kids = PdfTreeNode.GetKids(dictionary);
            while (kids != null)
            {
                dictionary = BinarySearchKids(kids, key);
                if (dictionary == null)
                    return null;
                kids = PdfTreeNode.GetKids(dictionary);
            }
            return PdfTreeNode<TKey>.GetEntries(dictionary);
        }

        /// <summary>
        /// Each kid's Limits array holds its lowest and highest key; a key within that range, ends
        /// included, selects the kid. Example: for limits [c,f], key d matches, key g moves the
        /// search right and key a moves it left.
        /// </summary>
        static PdfDictionary BinarySearchKids(PdfArray kids, TKey key)
        {
            IComparer<TKey> comparer = PdfTreeNode<TKey>.Comparer;
            int lower = default;
            int upper = kids.Count - 1;
            while (lower <= upper)
            {
                // Midpoint computed from the gap, which cannot overflow the way lower + upper can.
                int index = lower + ((upper - lower) >> 1);
                PdfDictionary kid = (PdfDictionary)kids[index].Direct;
                PdfArray limits = PdfTreeNode.GetLimits(kid);
                int compareResult = comparer.Compare((TKey)limits[0].Direct, key);
                if (compareResult < 0)
                {
                    // The lower limit is below the key, so the upper limit decides: above the key
                    // means inside, equal means a match, below means search further right.
                    compareResult = comparer.Compare((TKey)limits[1].Direct, key);
                    if (compareResult > 0)
                        compareResult = 0;
                }
                if (compareResult == 0)
                    return kid;
                if (compareResult < 0)
                    lower = index + 1;
                else
                    upper = index - 1;
            }
            return null;
        }

        /// <summary>
        /// Searches over pair numbers 0 to Count/2 - 1 and reports positions in the entries array,
        /// where each key sits at an even index; for 6 entries the pairs searched are 0, 1 and 2.
        /// </summary>
        static bool BinarySearchEntries(PdfArray entries, TKey key, out int index)
        {
            IComparer<TKey> comparer = PdfTreeNode<TKey>.Comparer;
            int lower = default;
            int upper = entries.Count / 2 - 1;
            while (lower <= upper)
            {
                int i = lower + ((upper - lower) >> 1);
                index = i << 1;
                int compareResult = comparer.Compare((TKey)entries[index], key);
                if (compareResult == 0)
                    return true;
                if (compareResult < 0)
                    lower = i + 1;
                else
                    upper = i - 1;
            }
            // On a miss the insertion point is the first pair whose key is greater, doubled into
            // an entry position.
            index = lower << 1;
            return false;
        }

        /// <summary>
        /// Enumerates the entries of a <c>Name Tree</c> or a <c>Number Tree</c>.
        /// </summary>
        /// <threadsafety static="true" instance="false" />
        /// <remarks>PDF 1.2 <c>Name Tree</c>s are described in section 3.8.5 <c>Name Trees</c> 
        /// of the <i>PDF Reference
        /// version 1.7 third edition</i>.</remarks>
        /// <remarks>PDF 1.1 <c>Number Tree</c>s are described in section 3.8.6 <c>Number Trees</c> 
        /// of the <i>PDF Reference
        /// version 1.7 third edition</i>.</remarks>
        public struct Enumerator : IEnumerator<KeyValuePair<TKey, TValue>>, IEnumerator
        {
            /// <summary>
            /// The tree whose root is read when the enumerator is created or reset.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfTree<TKey, TValue> tree;
            /// <summary>
            /// Version copied at creation; any later change to the tree makes MoveNext and Reset
            /// throw.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly int version;

            /// <summary>
            /// Walks the leaf nodes below the root's Kids; it stays default when the root has no
            /// Kids, and its MoveNext then returns false.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            LeafNodeEnumerator leafNodeEnumerator;
            /// <summary>
            /// Steps through the flat key/value array of the current leaf.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfArray.Enumerator currentLeafNodeEntriesEnumerator;

            /// <summary>
            /// Key and value are kept as raw objects and only converted when Current is read, so
            /// ConvertValue runs on each read of Current.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfBasicObject currentKey;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfBasicObject currentValue;

            /// <summary>
            /// A struct constructor must assign every field before calling an instance method,
            /// hence the defaults ahead of ResetEnumerators.
            /// </summary>
            internal Enumerator(PdfTree<TKey, TValue> tree)
            {
                this.tree = tree;
                version = tree.version;
                this.leafNodeEnumerator = default;
                this.currentLeafNodeEntriesEnumerator = default;
                this.currentKey = default;
                this.currentValue = default;
                ResetEnumerators();
            }

            /// <summary>
            /// Gets the key/value pair at the current position of the enumerator.
            /// </summary>
            /// <value>The key/value pair in the <see cref="PdfTree{TKey, TValue}"/> at the current position of the enumerator.</value>
            public KeyValuePair<TKey, TValue> Current => currentKey == null ? default : new KeyValuePair<TKey, TValue>((TKey)currentKey.Direct, tree.ConvertValue(currentValue.Direct));

            /// <summary>
            /// Advances the enumerator to the next element of the <see cref="PdfTree{TKey, TValue}"/>.
            /// </summary>
            /// <returns><c>True</c> if the enumerator was successfully advanced to the next element; <c>false</c> if the enumerator has passed the end of the <see cref="PdfTree{TKey, TValue}"/>.</returns>
            /// <exception cref="InvalidOperationException">The collection was modified after the enumerator was created.</exception>
            /// <remarks>After an enumerator is created or after the <see cref="M:System.Collections.IEnumerator.Reset"/> method is called, the <see cref="M:System.Collections.IEnumerator.MoveNext"/> method must be called to advance the enumerator to the first element of the collection before reading the value of the <see cref="P:System.Collections.IEnumerator.Current"/> property; otherwise, <see cref="P:System.Collections.IEnumerator.Current"/> is undefined.</remarks>
            /// <remarks><c>True</c> is returned and the current element of the <see cref="PdfTree{TKey, TValue}"/> is set to the next element if there is another element following the current element; otherwise, the method returns <c>false</c> and the enumerator position is set after the last element of the <see cref="PdfTree{TKey, TValue}"/>.</remarks>
            /// <remarks>The enumerator then contains an invalid position in the collection. Subsequent calls to <see cref="M:System.Collections.IEnumerator.MoveNext"/> return <c>false</c>.</remarks>
            /// <remarks>Because it is possible for objects in the PDF document to be changed, the enumerator does
            /// not make a copy of the collection. Making changes to the collection while enumerating over it, it will
            /// return unpredictable results or may throw exceptions.</remarks>
            public bool MoveNext()
            {
                if (version != tree.version)
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");
                for (; ; )
                {
                    // Entries are read two at a time: the element after a key is its value.
                    if (currentLeafNodeEntriesEnumerator.MoveNext())
                    {
                        currentKey = currentLeafNodeEntriesEnumerator.Current;
                        currentValue = currentLeafNodeEntriesEnumerator.MoveNext() ? currentLeafNodeEntriesEnumerator.Current : null;
                        return true;
                    }
                    // When a leaf's entries run out, the next leaf's entries are taken up; the
                    // loop ends when no leaf remains.
                    if (!leafNodeEnumerator.MoveNext())
                        break;
                    currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(leafNodeEnumerator.Current).GetEnumerator();
                }
                currentKey = null;
                currentValue = null;
                return false;
            }

            /// <summary>
            /// Nothing is held that needs releasing.
            /// </summary>
            public void Dispose()
            {
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => Current;

            void IEnumerator.Reset()
            {
                if (version != tree.version)
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");
                currentKey = null;
                currentValue = null;
                ResetEnumerators();
            }

            /// <summary>
            /// Chooses the first entries to read: an empty shared array when there is no root, the
            /// root's own entries when it has no Kids, or the first leaf's entries otherwise.
            /// </summary>
            void ResetEnumerators()
            {
                PdfDictionary dictionary = tree.dictionaryProvider.Dictionary;
                if (dictionary == null)
                {
                    leafNodeEnumerator = default;
                    currentLeafNodeEntriesEnumerator = PdfArray.EmptyReadOnly.GetEnumerator();
                }
                else
                {
                    PdfArray kids = PdfTreeNode.GetKids(dictionary);
                    leafNodeEnumerator = new LeafNodeEnumerator(kids);
                    // If this is a tree without kids then we want to enumerate the entries only
                    if (kids == null)
                        currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(dictionary).GetEnumerator();
                    else if (leafNodeEnumerator.MoveNext())
                        currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(leafNodeEnumerator.Current).GetEnumerator();
                    else
                        currentLeafNodeEntriesEnumerator = PdfArray.EmptyReadOnly.GetEnumerator();
                }
            }
        }

        /// <summary>
        /// Depth-first walk over the node dictionaries below a Kids array that returns only leaves,
        /// meaning nodes without Kids, in array order.
        /// </summary>
        struct LeafNodeEnumerator : IEnumerator<PdfDictionary>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfArray rootKids;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            IntermediateNode intermediateNode;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            PdfDictionary current;

            /// <summary>
            /// One level of the walk: an enumerator over a Kids array, linked to the level above so
            /// that finishing it returns there.
            /// </summary>
            sealed class IntermediateNode
            {
                internal readonly IntermediateNode previous;
                internal PdfArray.Enumerator kidsEnumerator;

                internal IntermediateNode(IntermediateNode previous, PdfArray.Enumerator kidsEnumerator)
                {
                    this.previous = previous;
                    this.kidsEnumerator = kidsEnumerator;
                }
            }

            internal LeafNodeEnumerator(PdfArray rootKids)
            {
                this.rootKids = rootKids;
                // A null Kids array leaves no level to walk, so MoveNext returns false at once.
                intermediateNode = this.rootKids != null ? new IntermediateNode(null, this.rootKids.GetEnumerator()) : null;
                current = default;
            }

            public PdfDictionary Current => current;

            /// <summary>
            /// Example: root kids [A,B], A with kids [L1,L2] and B a leaf: the walk steps into A,
            /// yields L1 and L2, leaves A's level and then yields B.
            /// </summary>
            public bool MoveNext()
            {
                while (intermediateNode != null)
                {
                    while (intermediateNode.kidsEnumerator.MoveNext())
                    {
                        // Each kid is expected to be an indirect reference to a dictionary; the
                        // casts throw for anything else.
                        PdfDictionary obj = (PdfDictionary)((PdfIndirectObject)intermediateNode.kidsEnumerator.Current).Value;
                        PdfArray kidsArray = PdfTreeNode.GetKids(obj);
                        if (kidsArray == null)
                        {
                            current = obj;
                            return true;
                        }
                        // The inner loop condition reads the field again, so it goes on with the
                        // new child level.
                        intermediateNode = new IntermediateNode(intermediateNode, kidsArray.GetEnumerator());
                    }
                    // This level is exhausted, so the walk resumes with the parent's next kid.
                    intermediateNode = intermediateNode.previous;
                }
                current = null;
                return false;
            }

            public void Dispose()
            {
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => current;

            /// <summary>
            /// Rebuilds the walk from the root Kids array that was passed to the constructor.
            /// </summary>
            void IEnumerator.Reset()
            {
                intermediateNode = rootKids != null ? new IntermediateNode(null, rootKids.GetEnumerator()) : null;
                current = null;
            }
        }
    }
}
