/*
 * Wraps a caller-supplied Language-to-string dictionary, passing reads straight to it and gating
 * writes behind a read-only flag fixed at construction. When read-only, Add, the indexer setter
 * and Clear throw NotSupportedException, while Remove returns false instead. Stored values may
 * never be null. The non-generic IDictionary members cast the wrapped dictionary to IDictionary,
 * so they need it to implement that interface too; otherwise the cast throws InvalidCastException.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Dictionary of Language to string.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(Collections.DictionaryDebugView<Language, string>))]
    internal sealed class LanguageSpecificStringDictionary :
                            IDictionary<Language, string>,
                            IDictionary
    {
        /// <summary>
        /// Held by reference, so this class exposes exactly what the wrapped dictionary contains.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Language, string> dictionary;

        internal LanguageSpecificStringDictionary(IDictionary<Language, string> dictionary, bool isReadOnly)
        {
            this.dictionary = dictionary;

            // Fixed for the wrapper's lifetime; nothing here changes it.
            IsReadOnly = isReadOnly;
        }

        #region IDictionary<Language, string>

        public bool IsReadOnly { get; }

        [Obfuscation]
        public int Count
        {
            get
            {
                return dictionary.Count;
            }
        }

        public ICollection<Language> Keys
        {
            get
            {
                // Keys and Values are the wrapped dictionary's own collections, returned as they
                // are.
                return dictionary.Keys;
            }
        }

        public ICollection<string> Values
        {
            get
            {
                return dictionary.Values;
            }
        }

        public string this[Language key]
        {
            get
            {
                return dictionary[key];
            }

            set
            {
                // The read-only check comes first, so a read-only wrapper throws
                // NotSupportedException even for a null value.
                VerifyChangeable();
                dictionary[key] = VerifyValue(value);
            }
        }

        public bool TryGetValue(Language key, out string value)
        {
            return dictionary.TryGetValue(key, out value);
        }

        public bool ContainsKey(Language key)
        {
            return dictionary.ContainsKey(key);
        }

        public bool Contains(KeyValuePair<Language, string> item)
        {
            return dictionary.Contains(item);
        }

        public void Add(Language key, string value)
        {
            VerifyChangeable();
            dictionary.Add(key, VerifyValue(value));
        }

        public void Add(KeyValuePair<Language, string> item)
        {
            Add(item.Key, item.Value);
        }

        public bool Remove(Language key)
        {
            // A read-only wrapper reports false without touching the dictionary rather than
            // throwing.
            return !IsReadOnly && dictionary.Remove(key);
        }

        public bool Remove(KeyValuePair<Language, string> item)
        {
            return !IsReadOnly && dictionary.Remove(item);
        }

        public void Clear()
        {
            VerifyChangeable();
            dictionary.Clear();
        }

        public void CopyTo(KeyValuePair<Language, string>[] array, int index)
        {
            dictionary.CopyTo(array, index);
        }

        public IEnumerator<KeyValuePair<Language, string>> GetEnumerator()
        {
            return dictionary.GetEnumerator();
        }

        private void VerifyChangeable()
        {
            if (IsReadOnly)
            {
                throw new NotSupportedException("The object is marked 'Read Only'.");
            }
        }

        private static string VerifyValue(string value)
        {
            // Null values are refused; an empty string is accepted.
            return value ?? throw new ArgumentNullException("value");
        }

        #endregion

        #region IDictionary

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object ICollection.SyncRoot
        {
            get
            {
                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection.IsSynchronized
        {
            get
            {
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDictionary.IsFixedSize
        {
            get
            {
                // Fixed size mirrors read-only, since only then are Add and Clear blocked.
                return IsReadOnly;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection IDictionary.Keys
        {
            get
            {
                return ((IDictionary)dictionary).Keys;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ICollection IDictionary.Values
        {
            get
            {
                return ((IDictionary)dictionary).Values;
            }
        }

        object IDictionary.this[object key]
        {
            get
            {
                // Keys that are not a Language, null included, return null instead of throwing; a
                // Language key goes through the typed indexer.
                return key is Language language ? this[language] : null;
            }

            set
            {
                // The casts throw InvalidCastException for a key or value of the wrong type; a
                // null value passes the cast and VerifyValue then rejects it.
                this[(Language)key] = (string)value;
            }
        }

        bool IDictionary.Contains(object key)
        {
            return key is Language language && ContainsKey(language);
        }

        void IDictionary.Add(object key, object value)
        {
            Add((Language)key, (string)value);
        }

        void IDictionary.Remove(object key)
        {
            // Unlike IDictionary.Contains, a key of another type is cast and throws
            // InvalidCastException; when read-only the call returns silently.
            Remove((Language)key);
        }

        void ICollection.CopyTo(Array array, int index)
        {
            ((IDictionary)dictionary).CopyTo(array, index);
        }

        IDictionaryEnumerator IDictionary.GetEnumerator()
        {
            return ((IDictionary)dictionary).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IEnumerable)dictionary).GetEnumerator();
        }

        #endregion
    }
}
