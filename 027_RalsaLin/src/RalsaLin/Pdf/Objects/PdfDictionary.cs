using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;

namespace RalsaLin.Pdf.Objects
{
    /// <summary>
    /// A PDF dictionary: name keys mapped to basic PDF objects, kept in insertion order. Direct
    /// containers set in it get it as their parent.
    /// </summary>
    [DebuggerTypeProxy(typeof(PdfDictionaryDebugView))]
    internal class PdfDictionary : PdfBasicCollection, IEnumerable<PdfDictionaryEntry>
    {
        private readonly List<PdfName> keys;
        private readonly Dictionary<PdfName, PdfBasicObject> items;

        private static PdfDictionary emptyReadOnly;

        private HashSet<PdfName> readOnlyKeys;

        /// <summary>A shared empty dictionary that cannot be changed.</summary>
        public static PdfDictionary EmptyReadOnly
        {
            get
            {
                if (emptyReadOnly == null)
                {
                    var empty = new PdfDictionary();
                    empty.SetDeepReadOnly();
                    emptyReadOnly = empty;
                }
                return emptyReadOnly;
            }
        }

        public PdfDictionary() : this(0)
        {
        }

        internal static readonly PdfDictionaryEntryInfo TypeEntryInfo = new PdfDictionaryEntryInfo("Type", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0);
        internal static readonly PdfDictionaryEntryInfo SubtypeEntryInfo = new PdfDictionaryEntryInfo("Subtype", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0);
        internal static readonly PdfDictionaryEntryInfo SEntryInfo = new PdfDictionaryEntryInfo("S", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0);

        public static PdfDictionary Create(int capacity = 0, int internalCapacity = 0) => new PdfDictionary(Math.Max(capacity, internalCapacity));

        /// <summary>A new dictionary, already the value of a new indirect object.</summary>
        internal static PdfDictionary CreateIndirect()
        {
            var dictionary = Create();
            PdfIndirectObject.Create(dictionary);
            return dictionary;
        }

        /// <summary>The stream whose dictionary this is, or null.</summary>
        public PdfStream ParentStream => Parent as PdfStream;

        public PdfStream Stream => ParentStream;

        public bool IsStreamDictionary => ParentStream != null;

        /// <summary>The stream whose dictionary this is, else the dictionary itself.</summary>
        public PdfBasicContainer StreamOrSelf => (PdfBasicContainer)ParentStream ?? this;

        /// <summary>The name of the Type entry, without its slash; null when there is none.</summary>
        public string TypeValue
        {
            get => (this[TypeEntryInfo.Key] as PdfName)?.ToString();
            set => this[TypeEntryInfo.Key] = value == null ? null : PdfName.Create(value);
        }

        /// <summary>
        /// Whether the name entry is the expected name: false when it is another name or is
        /// missing (a required entry that is missing fails); null, or an exception, when it is
        /// not a name or a required entry is missing.
        /// </summary>
        internal bool? VerifyName(PdfDictionaryEntryInfo entryInfo, string expected, bool throwException)
        {
            int? index = VerifyName(entryInfo, new[] { expected }, throwException);
            return index == null ? (bool?)null : index.Value >= 0;
        }

        internal bool? VerifyName(PdfDictionaryEntryInfo entryInfo, PdfName expected, bool throwException)
            => VerifyName(entryInfo, expected?.ToString(), throwException);

        internal int? VerifyName(PdfDictionaryEntryInfo entryInfo, IEnumerable<PdfName> expected, bool throwException)
            => VerifyName(entryInfo, expected.Select(name => name?.ToString()), throwException);

        /// <summary>The position of the entry's name among the expected names, -1 when none matches, null when it cannot be verified.</summary>
        internal int? VerifyName(PdfDictionaryEntryInfo entryInfo, IEnumerable<string> expected, bool throwException)
        {
            PdfBasicObject value = this[entryInfo.Key];
            if (value.IsIndirect)
                value = ((PdfIndirectObject)value).Value;
            if (value == null || value.IsNull)
            {
                if ((entryInfo.Options & PdfValueOptions.Required) == 0)
                    return -1;
                if (throwException)
                    throw new InvalidOperationException("The required entry /" + entryInfo.Key + " is missing from the PDF dictionary.");
                return null;
            }
            if (value is PdfName name)
            {
                string text = name.ToString();
                int index = 0;
                foreach (string candidate in expected)
                {
                    if (candidate == text)
                        return index;
                    index++;
                }
                return -1;
            }
            if (throwException)
                throw new InvalidOperationException("The entry /" + entryInfo.Key + " of the PDF dictionary is not a name.");
            return null;
        }

        /// <summary>Copies the entries into the destination (or into this dictionary when null), each indirect value replaced by a direct copy of it.</summary>
        internal void CloneChildrenToDirect(PdfDictionary destination)
        {
            PdfDictionary target = destination ?? this;
            foreach (var key in keys.ToArray())
            {
                PdfBasicObject value = items[key];
                if (value.IsIndirect)
                    value = ((PdfIndirectObject)value).Value;
                target.Set(key, value is PdfBasicContainer container ? container.Clone(true) : value);
            }
        }

        public PdfDictionary(int capacity)
        {
            keys = new List<PdfName>(capacity);
            items = new Dictionary<PdfName, PdfBasicObject>(capacity);
        }

        public override PdfBasicObjectType ObjectType => PdfBasicObjectType.Dictionary;

        private protected override int CountCore => keys.Count;

        public IEnumerable<PdfName> Keys => keys;

        public IEnumerable<PdfBasicObject> Values => keys.Select(k => items[k]);

        /// <summary>A missing key reads as <see cref="PdfBasicObject.Null"/>; setting null or Null removes the key.</summary>
        public PdfBasicObject this[PdfName key]
        {
            get => items.TryGetValue(key, out var value) ? value : Null;
            set => Set(key, value);
        }

        public PdfBasicObject this[string key]
        {
            get => this[PdfName.Create(key)];
            set => this[PdfName.Create(key)] = value;
        }

        /// <summary>
        /// The value of the entry that the info describes (by its key): an indirect object is read
        /// through, a missing entry or null is null, as its callers' casts take it.
        /// </summary>
        public PdfBasicObject this[in PdfDictionaryEntryInfo entryInfo]
        {
            get
            {
                PdfBasicObject value = this[entryInfo.Key];
                if (value.IsIndirect)
                    value = ((PdfIndirectObject)value).Value;
                return value == null || value.IsNull ? null : value;
            }
            set => this[entryInfo.Key] = value;
        }

        public bool ContainsKey(PdfDictionaryEntryInfo entryInfo) => ContainsKey(entryInfo.Key);

        public bool Remove(PdfDictionaryEntryInfo entryInfo) => Remove(entryInfo.Key);

        public bool ContainsKey(PdfName key) => items.ContainsKey(key);

        public bool ContainsKey(string key) => ContainsKey(PdfName.Create(key));

        public bool TryGetValue(PdfName key, out PdfBasicObject value) => items.TryGetValue(key, out value);

        public bool TryGetValue(string key, out PdfBasicObject value) => TryGetValue(PdfName.Create(key), out value);

        public void Add(PdfName key, PdfBasicObject value)
        {
            if (items.ContainsKey(key))
                throw new ArgumentException("An entry with the same key already exists in the PDF dictionary.", nameof(key));
            Set(key, value);
        }

        public void Add(string key, PdfBasicObject value) => Add(PdfName.Create(key), value);

        public void Add(PdfDictionaryEntry entry) => Add(entry.Key, entry.Value);

        /// <summary>The entries of these keys can no longer be set or removed (the others stay editable).</summary>
        internal void SetReadOnly(ICollection<PdfName> keys)
        {
            (readOnlyKeys ??= new HashSet<PdfName>()).UnionWith(keys);
        }

        private void VerifyKeyIsReadOnly(PdfName key)
        {
            if (readOnlyKeys != null && !IsTransparent && readOnlyKeys.Contains(key))
                throw new InvalidOperationException("The entry /" + key + " of the PDF dictionary is read-only.");
        }

        private void Set(PdfName key, PdfBasicObject value)
        {
            if (key == null)
                throw new ArgumentNullException(nameof(key));
            VerifyKeyIsReadOnly(key);
            if (value == null || value.IsNull)
            {
                Remove(key);
                return;
            }
            VerifyIsReadOnly();
            VerifyAttachItem(value);
            if (items.TryGetValue(key, out var old))
                DetachItem(old);
            else
                keys.Add(key);
            items[key] = value;
            AttachItem(value);
            IncrementVersion();
        }

        public bool Remove(PdfName key)
        {
            if (!items.TryGetValue(key, out var old))
                return false;
            VerifyIsReadOnly();
            VerifyKeyIsReadOnly(key);
            items.Remove(key);
            keys.Remove(key);
            DetachItem(old);
            IncrementVersion();
            return true;
        }

        public bool Remove(string key) => Remove(PdfName.Create(key));

        public void Clear()
        {
            VerifyIsReadOnly();
            foreach (var value in items.Values)
                DetachItem(value);
            items.Clear();
            keys.Clear();
            IncrementVersion();
        }

        public Enumerator GetEnumerator() => new Enumerator(this);

        IEnumerator<PdfDictionaryEntry> IEnumerable<PdfDictionaryEntry>.GetEnumerator() => GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>Walks the entries in insertion order.</summary>
        internal struct Enumerator : IEnumerator<PdfDictionaryEntry>
        {
            private readonly PdfDictionary dictionary;
            private int index;

            internal Enumerator(PdfDictionary dictionary)
            {
                this.dictionary = dictionary;
                index = -1;
            }

            public PdfDictionaryEntry Current
            {
                get
                {
                    var key = dictionary.keys[index];
                    return new PdfDictionaryEntry(key, dictionary.items[key]);
                }
            }

            object IEnumerator.Current => Current;

            public bool MoveNext() => dictionary != null && ++index < dictionary.keys.Count;

            public void Reset() => index = -1;

            public void Dispose()
            {
            }
        }

        private protected override IEnumerator GetEnumeratorCore() => GetEnumerator();

        private protected override void CopyToCore(Array array, int index)
        {
            foreach (var entry in this)
                array.SetValue(entry, index++);
        }

        private protected override IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue)
        {
            foreach (var key in keys.ToArray())
            {
                var value = items[key];
                if (readIndirectValue && value.IsIndirect)
                    ((PdfIndirectObject)value).ReadValue();
                yield return value;
            }
        }

        internal override PdfIndirectObject MakeIndirect(PdfBasicContainer containedContainer)
        {
            foreach (var key in keys)
            {
                if (ReferenceEquals(items[key], containedContainer))
                {
                    DetachItem(containedContainer);
                    var indirect = PdfIndirectObject.Create(containedContainer);
                    VerifyAttachItem(indirect);
                    items[key] = indirect;
                    IncrementVersion();
                    return indirect;
                }
            }
            throw new ArgumentException("The container is not a value of the current PDF dictionary.", nameof(containedContainer));
        }

        /// <summary>Moves the container value of the key into a new indirect object and returns it.</summary>
        internal PdfIndirectObject MakeIndirect(PdfName key)
        {
            if (!items.TryGetValue(key, out var value))
                throw new ArgumentException("The key is not in the current PDF dictionary.", nameof(key));
            if (value.IsIndirect)
                return (PdfIndirectObject)value;
            if (!(value is PdfBasicContainer container))
                throw new InvalidOperationException("Only a container value can be made indirect.");
            return MakeIndirect(container);
        }

        private protected override int RemoveAll(Predicate<PdfBasicObject> match)
        {
            var removed = keys.Where(k => match(items[k])).ToList();
            foreach (var key in removed)
                Remove(key);
            return removed.Count;
        }

        internal override int ReplaceAllDirect(Func<PdfBasicObject, PdfBasicObject> replacer, bool reset = false)
        {
            int count = 0;
            foreach (var key in keys.ToArray())
            {
                var old = items[key];
                var replacement = replacer(old);
                if (ReferenceEquals(old, replacement))
                    continue;
                DetachItem(old);
                if (replacement == null || replacement.IsNull)
                {
                    items.Remove(key);
                    keys.Remove(key);
                }
                else
                {
                    items[key] = replacement;
                    AttachItem(replacement);
                }
                if (!reset)
                    IncrementVersion();
                count++;
            }
            return count;
        }

        public new PdfDictionary Clone(bool shallowIndirect) => (PdfDictionary)base.Clone(shallowIndirect);

        public new PdfDictionary Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone) => (PdfDictionary)base.Clone(indirectObjectClone);

        /// <summary>A clone that keeps only the entries whose key the filter accepts.</summary>
        internal PdfDictionary Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone, Func<PdfName, bool> keyFilter)
        {
            var result = new PdfDictionary(keys.Count);
            foreach (var key in keys)
                if (keyFilter(key))
                    result.Set(key, CloneItem(items[key], indirectObjectClone));
            return result;
        }

        private protected override PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            var result = new PdfDictionary(keys.Count);
            foreach (var key in keys)
                result.Set(key, CloneItem(items[key], indirectObjectClone));
            return result;
        }

        public override string ToString()
        {
            var builder = new StringBuilder("<<");
            foreach (var key in keys)
                builder.Append(key).Append(' ').Append(items[key]).Append(' ');
            return builder.Append(">>").ToString();
        }
    }
}
