/*
 * Exposes a PDF name or number tree as an ordered key/value collection, rooted at a dictionary
 * that a provider supplies. Reads walk the existing structure. Lookups descend through Kids arrays
 * by binary search on each child's Limits pair, then binary-search the leaf's flat key/value
 * array, and enumeration visits every leaf depth-first. Any write first collapses the whole tree
 * into a single key/value array on the root dictionary and drops Kids, then inserts or removes
 * pairs in sorted position there. A cached count and a version counter are shared by all members,
 * and each mutation bumps the version, which invalidates live enumerators.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf;

/// <summary>
/// Represents collections of objects indexed by keys, that could conform to any of the PDF name tree or number tree object structures.
/// </summary>
/// <remarks>
/// <para>PDF name trees, <a href="https://opensource.adobe.com/dc-acrobat-sdk-docs/pdfstandards/PDF32000_2008.pdf#page=168">PDF 32000-2:2020 7.9.6 Name trees</a>, and
/// PDF number trees, <a href="https://opensource.adobe.com/dc-acrobat-sdk-docs/pdfstandards/PDF32000_2008.pdf#page=167">PDF 32000-2:2020 7.9.7 Number trees</a>, represent key-value collections, where keys are strings for name trees and
/// integer numbers for number trees. In this implementation, name trees would represent dictionary-like collections and number trees would represent list-like collections, ordered by keys.</para>
/// </remarks>
internal abstract class PdfTree<TKey, TValue> : PdfCollection<KeyValuePair<TKey, TValue>>
    where TKey : PdfBasicValue
{
    /// <summary>
    /// Holds the root node dictionary; a null root means the tree is empty, and writes can install,
    /// replace or clear it.
    /// </summary>
    private readonly IPdfDictionaryProvider dictionaryProvider;
    /// <summary>
    /// Incremented by every add, set, remove and clear; Enumerator compares it with the value it
    /// captured when it was created.
    /// </summary>
    [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int version;

    /// <summary>
    /// Maps a stored value object to TValue; it runs on every value read, including each access of
    /// Enumerator.Current.
    /// </summary>
    private protected abstract TValue ConvertValue(PdfBasicObject value);
    /// <summary>
    /// Inverse of ConvertValue; ConvertBack stores a null result as the PDF null object.
    /// </summary>
    private protected abstract PdfBasicObject ConvertBackValue(TValue value);

    /// <summary>
    /// Cached item count, -1 while unknown; CountCore computes it lazily, and mutations adjust it
    /// only when it is already known.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int count = -1;

    /// <summary>
    /// The base gets no source; Source and Dictionary read through the provider on each access, so
    /// a root that a write replaced or cleared is seen at once.
    /// </summary>
    private protected PdfTree(IPdfDictionaryProvider dictionaryProvider) : base(null) => this.dictionaryProvider = dictionaryProvider;

    internal sealed override PdfBasicCollection Source => dictionaryProvider.Dictionary;

    internal override PdfDictionary? Dictionary => dictionaryProvider.Dictionary;

    /// <summary>
    /// A tree has no single item array to expose, so the array-based views are unsupported.
    /// </summary>
    internal sealed override PdfArray? Items => throw new NotSupportedException();

    internal sealed override IPdfDictionaryProvider? DictionaryProvider => throw new NotSupportedException();

    internal sealed override IPdfArrayProvider? ArrayProvider => throw new NotSupportedException();

    internal sealed override bool IsItemsReadOnly => false;

    private protected sealed override bool IsItemsFixedSize => false;

    private protected sealed override bool IsItemsSynchronized => false;

    private protected sealed override object? ItemsSyncRoot => null;

    private protected sealed override int ItemsVersion => version;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int Version => version;

    private protected sealed override int ItemCount => CountCore;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int CountCore
    {
        get
        {
            // Counting walks every leaf through the enumerator, so the first call is linear in the
            // tree size; later calls reuse the cached value, which mutations keep up to date.
            if (count == -1)
            {
                int newCount = 0;
                using (Enumerator enumerator = GetEnumerator())
                    while (enumerator.MoveNext())
                        ++newCount;
                count = newCount;
            }
            return count;
        }

        set => count = value;
    }

    public TValue? this[TKey key]
    {
        // A missing key yields default instead of throwing.
        get => TryGetValue(key, out TValue? value) ? value : default;

        // Setting overwrites an existing pair or inserts a new one; a null key or value throws.
        [param: DisallowNull]
        set => AddOrSet(key!, value!, true);
    }

    public bool ContainsKey(TKey key)
    {
        if (key is null)
            throw new ArgumentNullException(nameof(key));

        // FindEntries returns the entries array of the leaf whose range holds the key, without
        // restructuring the tree.
        PdfArray? entries = FindEntries(key);
        return entries is not null && BinarySearchEntries(entries, key, out _);
    }

    public bool TryGetValue(TKey key, [MaybeNullWhen(false)] out TValue value)
    {
        if (key is null)
            throw new ArgumentNullException(nameof(key));

        PdfArray? entries = FindEntries(key);
        if (entries is not null && BinarySearchEntries(entries, key, out int entryIx))
        {
            // Entries alternate key and value, so the value sits right after the key's slot.
            value = ConvertValue(entries[entryIx + 1].Direct!);
            return true;
        }
        value = default;
        return false;
    }

    private protected sealed override KeyValuePair<TKey, TValue> ConvertItem(PdfBasicObject value) => throw new NotSupportedException();

    private protected sealed override PdfBasicObject ConvertBackItem(KeyValuePair<TKey, TValue> item) => throw new NotSupportedException();

    /// <summary>
    /// Plain values and indirect references are stored as they are. A direct container is stored
    /// through an indirect reference, reusing the one it already has, and a dictionary is first
    /// swapped for its StreamOrSelf.
    /// </summary>
    private PdfBasicObject ConvertBack(TValue value)
    {
        PdfBasicObject? valueObj = ConvertBackValue(value);
        if (valueObj is not null)
        {
            if (valueObj.IsValue || valueObj.IsIndirect)
                return valueObj;
            var valueCont = (PdfBasicContainer)valueObj;
            if (valueCont.ObjectType == PdfBasicObjectType.Dictionary)
                valueCont = ((PdfDictionary)valueCont).StreamOrSelf;
            return valueCont.Indirect ?? PdfIndirectObject.Create(valueCont);
        }
        return PdfBasicObject.Null;
    }

    private protected sealed override KeyValuePair<TKey, TValue> GetItem(int index)
    {
        // Index access is linear: it enumerates from the start to the requested position, and the
        // range check may enumerate once more to count.
        if (index < 0 || index >= CountCore)
            throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));

        int currentIndex = 0;
        using (Enumerator enumerator = GetEnumerator())
        {
            while (enumerator.MoveNext())
            {
                if (currentIndex == index)
                    return enumerator.Current;
                ++currentIndex;
            }
        }
        return default;
    }

    private protected sealed override void SetItem(int index, KeyValuePair<TKey, TValue> item)
    {
        throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
    }

    public void Add(TKey key, TValue value) => AddOrSet(key, value, false);

    private protected override void AddItem(KeyValuePair<TKey, TValue> item) => AddOrSet(item.Key, item.Value, false);

    private protected sealed override void InsertItem(int index, KeyValuePair<TKey, TValue> item)
    {
        // Insert is accepted only at the end position, and even then the pair lands at its key's
        // sorted place, not at index.
        if (index != CountCore)
            throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");

        AddOrSet(item.Key, item.Value, false);
    }

    /// <summary>
    /// The tree is flattened before searching, so entryIx is a slot in the root's single array; on
    /// a miss it is the even insertion slot that keeps keys sorted.
    /// </summary>
    private void AddOrSet(TKey key, TValue value, bool overwriteExisting)
    {
        if (key is null)
            throw new ArgumentNullException(nameof(key));
        VerifyValue(value);

        PdfArray entries = GetOrCreateRootEntries();
        PdfBasicObject valueObj = ConvertBack(value);

        // Example: with keys 1, 5 and 9 stored as six items, adding 7 gives entryIx 4, so 7 and
        // its value go to slots 4 and 5 and key 9 moves to slot 6.
        if (BinarySearchEntries(entries, key, out int entryIx))
        {
            if (overwriteExisting)
                entries[entryIx + 1] = valueObj;
            else
                throw new ArgumentException(Messages.CollectionDuplicateKey(key), nameof(key));
        }
        else
        {
            entries.Insert(entryIx, key);
            entries.Insert(entryIx + 1, valueObj);
            // An unknown count stays unknown and is recomputed on demand.
            if (count >= 0)
                ++CountCore;
        }
        // Overwriting also bumps the version, so open enumerators fail even when only a value
        // changed.
        ++version;
    }

    /// <summary>
    /// Derived trees can override this to add checks; the base rejects only null.
    /// </summary>
    private protected virtual void VerifyValue(TValue value)
    {
        if (value is null)
            throw new ArgumentNullException(nameof(value));
    }

    private protected sealed override void RemoveItem(int index)
    {
        if (index < 0 || index >= CountCore)
            throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));

        // Flattening first makes item position index map to array slot index * 2, in the same
        // order that enumeration uses.
        PdfArray entries = GetOrCreateRootEntries();
        index *= 2;
        // Removing twice at the same slot deletes the key, then the value that shifted into its
        // place.
        entries.RemoveAt(index);
        entries.RemoveAt(index);
        --CountCore;
        ++version;
        // An emptied tree drops the root reference, so an empty collection leaves no dictionary
        // behind.
        if (CountCore == 0)
            dictionaryProvider.Dictionary = null;
    }

    public bool Remove(TKey key)
    {
        // Existence is checked first because RemoveCore expects the key to be present.
        if (TryGetValue(key, out _))
        {
            RemoveCore(key);
            return true;
        }
        return false;
    }

    private protected sealed override bool RemoveElementItem(KeyValuePair<TKey, TValue> item)
    {
        // Removes only when the key is found and the stored value equals item.Value under the
        // default equality comparer.
        if (TryGetValue(item.Key, out TValue? value) && EqualityComparer<TValue>.Default.Equals(item.Value, value))
        {
            RemoveCore(item.Key);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Callers confirm beforehand that the key exists; the count and version are updated without
    /// depending on the search result.
    /// </summary>
    private void RemoveCore(TKey key)
    {
        PdfArray entries = GetOrCreateRootEntries();
        if (BinarySearchEntries(entries, key, out int entryIx))
        {
            entries.RemoveAt(entryIx);
            entries.RemoveAt(entryIx);
        }
        if (count >= 0)
            --CountCore;
        ++version;
        if (CountCore == 0)
            dictionaryProvider.Dictionary = null;
    }

    private protected sealed override void ClearItems()
    {
        // Dropping the root discards the whole structure, and the count is then known to be zero.
        dictionaryProvider.Dictionary = null;
        CountCore = 0;
        ++version;
    }

    private protected sealed override int IndexOfItem(KeyValuePair<TKey, TValue> item)
    {
        if (item.Key is null)
            throw new ArgumentNullException(nameof(item));

        // Linear scan in enumeration order: keys match by the tree's key comparer and values by
        // default equality; the result is -1 when nothing matches.
        IComparer<TKey> keyComparer = PdfTreeNode<TKey>.Comparer;
        EqualityComparer<TValue> valueComparer = EqualityComparer<TValue>.Default;
        int itemIndex = 0;
        foreach (KeyValuePair<TKey, TValue> existingItem in this)
        {
            if (keyComparer.Compare(item.Key, existingItem.Key) == 0 && valueComparer.Equals(item.Value, existingItem.Value))
                return itemIndex;
            ++itemIndex;
        }
        return -1;
    }

    private protected sealed override bool ContainsItem(KeyValuePair<TKey, TValue> item) => TryGetValue(item.Key, out TValue? value)
                                                                                             && EqualityComparer<TValue>.Default.Equals(item.Value, value);

    private protected sealed override void CopyItemsTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex)
    {
        // Checks first that the target array has room for all Count items from arrayIndex on.
        PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
        foreach (KeyValuePair<TKey, TValue> item in this)
            array[arrayIndex++] = item;
    }

    /// <summary>
    /// Returns an enumerator that iterates through all the collection items as defined in the underlying PDF object structure.
    /// </summary>
    /// <returns>An enumerator that iterates through all the collection items as defined in the underlying PDF object structure.</returns>
    public Enumerator GetEnumerator() => new(this);

    private protected sealed override IEnumerator<KeyValuePair<TKey, TValue>> GetItemsEnumerator() => GetEnumerator();

    /// <summary>
    /// Returns the root's key/value array, creating or flattening the tree as needed; afterwards
    /// the root is a single leaf, so every write works on one sorted array.
    /// </summary>
    private PdfArray GetOrCreateRootEntries()
    {
        PdfArray? entries;
        PdfDictionary? rootNode = dictionaryProvider.Dictionary;

        if (rootNode is null)
        {
            // An empty tree gets a new indirect root dictionary with an empty entries array,
            // installed through the provider.
            dictionaryProvider.Dictionary = rootNode = PdfDictionary.CreateIndirect();
            PdfTreeNode<TKey>.SetEntries(rootNode, entries = PdfArray.Create());
        }
        else
        {
            // A root that already holds entries is a leaf and is returned unchanged.
            entries = PdfTreeNode<TKey>.GetEntries(rootNode);
            if (entries is null)
            {
                entries = PdfArray.Create(CountCore);
                List<PdfBasicObject>? tempList = null;

                using PdfTree<TKey, TValue>.LeafNodeEnumerator leafNodeEnumerator = new(PdfTreeNode.GetKids(rootNode));
                while (leafNodeEnumerator.MoveNext())
                {
                    IList<PdfBasicObject> nodeEntries = PdfTreeNode<TKey>.GetEntries(leafNodeEnumerator.Current)!;
                    // When a leaf holds any direct container, its items are copied out and the
                    // leaf array is emptied before they join the root array, so those objects end
                    // up only in the new array. Leaves holding only values and indirect references
                    // are added directly.
                    if (!nodeEntries.All(obj => obj.IsValue || obj.IsIndirect))
                    {
                        // One temporary list is reused across all leaves.
                        if (tempList is null)
                            tempList = new(nodeEntries);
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

                // Kids is removed only after every leaf has been read, which leaves a single-level
                // tree.
                PdfTreeNode.SetKids(rootNode, null);
                PdfTreeNode<TKey>.SetEntries(rootNode, entries);
            }
        }
        return entries;
    }

    /// <summary>
    /// Descends from the root, choosing at each level the child whose Limits span the key. It
    /// returns null for an empty tree, for a key outside every range and for a malformed child.
    /// </summary>
    private PdfArray? FindEntries(TKey key)
    {
        PdfDictionary? leafNode = dictionaryProvider.Dictionary;
        if (leafNode is null)
            return null;

        PdfArray? kids = PdfTreeNode.GetKids(leafNode);
        List<PdfArray>? visitedKids = null;
        while (kids is not null)
        {
            visitedKids ??= new();
            // Each visited Kids array is remembered, and meeting one again ends the search with
            // null, so a cyclic structure cannot loop forever.
            if (visitedKids.Any(visited => ReferenceEquals(visited, kids)))
                return null;
            visitedKids.Add(kids);
            leafNode = BinarySearchKids(kids, key);
            if (leafNode is null)
                return null;
            kids = PdfTreeNode.GetKids(leafNode);
        }
        // For a root without Kids, this is the root's own entries array.
        return PdfTreeNode<TKey>.GetEntries(leafNode);
    }

    /// <summary>
    /// Kids must be sorted by range. The comparison is zero when lowerLimit &lt;= key &lt;=
    /// upperLimit, negative when the whole range lies below the key and positive when it lies
    /// above.
    /// </summary>
    private static PdfDictionary? BinarySearchKids(PdfArray kids, TKey key)
    {
        IComparer<TKey> keyComparer = PdfTreeNode<TKey>.Comparer;

        int min = 0, max = kids.Count - 1;
        while (min <= max)
        {
            // The shift binds after the subtraction, so this is the midpoint computed without
            // adding min and max.
            int mid = min + (max - min >> 1);
            int comparison;

            if (kids[mid].Direct is not PdfDictionary childNode)
                return null;
            PdfArray? limits = PdfTreeNode.GetLimits(childNode);
            if (limits is null || limits.Count < 2 || limits[0].Direct is not TKey lowerLimit || limits[1].Direct is not TKey upperLimit)
                return null;
            // Example: with Limits 3 and 8 and key 5, 3 < 5 leads to comparing 8 with 5, which is
            // positive and becomes a match; with key 10 the result stays negative and the search
            // moves right.
            comparison = keyComparer.Compare(lowerLimit, key);
            if (comparison < 0)
            {
                comparison = keyComparer.Compare(upperLimit, key);
                if (comparison > 0)
                    comparison = 0;
            }

            if (comparison == 0)
                return childNode;
            else if (comparison < 0)
                min = mid + 1;
            else
                max = mid - 1;
        }
        return null;
    }

    /// <summary>
    /// Searches pair positions 0 to Count/2 - 1 and reports the key's array slot as mid * 2; an odd
    /// trailing item is never examined.
    /// </summary>
    private static bool BinarySearchEntries(PdfArray entries, TKey key, out int index)
    {
        IComparer<TKey> keyComparer = PdfTreeNode<TKey>.Comparer;

        int min = 0, max = entries.Count / 2 - 1;
        while (min <= max)
        {
            int mid = min + (max - min >> 1);
            index = mid * 2;

            int comparison = keyComparer.Compare((TKey)entries[index]!, key);
            if (comparison == 0)
                return true;
            else if (comparison < 0)
                min = mid + 1;
            else
                max = mid - 1;
        }
        // On a miss, min is the first pair whose key exceeds the search key. For keys 1, 5, 9 and
        // key 7, the search ends with min 2, so index is 4.
        index = min * 2;
        return false;
    }

    /// <summary>
    /// Enumerates the items of a PDF name tree or number tree collection.
    /// </summary>
    public struct Enumerator : IEnumerator<KeyValuePair<TKey, TValue>>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfTree<TKey, TValue> tree;
        /// <summary>
        /// Snapshot of tree.version; a mismatch makes MoveNext and Reset throw.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int version;
        /// <summary>
        /// Not readonly, so MoveNext advances the stored struct rather than a copy.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private LeafNodeEnumerator leafNodeEnumerator;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray.Enumerator currentLeafNodeEntriesEnumerator;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? currentKey;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? currentValue;

        internal Enumerator(PdfTree<TKey, TValue> tree)
        {
            this.tree = tree;
            version = tree.version;
            leafNodeEnumerator = default;
            currentLeafNodeEntriesEnumerator = default;
            currentKey = null;
            currentValue = null;
            ResetEnumerators();
        }

        /// <inheritdoc />
        public KeyValuePair<TKey, TValue> Current
        {
            // Converts the value on each access, and returns default before the first item or
            // after the last one.
            get => currentKey is { } ? new((TKey)currentKey.Direct!, tree.ConvertValue(currentValue!.Direct!)) : default;
        }

        /// <inheritdoc />
        public bool MoveNext()
        {
            // Reads a key and takes the next item as its value from the current leaf's array. When
            // that array runs out it moves to the next leaf, and it returns false once no leaf
            // remains.
            if (version == tree.version)
            {
                while (true)
                {
                    if (currentLeafNodeEntriesEnumerator.MoveNext())
                    {
                        currentKey = currentLeafNodeEntriesEnumerator.Current;
                        bool hasValue = currentLeafNodeEntriesEnumerator.MoveNext();
                        // An entries array of odd length leaves its last key without a value; in
                        // release builds currentValue is then null.
                        Debug.Assert(hasValue);
                        currentValue = hasValue ? currentLeafNodeEntriesEnumerator.Current : null;
                        return true;
                    }
                    if (!leafNodeEnumerator.MoveNext())
                        break;
                    currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(leafNodeEnumerator.Current)!.GetEnumerator();
                }
            }
            else
                throw new InvalidOperationException("The collection was modified after the enumerator was created.");

            // Clearing the pair makes Current return default after the end.
            currentKey = null;
            currentValue = null;
            return false;
        }

        /// <inheritdoc />
        public void Dispose() { }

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

        private void ResetEnumerators()
        {
            // A null root enumerates nothing, and a root without Kids is enumerated as the only
            // leaf. Otherwise the first leaf is loaded up front, so MoveNext starts by reading its
            // entries.
            PdfDictionary? rootNode = tree.dictionaryProvider.Dictionary;
            if (rootNode is null)
            {
                leafNodeEnumerator = default;
                currentLeafNodeEntriesEnumerator = PdfArray.EmptyReadOnly.GetEnumerator();
                return;
            }

            PdfArray? kids = PdfTreeNode.GetKids(rootNode);
            leafNodeEnumerator = new(kids);
            if (kids is null)
                currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(rootNode)!.GetEnumerator();
            else if (leafNodeEnumerator.MoveNext())
                currentLeafNodeEntriesEnumerator = PdfTreeNode<TKey>.GetEntries(leafNodeEnumerator.Current)!.GetEnumerator();
            else
                currentLeafNodeEntriesEnumerator = PdfArray.EmptyReadOnly.GetEnumerator();
        }
    }

    /// <summary>
    /// Depth-first walk that yields each node without Kids, in left-to-right order. The
    /// IntermediateNode chain is the stack of Kids arrays being walked, each with its own position.
    /// </summary>
    private struct LeafNodeEnumerator : IEnumerator<PdfDictionary>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray? rootKids;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IntermediateNode? intermediateNode;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary? current;

        internal LeafNodeEnumerator(PdfArray? rootKids)
        {
            this.rootKids = rootKids;
            intermediateNode = this.rootKids is null ? null : new(null, this.rootKids.GetEnumerator()) { kids = this.rootKids };
            current = null;
        }

        public PdfDictionary Current => current!;

        public bool MoveNext()
        {
            while (intermediateNode is { })
            {
                while (intermediateNode.kidsEnumerator.MoveNext())
                {
                    // Kids items are expected to be indirect references to dictionaries; the casts
                    // throw for anything else.
                    PdfDictionary node = (PdfDictionary)((PdfIndirectObject)intermediateNode.kidsEnumerator.Current!).Value!;
                    PdfArray? nodeKids = PdfTreeNode.GetKids(node);
                    if (nodeKids is null)
                    {
                        current = node;
                        return true;
                    }
                    // A Kids array already on the current path would lead back up the tree, so
                    // that child is skipped to stop cycles.
                    if (IsOnPath(intermediateNode, nodeKids))
                        continue;
                    // Descends: the child's Kids become the new top of the stack, and the inner
                    // loop continues inside it.
                    intermediateNode = new(intermediateNode, nodeKids.GetEnumerator()) { kids = nodeKids };
                }
                // This level is exhausted, so the walk pops to the parent and resumes after the
                // child it descended into.
                intermediateNode = intermediateNode.previous;
            }
            current = null;
            return false;
        }

        public void Dispose() { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IEnumerator.Current => current!;

        void IEnumerator.Reset()
        {
            intermediateNode = rootKids is null ? null : new(null, rootKids.GetEnumerator()) { kids = rootKids };
            current = null;
        }

        /// <summary>
        /// Compares the arrays by reference along the chain from the current level up to the root
        /// level.
        /// </summary>
        private static bool IsOnPath(IntermediateNode? node, PdfArray kids)
        {
            for (; node is { }; node = node.previous)
                if (ReferenceEquals(node.kids, kids))
                    return true;
            return false;
        }

        /// <summary>
        /// A class, so the kidsEnumerator struct in its field is advanced in place through the
        /// reference; kids is kept for the identity checks in IsOnPath.
        /// </summary>
        private sealed class IntermediateNode
        {
            internal readonly IntermediateNode? previous;
            internal PdfArray.Enumerator kidsEnumerator;
            internal PdfArray? kids;

            internal IntermediateNode(IntermediateNode? previous, PdfArray.Enumerator kidsEnumerator)
            {
                this.previous = previous;
                this.kidsEnumerator = kidsEnumerator;
            }
        }
    }
}
