/*
 * Represents the portfolio's sort order as a list of levels, each a portfolio field key with a
 * direction, and keeps it in step with the portfolio dictionary's Sort entry. That entry holds
 * keys in S and directions in A, each as either a single value or an array. Sync reads them into
 * two working arrays, s for keys and a for directions, where a may be shorter than s and any
 * missing direction means ascending. Each mutation edits s and a together, then SyncBack writes
 * the most compact form back and drops Sort when no level remains.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Portfolios
{
    /// <summary>
    /// One sort level, made of a field key plus its direction. Two levels are equal when both key
    /// and direction match, and two null keys count as equal.
    /// </summary>
    internal readonly struct PdfPortfolioSortLevel : IEquatable<PdfPortfolioSortLevel>
    {
        public PdfName FieldKey { get; }

        public bool Ascending { get; }

        public PdfPortfolioSortLevel(PdfName fieldKey, bool ascending = true)
        {
            FieldKey = fieldKey;
            Ascending = ascending;
        }

        public bool Equals(PdfPortfolioSortLevel other)
        {
            return (FieldKey?.Equals(other.FieldKey) ?? other.FieldKey == null) && Ascending.Equals(other.Ascending);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfPortfolioSortLevel other))
            {
                return false;
            }

            return Equals(other);
        }

        public override int GetHashCode()
        {
            // A null key contributes 0 to the hash, which is consistent with Equals treating two
            // null keys as equal.
            return HashCode.Combine((FieldKey?.GetHashCode()).GetValueOrDefault(), Ascending.GetHashCode());
        }

        public override string ToString()
        {
            return (Ascending ? "Ascending" : "Descending") + " by " + FieldKey;
        }


        public static bool operator ==(PdfPortfolioSortLevel first, PdfPortfolioSortLevel second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfPortfolioSortLevel first, PdfPortfolioSortLevel second)
        {
            return !(first == second);
        }
    }

    internal sealed class PdfPortfolioSortLevelCollection : PdfCollection<PdfPortfolioSortLevel>
    {
        /// <summary>
        /// Describe the Sort entry of the portfolio dictionary and its S and A entries. S is marked
        /// required inside Sort and A optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SortEntryInfo = new PdfDictionaryEntryInfo("Sort", PdfValueTypes.Dictionary, 379, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SEntryInfo = new PdfDictionaryEntryInfo("S", PdfValueTypes.Name | PdfValueTypes.Array, 381, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo("A", PdfValueTypes.Boolean | PdfValueTypes.Array, 381, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfPortfolio portfolio;

        /// <summary>
        /// Field keys in sort order. When S is an array, this is the document's own array object,
        /// so edits apply to it in place.
        /// </summary>
        private PdfArray s;
        /// <summary>
        /// Direction flags aligned by index with s. Any index at or beyond its length reads as
        /// ascending, and Sync and the helpers below trim trailing true values from it.
        /// </summary>
        private PdfArray a;

        internal PdfPortfolioSortLevelCollection(PdfPortfolio portfolio)
            : base(null)
        {
            this.portfolio = portfolio;
            // Loads s and a from the dictionary straight away. Every path through Sync assigns
            // both, and the other members read them directly.
            Sync();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary Sort
        {
            get => (PdfDictionary) portfolio.Dictionary[SortEntryInfo];
            set => portfolio.Dictionary[SortEntryInfo] = value;
        }


        #region Properties

        internal override PdfBasicCollection Source => s;

        internal override PdfArray Items => s;

        #endregion


        /// <summary>
        /// Removes the first level whose key matches, whatever its direction, and reports whether
        /// one was found. Comparing through Direct resolves an indirect key first.
        /// </summary>
        internal bool Remove(PdfName fieldKey)
        {
            for (var i = 0; i < s.Count; i++)
            {
                if (s[i].Direct.Equals(fieldKey))
                {
                    RemoveItem(i);
                    return true;
                }
            }

            return false;
        }

        private protected override PdfPortfolioSortLevel ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfPortfolioSortLevel item)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// The key comes from s and the direction from a, defaulting to ascending past a's end.
        /// </summary>
        private protected override PdfPortfolioSortLevel GetItem(int index)
        {
            return new PdfPortfolioSortLevel((PdfName)s[index], AscendingGetItem(index));
        }

        /// <summary>
        /// A level may only name a key already present in portfolio.Fields. The key and the
        /// direction are written at the same index, and the result is pushed back to the
        /// dictionary.
        /// </summary>
        private protected override void SetItem(int index, PdfPortfolioSortLevel item)
        {
            if (!portfolio.Fields.Contains(item.FieldKey))
            {
                throw new ArgumentException(
                    Messages.Format("The '{0}' PdfPortfolioField key is not in the PDF portfolio.",
                                    item.FieldKey), nameof(item));
            }

            s[index] = item.FieldKey;
            AscendingSetItem(index, item.Ascending);
            SyncBack();
        }

        /// <summary>
        /// Validates the key like SetItem, then inserts into s and a at the same index, so later
        /// directions shift together with their keys.
        /// </summary>
        private protected override void InsertItem(int index, PdfPortfolioSortLevel item)
        {
            if (!portfolio.Fields.Contains(item.FieldKey))
            {
                throw new ArgumentException(
                    Messages.Format("The '{0}' PdfPortfolioField key is not in the PDF portfolio.",
                                    item.FieldKey), nameof(item));
            }

            s.Insert(index, item.FieldKey);
            AscendingInsertItem(index, item.Ascending);
            SyncBack();
        }

        private protected override void RemoveItem(int index)
        {
            // Removing from s and a at the same index keeps the remaining flags aligned with their
            // keys.
            s.RemoveAt(index);
            AscendingRemoveItem(index);
            SyncBack();
        }

        private protected override void ClearItems()
        {
            // With s empty, SyncBack removes the Sort entry from the portfolio.
            s.Clear();
            a.Clear();
            SyncBack();
        }

        /// <summary>
        /// A level matches only when both key and direction match, so Contains for a key sorted the
        /// other way returns false.
        /// </summary>
        private protected override int IndexOfItem(PdfPortfolioSortLevel item)
        {
            for (var i = 0; i < s.Count; i++)
            {
                if (s[i].Equals(item.FieldKey) && AscendingGetItem(i) == item.Ascending)
                {
                    return i;
                }
            }

            return -1;
        }

        private protected override bool ContainsItem(PdfPortfolioSortLevel item)
        {
            return IndexOfItem(item) >= 0;
        }

        private protected override void CopyItemsTo(PdfPortfolioSortLevel[] array, int arrayIndex)
        {
            PdfCollection.VerifyCopyToArray(array, arrayIndex, s.Count);
            for (var i = 0; i < s.Count; i++)
            {
                array[arrayIndex + i] = new PdfPortfolioSortLevel((PdfName)s[i].Direct, AscendingGetItem(i));
            }
        }

        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        private protected override IEnumerator<PdfPortfolioSortLevel> GetItemsEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Rebuilds s and a from the current Sort entry. A missing Sort yields two new empty
        /// arrays. In S, a single name is wrapped in a new one-element array, an array is used as
        /// it is, and any other value gives an empty list.
        /// </summary>
        private void Sync()
        {
            var sort = Sort;
            if (sort == null)
            {
                s = PdfArray.Create();
                a = PdfArray.Create();
                return;
            }

            var sBasicObject = sort[SEntryInfo];
            switch (sBasicObject.ObjectType)
            {
                case PdfBasicObjectType.Name:
                {
                    s = PdfArray.Create(1);
                    s.Add(sBasicObject);

                    break;
                }
                case PdfBasicObjectType.Array:
                {
                    s = (PdfArray) sBasicObject;

                    break;
                }
                default:
                {
                    s = PdfArray.Create();

                    break;
                }
            }

            // A missing A means every level is ascending, so a stays empty.
            var aBasicObject = sort[AEntryInfo];
            if (aBasicObject == null)
            {
                a = PdfArray.Create();

                return;
            }

            switch (aBasicObject.ObjectType)
            {
                case PdfBasicObjectType.Boolean:
                {
                    // I don't need to sync it back since its value is the same
                    a = PdfArray.Create(1);
                    // Only a false value is stored. A lone true is represented by the empty array.
                    if (ReferenceEquals(aBasicObject, PdfBoolean.False))
                    {
                        a.Add(aBasicObject);
                    }

                    break;
                }
                case PdfBasicObjectType.Array:
                {
                    a = (PdfArray) aBasicObject;

                    // limit the collection to be of the same length
                    if (a.Count > s.Count)
                    {
                        // Cloned so that the trimming does not change the A array in the document.
                        // SyncBack writes the trimmed copy on the next mutation.
                        a = a.Clone(true);

                        while (a.Count > s.Count)
                        {
                            a.RemoveAt(a.Count - 1);
                        }
                    }

                    // remove trailing `true`s
                    if (a.Count > 0 && ReferenceEquals(a[a.Count - 1].Direct, PdfBoolean.True))
                    {
                        // Clone only if a is still the document's own array, since the length trim
                        // above may already have copied it. For S = [/X /Y] and A = [false true
                        // true], the copy becomes [false true] and then [false], so level 1 reads
                        // as ascending.
                        if (ReferenceEquals(a, aBasicObject))
                        {
                            a = a.Clone(true);
                        }

                        while (a.Count > 0 && ReferenceEquals(a[a.Count - 1].Direct, PdfBoolean.True))
                        {
                            a.RemoveAt(a.Count - 1);
                        }
                    }

                    break;
                }
                default:
                {
                    a = PdfArray.Create();

                    break;
                }
            }
        }

        /// <summary>
        /// Writes s and a back in the most compact form. With no levels, the S and A entries and
        /// the Sort entry itself are removed. When Sort is missing, a new dictionary is created
        /// with S, plus A only if a holds flags. Otherwise each entry is replaced only when it no
        /// longer refers to the right object, so an array already shared with the dictionary stays
        /// in place.
        /// </summary>
        private void SyncBack()
        {
            var sort = Sort;
            if (s.Count == 0)
            {
                if (sort != null)
                {
                    sort.Remove(SEntryInfo.Key);
                    sort.Remove(AEntryInfo.Key);
                    Sort = null;
                }
            } else if (sort == null)
            {
                Sort = sort = PdfDictionary.Create(1);
                // A single key or flag is written as the bare value instead of a one-element
                // array, and two or more are written as the array itself.
                sort[SEntryInfo] = s.Count == 1 ? s[0] : s;

                if (a.Count > 0)
                {
                    sort[AEntryInfo] = a.Count == 1 ? a[0] : a;
                }
            } else
            {
                var sBasicObject = sort[SEntryInfo];
                if (s.Count == 1)
                {
                    if (!ReferenceEquals(sBasicObject, s[0]))
                    {
                        sort[SEntryInfo] = s[0];
                    }
                }
                else if (!ReferenceEquals(sBasicObject, s))
                {
                    sort[SEntryInfo] = s;
                }

                var aBasicObject = sort[AEntryInfo];
                // An empty a means all levels are ascending, so A is dropped.
                if (a.Count == 0)
                {
                    if (aBasicObject != null)
                    {
                        sort.Remove(AEntryInfo.Key);
                    }
                } else if (a.Count == 1)
                {
                    if (!ReferenceEquals(aBasicObject, a[0]))
                    {
                        sort[AEntryInfo] = a[0];
                    }
                }
                else if (!ReferenceEquals(aBasicObject, a))
                {
                    sort[AEntryInfo] = a;
                }
            }
        }


        #region A Item Management

        /// <summary>
        /// Positions at or beyond a's end are ascending by default.
        /// </summary>
        private bool AscendingGetItem(int index)
        {
            if (index >= a.Count)
            {
                return true;
            }

            return ((PdfBoolean)a[index].Direct).Value;
        }

        /// <summary>
        /// Keeps a as short as possible. Inside a, setting the last flag to true removes it along
        /// with any true values that then trail, while other positions are overwritten. Past a's
        /// end, true needs no entry, and false is padded with true up to index; for example,
        /// setting index 2 to false on an empty a gives [true, true, false].
        /// </summary>
        private void AscendingSetItem(int index, bool value)
        {
            if (index < a.Count)
            {
                if (value && index == a.Count - 1)
                {
                    a.RemoveAt(a.Count - 1);
                    while (a.Count > 0 && ReferenceEquals(a[a.Count - 1], PdfBoolean.True))
                    {
                        a.RemoveAt(a.Count - 1);
                    }
                }
                else
                {
                    a[index] = PdfBoolean.Create(value);
                }
            } else
            {
                if (!value)
                {
                    while (index > a.Count)
                    {
                        a.Add(PdfBoolean.True);
                    }

                    a.Add(PdfBoolean.False);
                }
            }
        }

        /// <summary>
        /// Inside a or at its end, the flag is inserted so later flags shift with their keys, but a
        /// true appended at the very end is implied and skipped. Past the end, true needs nothing,
        /// and false is first padded to its position with true values.
        /// </summary>
        private void AscendingInsertItem(int index, bool value)
        {
            if (index <= a.Count)
            {
                if (!value || index != a.Count)
                {
                    a.Insert(index, PdfBoolean.Create(value));
                }
            }
            else
            {
                if (!value)
                {
                    while (index > a.Count)
                    {
                        a.Add(PdfBoolean.True);
                    }

                    a.Add(PdfBoolean.False);
                }
            }
        }

        /// <summary>
        /// A flag exists only for an index inside a. Any later index then also lies past a's end,
        /// so nothing else needs to shift. After removal, newly trailing true values are trimmed.
        /// </summary>
        private void AscendingRemoveItem(int index)
        {
            if (index < a.Count)
            {
                a.RemoveAt(index);
                while (a.Count > 0 && ReferenceEquals(a[a.Count - 1], PdfBoolean.True))
                {
                    a.RemoveAt(a.Count - 1);
                }
            }
        }

        #endregion


        /// <summary>
        /// Walks s with its own enumerator and counts positions in index so that each Current can
        /// pull the matching direction from a. Every read of Current builds a new level value,
        /// resolving the key through Direct.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfPortfolioSortLevel>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfPortfolioSortLevelCollection collection;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfArray.Enumerator sEnumerator;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int index;

            internal Enumerator(PdfPortfolioSortLevelCollection collection)
            {
                this.collection = collection;
                sEnumerator = collection.s.GetEnumerator();
                index = -1;
            }


            public PdfPortfolioSortLevel Current => new PdfPortfolioSortLevel((PdfName)sEnumerator.Current.Direct, collection.AscendingGetItem(index));

            public bool MoveNext()
            {
                if (sEnumerator.MoveNext())
                {
                    index++;
                    return true;
                }

                return false;
            }

            public void Dispose() {}


            #region Explicit IEnumerator Implementation

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => new PdfPortfolioSortLevel((PdfName)((PdfBasicObject)((IEnumerator) sEnumerator).Current).Direct, collection.AscendingGetItem(index));

            void IEnumerator.Reset()
            {
                ((IEnumerator) sEnumerator).Reset();
                index = -1;
            }

            #endregion
        }
    }
}
