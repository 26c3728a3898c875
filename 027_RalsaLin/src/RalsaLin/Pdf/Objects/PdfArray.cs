using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;

namespace RalsaLin.Pdf.Objects
{
    /// <summary>
    /// A PDF array: an ordered list of basic PDF objects; direct
    /// containers added to it get it as their parent.
    /// </summary>
    internal class PdfArray : PdfBasicCollection, IList<PdfBasicObject>
    {
        private readonly List<PdfBasicObject> items;

        private static PdfArray emptyReadOnly;

        /// <summary>A shared empty array that cannot be changed.</summary>
        public static PdfArray EmptyReadOnly
        {
            get
            {
                if (emptyReadOnly == null)
                {
                    var empty = new PdfArray();
                    empty.SetDeepReadOnly();
                    emptyReadOnly = empty;
                }
                return emptyReadOnly;
            }
        }

        public PdfArray() : this(0)
        {
        }

        public PdfArray(int capacity)
        {
            items = new List<PdfBasicObject>(capacity);
        }

        public PdfArray(IEnumerable<PdfBasicObject> items) : this(0)
        {
            foreach (var item in items)
                Add(item);
        }

        public override PdfBasicObjectType ObjectType => PdfBasicObjectType.Array;

        private protected override int CountCore => items.Count;

        public PdfBasicObject this[int index]
        {
            get => items[index];
            set
            {
                VerifyIsReadOnly();
                value = value ?? Null;
                VerifyAttachItem(value);
                DetachItem(items[index]);
                items[index] = value;
                AttachItem(value);
                IncrementVersion();
            }
        }

        /// <summary>The item that the item info describes (the info checks nothing more here).</summary>
        public PdfBasicObject this[int index, PdfArrayItemInfo itemInfo]
        {
            get => this[index];
            set => this[index] = value;
        }

        public void Add(PdfBasicObject item) => Insert(items.Count, item);

        public static PdfArray Create(int capacity = 0) => new PdfArray(capacity);

        public static PdfArray Create(params PdfBasicObject[] items) => new PdfArray(items);

        public static PdfArray Create(IEnumerable<PdfBasicObject> items) => new PdfArray(items);

        /// <summary>Setting a larger count appends null items; a smaller one removes the last items.</summary>
        public new int Count
        {
            get => items.Count;
            set
            {
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value));
                while (items.Count > value)
                    RemoveAt(items.Count - 1);
                while (items.Count < value)
                    Add(Null);
            }
        }

        public void AddRange(IEnumerable<PdfBasicObject> values)
        {
            foreach (var value in values)
                Add(value);
        }

        /// <summary>Inserts a value that the item info describes (the info checks nothing more here).</summary>
        internal void InsertValue(int index, PdfArrayItemInfo itemInfo, PdfBasicObject value) => Insert(index, value);

        internal void RemoveValueAt(int index, PdfArrayItemInfo itemInfo) => RemoveAt(index);

        public void Insert(int index, PdfBasicObject item)
        {
            VerifyIsReadOnly();
            item = item ?? Null;
            VerifyAttachItem(item);
            items.Insert(index, item);
            AttachItem(item);
            IncrementVersion();
        }

        public void RemoveAt(int index)
        {
            VerifyIsReadOnly();
            var old = items[index];
            items.RemoveAt(index);
            DetachItem(old);
            IncrementVersion();
        }

        public bool Remove(PdfBasicObject item)
        {
            int index = IndexOf(item);
            if (index < 0)
                return false;
            RemoveAt(index);
            return true;
        }

        public int IndexOf(PdfBasicObject item) => items.IndexOf(item);

        public bool Contains(PdfBasicObject item) => items.Contains(item);

        public void Clear()
        {
            VerifyIsReadOnly();
            foreach (var item in items)
                DetachItem(item);
            items.Clear();
            IncrementVersion();
        }

        public void CopyTo(PdfBasicObject[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);

        bool ICollection<PdfBasicObject>.IsReadOnly => IsReadOnly;

        public Enumerator GetEnumerator() => new Enumerator(items.GetEnumerator());

        IEnumerator<PdfBasicObject> IEnumerable<PdfBasicObject>.GetEnumerator() => GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        internal struct Enumerator : IEnumerator<PdfBasicObject>
        {
            private List<PdfBasicObject>.Enumerator inner;
            private readonly bool valid;

            internal Enumerator(List<PdfBasicObject>.Enumerator inner)
            {
                this.inner = inner;
                valid = true;
            }

            public PdfBasicObject Current => inner.Current;

            object IEnumerator.Current => Current;

            public bool MoveNext() => valid && inner.MoveNext();

            void IEnumerator.Reset() => ((IEnumerator)inner).Reset();

            public void Dispose() => inner.Dispose();
        }

        private protected override IEnumerator GetEnumeratorCore() => GetEnumerator();

        private protected override void CopyToCore(Array array, int index) => ((ICollection)items).CopyTo(array, index);

        private protected override IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue)
        {
            foreach (var item in items.ToArray())
            {
                if (readIndirectValue && item.IsIndirect)
                    ((PdfIndirectObject)item).ReadValue();
                yield return item;
            }
        }

        internal override PdfIndirectObject MakeIndirect(PdfBasicContainer containedContainer)
        {
            int index = items.FindIndex(item => ReferenceEquals(item, containedContainer));
            if (index < 0)
                throw new ArgumentException("The container is not an item of the current PDF array.", nameof(containedContainer));
            DetachItem(containedContainer);
            var indirect = PdfIndirectObject.Create(containedContainer);
            VerifyAttachItem(indirect);
            items[index] = indirect;
            IncrementVersion();
            return indirect;
        }

        private protected override int RemoveAll(Predicate<PdfBasicObject> match)
        {
            int count = 0;
            for (int i = items.Count - 1; i >= 0; i--)
            {
                if (match(items[i]))
                {
                    RemoveAt(i);
                    count++;
                }
            }
            return count;
        }

        internal override int ReplaceAllDirect(Func<PdfBasicObject, PdfBasicObject> replacer, bool reset = false)
        {
            int count = 0;
            for (int i = 0; i < items.Count; i++)
            {
                var old = items[i];
                var replacement = replacer(old) ?? Null;
                if (ReferenceEquals(old, replacement))
                    continue;
                DetachItem(old);
                items[i] = replacement;
                AttachItem(replacement);
                if (!reset)
                    IncrementVersion();
                count++;
            }
            return count;
        }

        public new PdfArray Clone(bool shallowIndirect) => (PdfArray)base.Clone(shallowIndirect);

        public new PdfArray Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone) => (PdfArray)base.Clone(indirectObjectClone);

        private protected override PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            var result = new PdfArray(items.Count);
            foreach (var item in items)
                result.Add(CloneItem(item, indirectObjectClone));
            return result;
        }

        public override string ToString() => "[" + string.Join(" ", items.Select(item => item.ToString())) + "]";
    }
}
