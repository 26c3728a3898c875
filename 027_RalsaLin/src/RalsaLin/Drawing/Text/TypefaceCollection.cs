/*
 * Exposes a read-only collection of typeface objects for one font family by wrapping a
 * CanonicalTypefaceCollection and a factory delegate. Nothing is stored per item: the enumerator
 * walks the canonical items and calls the factory with the family and the current canonical
 * typeface each time Current is read, so repeated reads build new results. Contains and CopyTo
 * both go through this enumeration, and the debugger view reads the items through CopyTo.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Drawing.Text
{
    [DebuggerTypeProxy(typeof(TypefaceCollectionDebugView<,>))]
    [DebuggerDisplay("Count = {Count}")]
    internal readonly struct TypefaceCollection<TFontFamily, TTypeface> : ICollection<TTypeface>
        where TFontFamily : IFontFamily
        where TTypeface : ITypeface, System.IEquatable<TTypeface>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly CanonicalTypefaceCollection items;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly TFontFamily fontFamily;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Func<TFontFamily, CanonicalTypeface, TTypeface> typefaceFactory;

        internal TypefaceCollection(CanonicalTypefaceCollection items, TFontFamily fontFamily, Func<TFontFamily, CanonicalTypeface, TTypeface> typefaceFactory)
        {
            this.items = items;
            this.fontFamily = fontFamily;
            this.typefaceFactory = typefaceFactory;
        }

        public bool IsReadOnly
            => true;

        [System.Reflection.Obfuscation]
        public int Count
            => this.items.Count;

        public IEnumerator<TTypeface> GetEnumerator()
            => new Enumerator(this.items.GetEnumerator(), this.fontFamily, this.typefaceFactory);

        /// <summary>
        /// Linear search that builds every typeface through the factory and compares each with
        /// TTypeface.Equals, so its cost grows with Count.
        /// </summary>
        public bool Contains(TTypeface item)
        {
            foreach (TTypeface otherItem in this)
            {
                if (otherItem.Equals(item))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// arrayIndex must lie inside the array and leave room for Count items, so an empty
        /// destination array is rejected even when the collection is empty. Example: Count 3 into
        /// an array of length 5 accepts indexes 0 to 2.
        /// </summary>
        public void CopyTo(TTypeface[] array, int arrayIndex)
        {
            if (array == null)
                throw new ArgumentNullException(nameof(array));
            if (array.Rank != 1)
                throw new ArgumentException("Input array is not a valid rank.");
            if (arrayIndex < 0 || arrayIndex >= array.Length || arrayIndex + this.Count > array.Length)
                throw new ArgumentOutOfRangeException(nameof(arrayIndex));

            foreach (TTypeface item in this)
            {
                array[arrayIndex++] = item;
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
            => this.GetEnumerator();

        /// <summary>
        /// Add, Remove and Clear all throw NotSupportedException, in line with IsReadOnly returning
        /// true.
        /// </summary>
        void ICollection<TTypeface>.Add(TTypeface item)
            => throw new NotSupportedException();

        bool ICollection<TTypeface>.Remove(TTypeface item)
            => throw new NotSupportedException();

        void ICollection<TTypeface>.Clear()
            => throw new NotSupportedException();

        /// <summary>
        /// Forwards MoveNext, Reset and Dispose to the canonical enumerator. That enumerator is
        /// held through an interface reference, so copies of this struct share one position.
        /// </summary>
        private readonly struct Enumerator : IEnumerator<TTypeface>
        {
            private readonly IEnumerator<CanonicalTypeface> itemEnumerator;
            private readonly TFontFamily fontFamily;
            private readonly Func<TFontFamily, CanonicalTypeface, TTypeface> typefaceFactory;

            public Enumerator(IEnumerator<CanonicalTypeface> itemEnumerator, TFontFamily fontFamily, Func<TFontFamily, CanonicalTypeface, TTypeface> typefaceFactory)
            {
                this.itemEnumerator = itemEnumerator;
                this.fontFamily = fontFamily;
                this.typefaceFactory = typefaceFactory;
            }

            public TTypeface Current
                => this.typefaceFactory(this.fontFamily, this.itemEnumerator.Current);

            public bool MoveNext()
                => this.itemEnumerator.MoveNext();

            public void Reset()
                => this.itemEnumerator.Reset();

            public void Dispose()
                => this.itemEnumerator.Dispose();

            object IEnumerator.Current
                => this.Current;
        }
    }

    [System.Reflection.Obfuscation]
    internal sealed class TypefaceCollectionDebugView<TFontFamily, TTypeface>
    {
        private readonly ICollection<TTypeface> collection;

        public TypefaceCollectionDebugView(ICollection<TTypeface> collection)
        {
            this.collection = collection ?? throw new ArgumentNullException(nameof(collection));
        }

        /// <summary>
        /// RootHidden makes the debugger list the elements directly under the collection instead of
        /// under an Items node.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public TTypeface[] Items
        {
            get
            {
                TTypeface[] array = new TTypeface[collection.Count];
                collection.CopyTo(array, 0);
                return array;
            }
        }
    }
}
