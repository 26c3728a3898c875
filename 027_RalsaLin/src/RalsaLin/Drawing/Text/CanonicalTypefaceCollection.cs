/*
 * Holds the typefaces of one font family as a list and keeps each member's FontFamily pointing at
 * that family: items are attached on insert and detached (set to null) on removal, and only
 * detached typefaces whose axes are not already present may be added. Lookups by axes, by face
 * name and for the normal face build on FindClosest and FindIndex. Once the family's Id is
 * resolved, these switch to a binary search, so the items are then expected to be ordered by axes.
 * The cached normal typeface is cleared on every change, while the default composite typeface is
 * built once and kept.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using RalsaLin.Collections;
using static RalsaLin.Collections.ListExtensions;

namespace RalsaLin.Drawing.Text
{
    [SuppressMessage("Performance", "CA1815:Override equals and operator equals on value types", Justification = "Reviewed.")]
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView<CanonicalTypeface>))]
    internal sealed class CanonicalTypefaceCollection : IList<CanonicalTypeface>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CanonicalFontFamily fontFamily;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<CanonicalTypeface> items;

        /// <summary>
        /// Cache for Normal; every attach and detach clears it, so it is recomputed after any
        /// change to the list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalTypeface? normal;

        /// <summary>
        /// Fallback typeface for a composite family with no closer match, created lazily and kept
        /// across list changes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalTypeface? @default;
        #endregion

        #region Constructor

        /// <summary>
        /// Takes the list as given, without copying or validating it, and points each item at this
        /// family, replacing whatever family the item had.
        /// </summary>
        internal CanonicalTypefaceCollection(CanonicalFontFamily fontFamily, IList<CanonicalTypeface> items)
        {
            this.fontFamily = fontFamily;
            this.items = items;

            for (int i = 0; i < this.items.Count; i++)
            {
                this.items[i].SetFontFamily(this.fontFamily);
            }
        }

        #endregion

        #region IList

        /// <summary>
        /// Once the family Id is resolved the collection is fixed, which also makes FindIndex and
        /// FindClosest use a binary search.
        /// </summary>
        public bool IsReadOnly => this.fontFamily.Id.IsResolved;

        [Obfuscation]
        public int Count => this.items.Count;

        public CanonicalTypeface this[int index] {
            get => this.items[index];

            // Passing the current index to VerifyItem lets the replacement share axes with the
            // item it replaces; the old item is detached before the new one is stored.
            set {
                VerifyChangeable();
                VerifyItem(value, index);
                DetachItem(this.items[index]);
                this.items[index] = value;
                AttachItem(value);
            }
        }

        /// <summary>
        /// Membership is judged only by the item's family, without scanning the list.
        /// </summary>
        public bool Contains(CanonicalTypeface item) => item?.FontFamily == this.fontFamily;

        public int IndexOf(CanonicalTypeface item) => Contains(item) ? FindIndex(item.Axes) : -1;

        public void Insert(int index, CanonicalTypeface item)
        {
            VerifyChangeable();
            VerifyItem(item, -1);
            this.items.Insert(index, item);
            AttachItem(item);
        }

        public void Add(CanonicalTypeface item) => Insert(Count, item);

        public void RemoveAt(int index)
        {
            VerifyChangeable();
            DetachItem(this.items[index]);
            this.items.RemoveAt(index);
        }

        public bool Remove(CanonicalTypeface item)
        {
            int index = IndexOf(item);
            if (index >= 0)
            {
                RemoveAt(index);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Each item is detached before the list is cleared, so no removed typeface keeps a
        /// reference to this family.
        /// </summary>
        public void Clear()
        {
            VerifyChangeable();

            for (int index = 0; index < this.items.Count; index++)
            {
                DetachItem(this.items[index]);
            }

            this.items.Clear();
        }

        public void CopyTo(CanonicalTypeface[] array, int index) => this.items.CopyTo(array, index);

        public IEnumerator<CanonicalTypeface> GetEnumerator() => this.items.GetEnumerator();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalTypeface Default {
            get {
                // Built only on first use; a non-composite family has no default and throws here
                // instead.
                if (this.@default is not CanonicalTypeface def)
                {
                    if (!this.fontFamily.IsComposite)
                    {
                        throw new InvalidOperationException();
                    }

                    def = this.@default = CreateDefaultCompositeTypeface(this.fontFamily);
                }

                return def;
            }
        }

        internal CanonicalTypeface Normal {
            get {
                if (this.normal is null)
                {
                    // When FindClosest borrows from a family whose maps can still change, the
                    // answer is returned without caching it.
                    CanonicalTypeface? closest = FindClosest(TypefaceAxes.Normal, out bool canBeCached);
                    if (!canBeCached)
                        return closest!;
                    // An empty composite family with no borrowed match falls back to the default
                    // typeface.
                    this.normal = closest ?? Default;
                }

                return this.normal;
            }
        }

        internal CanonicalTypeface? this[string faceName] {
            [SuppressMessage("Performance", "CA1864:Prevent the argument of type 'string' from being constructed twice", Justification = "Reviewed.")]
            get {
                // Matching ignores case by comparing invariant upper-case forms.
                faceName = faceName.ToUpperInvariant();

                foreach (CanonicalTypeface face in this)
                {
                    if (face.AdjustedFaceNames is IEnumerable<KeyValuePair<System.Globalization.CultureInfo, string>> adjustedFaceNames)
                    {
                        foreach (KeyValuePair<System.Globalization.CultureInfo, string> pair in adjustedFaceNames)
                        {
                            if (faceName == pair.Value.ToUpperInvariant())
                            {
                                return face;
                            }
                        }
                    }
                }

                // When two faces share a name, the first one found keeps the entry, so earlier
                // faces in the list win.
                var adjustedNames = new Dictionary<string, CanonicalTypeface>();
                foreach (CanonicalTypeface face in this)
                {
                    if (face.AdjustedFaceNames is IEnumerable<KeyValuePair<System.Globalization.CultureInfo, string>> adjustedFaceNames)
                    {
                        foreach (KeyValuePair<System.Globalization.CultureInfo, string> pair in adjustedFaceNames)
                        {
                            var s = pair.Value.ToUpperInvariant();
                            if (!adjustedNames.ContainsKey(s))
                            {
                                adjustedNames.Add(s, face);
                            }
                        }
                    }
                }

                // Drops trailing words one at a time and tries each prefix: "BOLD ITALIC NARROW"
                // tries "BOLD ITALIC", then "BOLD". The loop ends when no space remains or the
                // only space left is at position zero.
                for (int index = faceName.LastIndexOf(' '); index > 0; index = faceName.LastIndexOf(' '))
                {
                    faceName = faceName.Substring(0, index);
                    if (adjustedNames.TryGetValue(faceName, out CanonicalTypeface? canonicalTypeface))
                    {
                        return canonicalTypeface;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Normal axes go through the cached Normal; any other axes are searched on every call.
        /// </summary>
        internal CanonicalTypeface? this[TypefaceAxes typefaceAxes]
            => typefaceAxes.IsNormal ? Normal : FindClosest(typefaceAxes, out _);
        #endregion

        #region Methods

        private static CanonicalCompositeTypeface CreateDefaultCompositeTypeface(CanonicalFontFamily fontFamily)
        {
            // Fixed metrics with normal axes, no device font name and empty character metrics; the
            // family is set directly because this typeface is never added to the list.
            var typeface = new CanonicalCompositeTypeface(TypefaceAxes.Normal, 1d, 0.671875, -0.15625, 0.078125, 0.3125, 0.078125, null, CharacterMetricsDictionary.Empty, null);
            ((CanonicalTypeface)typeface).SetFontFamily(fontFamily);

            return typeface;
        }

        private CanonicalTypeface? FindClosest(TypefaceAxes typefaceAxes, out bool canBeCached)
        {
            canBeCached = true;
            // An exact hit from the binary search returns at once; on a miss the linear scan below
            // still runs.
            if (this.IsReadOnly && BinarySearch(this.items, typefaceAxes, out int index))
                return this.items[index];

            if (this.items.Count > 0)
            {
                CanonicalTypeface closest = this.items[0];
                TypefaceAxes.FontAttributeVector canonicalVector = typefaceAxes.Vector;
                TypefaceAxes.FontAttributeVector closestVector = closest.Axes.Vector;
                // Starts from the first item and replaces it only with a strictly better match per
                // IsBetterMatchThan, so on ties the earlier item wins.
                for (int i = 1; i < this.items.Count; i++)
                {
                    CanonicalTypeface face = this.items[i];
                    TypefaceAxes.FontAttributeVector faceVector = face.Axes.Vector;
                    if (faceVector.IsBetterMatchThan(closestVector, canonicalVector))
                    {
                        closest = face;
                        closestVector = faceVector;
                    }
                }

                return closest;
            }
            else if (this.fontFamily is CanonicalCompositeFontFamily canonicalCompositeFontFamily
                && canonicalCompositeFontFamily.FamilyMaps.Count == 1 && canonicalCompositeFontFamily.FamilyMaps[0].IsSimple)
            {
                // With no typefaces of its own, a composite family that maps to a single simple
                // family borrows that family's match; the result is cacheable only if the family
                // maps are read-only.
                canBeCached = canonicalCompositeFontFamily.FamilyMaps.IsReadOnly;
                return canonicalCompositeFontFamily.FirstFontFamily.Typefaces[typefaceAxes];
            }

            return null;
        }

        internal int FindIndex(TypefaceAxes typefaceAxes)
        {
            // While the collection is editable its order is not guaranteed, so the list is scanned
            // for an exact axes match.
            if (!this.IsReadOnly)
            {
                for (int i = 0; i < this.items.Count; i++)
                {
                    if (this.items[i].Axes.Equals(typefaceAxes))
                        return i;
                }

                return -1;
            }
            else
                return BinarySearch(this.items, typefaceAxes, out int index) ? index : -1;
        }

        /// <summary>
        /// Binary search of items ordered by axes; on a miss the index is where the axes would go.
        /// </summary>
        private static bool BinarySearch(IList<CanonicalTypeface> items, TypefaceAxes typefaceAxes, out int index)
        {
            int low = 0, high = items.Count - 1;
            while (low <= high)
            {
                // Written this way so that low + high cannot overflow.
                int middle = low + ((high - low) >> 1);
                int comparison = items[middle].Axes.CompareTo(typefaceAxes);
                if (comparison == 0)
                {
                    index = middle;
                    return true;
                }
                if (comparison < 0)
                    low = middle + 1;
                else
                    high = middle - 1;
            }
            // Worked example: for ordered axes [A, C, E] and target D, middle 1 (C < D) sets low
            // to 2, then middle 2 (E > D) sets high to 1, so the miss reports index 2.
            index = low;
            return false;
        }

        private void VerifyChangeable() => this.fontFamily.VerifyChangeable();

        /// <summary>
        /// Requires a non-null typeface that belongs to no family and whose axes are absent from
        /// the list, except at allowedIndex; passing -1 permits no exception.
        /// </summary>
        private void VerifyItem(CanonicalTypeface value, int allowedIndex)
        {
            if (value is null)
            {
                throw new ArgumentNullException();
            }

            if (!(value.FontFamily is null))
            {
                throw new ArgumentException();
            }

            int i = FindIndex(value.Axes);
            if (i >= 0 && i != allowedIndex)
            {
                throw new ArgumentException(@"A FontFamily cannot have more than one FamilyTypeface with the same Style, Weight, and Stretch.");
            }
        }

        private void DetachItem(CanonicalTypeface value)
        {
            // Clearing the back-reference makes the typeface acceptable to VerifyItem again, so it
            // can be added to a list later.
            value.SetFontFamily(null!);
            this.normal = null;
        }

        private void AttachItem(CanonicalTypeface value)
        {
            value.SetFontFamily(this.fontFamily);
            this.normal = null;
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        internal void ResetWpf()
        {
            for (int i = 0; i < this.items.Count; i++)
                this.items[i].ResetWpf();

            // The default typeface is not in the list, so it is reset separately.
            this.@default?.ResetWpf();
        }

        #endregion
    }
}
