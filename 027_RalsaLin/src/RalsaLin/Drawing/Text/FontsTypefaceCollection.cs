/*
 * Presents the typefaces of several font families as one read-only collection, produced lazily.
 * Enumeration walks the families in order and yields whatever the factory returns for each, so
 * nothing is cached and every pass calls the factory again. Count, Contains and CopyTo are all
 * built on that enumeration, and Add, Remove and Clear throw NotSupportedException.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// A collection of the ITypefaces of a set of FontFamilies.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(TypefaceCollectionDebugView<,>))]
    internal readonly struct FontsTypefaceCollection<TFontFamily, TTypeface> :
        ICollection<TTypeface>
        where TFontFamily : IFontFamily
        where TTypeface : ITypeface, IEquatable<TTypeface>
    {
        internal FontsTypefaceCollection(IEnumerable<TFontFamily> fontFamilies, Func<TFontFamily, IEnumerable<TTypeface>> typefaceCollectionFactory)
        {
            this.fontFamilies = fontFamilies;
            this.typefaceCollectionFactory = typefaceCollectionFactory;
        }

        #region ICollection<ITypeface>

        public bool IsReadOnly => true;

        [Obfuscation]
        public int Count
        {
            get
            {
                int count = 0;
                // Count comes from a full enumeration on every call, so each read costs a pass
                // over all families and factory results.
                using var enumerator = GetEnumerator();
                while (enumerator.MoveNext()) {
                    count++;
                }

                return count;
            }
        }

        public IEnumerator<TTypeface> GetEnumerator()
        {
            foreach (var fontFamily in fontFamilies)
            {
                foreach (var ITypeface in typefaceCollectionFactory(fontFamily))
                {
                    yield return ITypeface;
                }
            }
        }

        public bool Contains(TTypeface item)
        {
            foreach (var It in this)
            {
                // Linear search that compares with the stored typeface's own IEquatable Equals.
                if (It.Equals(item))
                {
                    return true;
                }
            }
            return false;
        }

        public void CopyTo(TTypeface[] array, int arrayIndex)
        {
            if (array == null)
            {
                throw new ArgumentNullException("array");
            }

            if (array.Rank != 1)
            {
                throw new ArgumentException("Input array is not a valid rank.");
            }

            // Count is evaluated here, so everything is enumerated once before the copy enumerates
            // it again. arrayIndex must be below the array length even when there is nothing to
            // copy, and all typefaces must fit from arrayIndex onward; for example, 3 typefaces at
            // index 8 need a length of at least 11.
            if (arrayIndex < 0 ||
                arrayIndex >= array.Length ||
                (arrayIndex + Count) > array.Length)
            {
                throw new ArgumentOutOfRangeException("arrayIndex");
            }

            foreach (var It in this)
            {
                array[arrayIndex++] = It;
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        void ICollection<TTypeface>.Add(TTypeface item)
        {
            throw new NotSupportedException();
        }

        bool ICollection<TTypeface>.Remove(TTypeface item)
        {
            throw new NotSupportedException();
        }

        void ICollection<TTypeface>.Clear()
        {
            throw new NotSupportedException();
        }

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IEnumerable<TFontFamily> fontFamilies;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Func<TFontFamily, IEnumerable<TTypeface>> typefaceCollectionFactory;
    }
}
