/*
 * Holds the ordered font family maps of one composite font family and finds, per language, which
 * map applies to a character. Each map in the collection has this collection as its parent, and
 * membership is judged by that link, so inserts, replacements and removals set or clear it.
 * Lookups run in two steps. GetFamilyMapsOfLanguage returns arrays of start/end index pairs over
 * the list, built lazily and cached per language, and GetFamilyMapOfChar scans those spans for the
 * first map whose range holds the character. Each structural change calls Invalidate, so the
 * cached spans are rebuilt on next use.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Drawing.Text
{

    /// <summary>
    /// Collection that represents font mapping
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(Collections.CollectionDebugView<FontFamilyMap>))]
    internal sealed class FontFamilyMapCollection :
                            IList<FontFamilyMap>,
                            IList
    {
        /// <summary>
        /// Owning font family; when null the collection is read-only and every mutator throws
        /// NotSupportedException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly CanonicalCompositeFontFamily FontFamily;

        /// <summary>
        /// Backing list in the given order; the cached span arrays store indices into it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<FontFamilyMap> items;

        /// <summary>
        /// Lazily built cache from each distinct non-null map language to its index pairs;
        /// Invalidate clears it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<Language, ushort[]> itemRangesByLanguage;

        /// <summary>
        /// Lazily built index pairs for a null language, returned when no language lookup succeeds;
        /// Invalidate clears it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ushort[] defaultItemRanges;

        internal FontFamilyMapCollection(CanonicalCompositeFontFamily fontFamily, List<FontFamilyMap> items)
        {
            FontFamily = fontFamily;
            // The given list is kept by reference rather than copied.
            this.items = items;
            for (int i = 0; i < this.items.Count; i++)
            {
                // Claims each initial map so Contains and IndexOf, which test the parent link,
                // treat it as a member.
                this.items[i].SetParent(this);
            }
        }

        #region IList<FontFamilyMap>

        /// <summary>
        /// The collection is ReadOnly if it has no font family or the font family is resolved.
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                return (FontFamily == null || FontFamily.Id.IsResolved);
            }
        }

        [Obfuscation]
        public int Count
        {
            get
            {
                return items.Count;
            }
        }

        public FontFamilyMap this[int index]
        {
            get
            {
                return items[index];
            }

            set
            {
                VerifyChangeable();
                VerifyItem(value);

                // The old map is detached so it can be added elsewhere later, since VerifyItem
                // rejects any map that already has a parent.
                FontFamilyMap oldFamilyMap = items[index];
                oldFamilyMap.SetParent(null);

                items[index] = value;
                value.SetParent(this);

                // The cached spans depend only on which language sits at each index, so they stay
                // valid when the new map has the same Language reference. Lookups read items[j]
                // live, so the new map's own range is still used.
                if (!ReferenceEquals(value.Language, oldFamilyMap.Language))
                {
                    Invalidate();
                }
            }
        }

        public bool Contains(FontFamilyMap item)
        {
            // Membership is a parent check rather than a search, so it takes constant time; a null
            // item yields false.
            return (item?.Parent == this);
        }

        public int IndexOf(FontFamilyMap item)
        {
            // Skips the linear list search for maps that belong to another collection or to none.
            if (!Contains(item))
            {
                return -1;
            }

            return items.IndexOf(item);
        }

        public void Insert(int index, FontFamilyMap item)
        {
            VerifyChangeable();
            VerifyItem(item);

            // Keeps every index, including an exclusive end index equal to Count, within ushort
            // range for the span arrays; for example, with 65534 maps already present the insert
            // throws.
            if ((items.Count + 1) >= UInt16.MaxValue)
            {
                throw new InvalidOperationException("The FontFamily cannot hold any more FamilyMaps.");
            }

            items.Insert(index, item);
            item.SetParent(this);
            Invalidate();
        }

        public void Add(FontFamilyMap item)
        {
            // Appending is an insert at the current end, so it shares all checks and the cache
            // reset.
            Insert(Count, item);
        }

        public void RemoveAt(int index)
        {
            VerifyChangeable();

            // Detaching before removal lets the removed map join another collection.
            this.items[index].SetParent(null);
            this.items.RemoveAt(index);
            Invalidate();
        }

        public bool Remove(FontFamilyMap item)
        {
            // IndexOf returns -1 for maps not parented here, so removing a foreign or null map
            // returns false and changes nothing.
            int index = IndexOf(item);
            if (index >= 0)
            {
                this.RemoveAt(index);
                return true;
            }
            else
            {
                return false;
            }
        }

        public void Clear()
        {
            VerifyChangeable();

            // Every map is detached first, so none keeps a stale parent link once the list is
            // emptied.
            for (int i = 0; i < items.Count; i++)
            {
                items[i].SetParent(null);
            }

            items.Clear();
            Invalidate();
        }

        public void CopyTo(FontFamilyMap[] array, int index)
        {
            items.CopyTo(array, index);
        }

        public IEnumerator<FontFamilyMap> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        #endregion

        /// <summary>
        /// Drops both cached span tables; the next GetFamilyMapsOfLanguage call rebuilds whichever
        /// one it needs.
        /// </summary>
        internal void Invalidate()
        {
            itemRangesByLanguage = null;
            defaultItemRanges = null;
        }

        /// <summary>
        /// Returns the index pairs for the first of language's MatchingLanguages that has an entry,
        /// tried in listed order. A null language, an entry with an empty IETF tag, or no hit falls
        /// back to the pairs built for a null language. The returned array is the cached instance,
        /// reused until Invalidate.
        /// </summary>
        internal ushort[] GetFamilyMapsOfLanguage(Language language)
        {
            if (language != null)
            {
                // Creates a dictionary of language to FamilyMap index Ranges if one has not be created yet.
                // Note that indices is a 0 based index.
                if (itemRangesByLanguage == null)
                {
                    itemRangesByLanguage = CreateFamilyMapRanges(this.items);
                }

                foreach (Language l in language.MatchingLanguages)
                {
                    // An empty tag ends the search, so later entries in MatchingLanguages are not
                    // tried.
                    if (l.IetfLanguageTag.Length == 0)
                    {
                        // No match
                        break;
                    }

                    if (itemRangesByLanguage.TryGetValue(l, out ushort[] ranges))
                    {
                        return ranges;
                    }
                }
            }

            // Creates the defaultItemRanges if this has not been done yet.
            // Note that indices is a 0 based index.
            if (defaultItemRanges == null)
            {
                defaultItemRanges = CreateFamilyMapRanges(this.items, null);
            }

            return defaultItemRanges;
        }

        //
        // Gets the first family map whose range holds the given character, searching
        // the given pairs of start (inclusive) and end (exclusive) family map indices.
        //
        internal FontFamilyMap GetFamilyMapOfChar(ushort[] familyMapRanges, int ch)
        {
            // Pairs are walked in order, each span from start up to but not including end. With
            // pairs {0,2,3,4}, items 0, 1 and 3 are tested, and the first whose InRange accepts ch
            // wins; null means none did.
            for (int i = 0; i < familyMapRanges.Length; i+= 2)
            {
                ushort start = familyMapRanges[i];
                int end = familyMapRanges[i + 1];

                for (int j= start; j < end; j++)
                {
                    FontFamilyMap fm = items[j];
                    if (fm.InRange(ch))
                    {
                        return fm;
                    }
                }
            }

            return null;
        }

        // Creates a ushort array containing ranges of indices of FamilyMaps.
        // Ranges are 2 element spans where the 1st element is the start index
        // of a run of matching FamilyMaps and the 2nd element is its end index.
        private static ushort[] CreateFamilyMapRanges(List<FontFamilyMap> familyMaps, Language language)
        {
            // The range data needs to be short, we initalize the count to 3x2 to allow three ranges to be stored
            // in the initial allocation.
            List<ushort> familyMapRanges = new(3 * 2);

            // Each maximal run of consecutive matching maps yields one pair. If maps 0, 1 and 3
            // match and map 2 does not, the result is {0,2,3,4}; with no match it is an empty
            // array.
            for (int familyMapIndex = 0; familyMapIndex < familyMaps.Count; familyMapIndex++)
            {
                if (FontFamilyMap.MatchLanguage(familyMaps[familyMapIndex].Language, language))
                {
                    // Position for current LanguageRange
                    familyMapRanges.Add((ushort)familyMapIndex);

                    // Since we know the first one matches already, position the index to the
                    // next item we will test.
                    familyMapIndex++;
                    // Advances to the first non-matching index or to Count, which becomes the
                    // exclusive end. The outer increment then skips that index, which did not
                    // match.
                    for (; familyMapIndex < familyMaps.Count
                        && FontFamilyMap.MatchLanguage(
                            familyMaps[familyMapIndex].Language,
                            language);
                        familyMapIndex++);

                    // Position for current LanguageRange
                    familyMapRanges.Add((ushort)familyMapIndex);
                }
            }

            return familyMapRanges.ToArray();
        }

        // Creates a dictionary of language to FamilyMap spans
        private static Dictionary<Language, ushort[]> CreateFamilyMapRanges(List<FontFamilyMap> familyMaps)
        {
            // One entry is built per distinct non-null language found on the maps, each by a full
            // pass over the list, so only those languages can be found as keys.
            Dictionary<Language, ushort[]> result = new();
            for (int familyMapIndex = 0; familyMapIndex < familyMaps.Count; familyMapIndex++)
            {
                Language language = familyMaps[familyMapIndex].Language;

                if (language != null && !result.ContainsKey(language))
                {
                    // Create of look up for char run according to language.
                    result.Add(language, CreateFamilyMapRanges(familyMaps, language));
                }
            }

            return result;
        }

        internal void VerifyChangeable()
        {
            // Reached by the static Empty instance and any other collection built without a
            // family.
            if (FontFamily == null)
            {
                throw new System.NotSupportedException("The object is marked 'Read Only'.");
            }

            // Otherwise the owning family decides, so mutability follows its state.
            FontFamily.VerifyChangeable();
        }

        internal static void VerifyItem(FontFamilyMap value)
        {
            if (value == null)
            {
                throw new ArgumentNullException();
            }

            if (string.IsNullOrEmpty(value.Target))
            {
                throw new ArgumentException("Cannot add FamilyMap because Target property is not set.");
            }

            // A map may belong to only one collection at a time; Remove or a replacing setter must
            // detach it first.
            if (value.Parent != null)
            {
                throw new ArgumentException();
            }
        }

        #region IList

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection.IsSynchronized
        {
            get
            {
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IList.IsFixedSize
        {
            get
            {
                // Fixed size exactly when read-only, since any change must first pass
                // VerifyChangeable.
                return IsReadOnly;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object ICollection.SyncRoot
        {
            get
            {
                return null;
            }
        }

        object IList.this[int index]
        {
            get
            {
                return this[index];
            }

            set
            {
                // The cast lets null through to VerifyItem, which throws ArgumentNullException,
                // while an object of another type throws InvalidCastException.
                this[index] = (FontFamilyMap)value;
            }
        }

        bool IList.Contains(object value)
        {
            // Non-map objects, null included, are reported absent rather than cast.
            return (value is FontFamilyMap familyMap) && Contains(familyMap);
        }

        int IList.IndexOf(object value)
        {
            return (value is FontFamilyMap familyMap) ? IndexOf(familyMap) : -1;
        }

        void IList.Insert(int index, object value)
        {
            Insert(index, (FontFamilyMap)value);
        }

        int IList.Add(object value)
        {
            Add((FontFamilyMap)value);
            // Add always appends, so the new map's index is Count - 1.
            return Count - 1;
        }

        void IList.Remove(object value)
        {
            // An object of another type fails the cast; null passes and Remove ignores it.
            Remove((FontFamilyMap)value);
        }

        void ICollection.CopyTo(Array array, int index)
        {
            ((ICollection)items).CopyTo(array, index);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly FontFamilyMapCollection Empty = new(null, new List<FontFamilyMap>());
    }
}
