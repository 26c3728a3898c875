/*
 * Stores CSS declarations keyed by property name, ignoring case, so each name appears at most
 * once. A later Add replaces the earlier declaration with that name. The indexer, Contains and
 * Remove match by name only, so value and importance are ignored. Enumeration and CopyTo go
 * straight to the dictionary's values.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Html {
    internal sealed class CssPropertyCollection : ICollection<CssProperty>, IEnumerable<CssProperty> {
        private readonly Dictionary<string, CssProperty> items;

        public bool IsReadOnly {
            get { return false; }
        }

        public int Count {
            get { return items.Count; }
        }

        public CssProperty this[string name] {
            // Throws KeyNotFoundException when no property of that name is stored.
            get { return items[name]; }
        }

        public CssPropertyCollection() {
            // The name of a style property is case insensitive. For example, #test { border-width: 1px; } is equal to #test { Border-Width: 1px; }.
            // Only the value can be case-sensitive, depending on the type.
            items = new Dictionary<string, CssProperty>(StringComparer.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Items are added in order, so a name that appears twice keeps its last occurrence. For
        /// example, color:red then color:blue leaves blue.
        /// </summary>
        public CssPropertyCollection(IEnumerable<CssProperty> items) : this() {
            if (items == null) throw new ArgumentNullException("items");
            foreach (var item in items) {
                Add(item);
            }
        }

        System.Collections.IEnumerator IEnumerable.GetEnumerator() {
            return items.Values.GetEnumerator();
        }

        public bool Contains(CssProperty item) {
            if (item == null) throw new ArgumentNullException("item");
            return items.ContainsKey(item.Name);
        }

        public void Add(CssProperty item) {
            if (item == null) throw new ArgumentNullException("item");
            // Indexer assignment is used instead of Dictionary.Add, so a repeated name overwrites
            // the old entry instead of throwing.
            items[item.Name] = item;
        }

        public bool Remove(CssProperty item) {
            // A null item is reported as not removed, unlike Add and Contains, which throw
            // ArgumentNullException.
            if (item == null) return false;
            return items.Remove(item.Name);
        }

        public void Clear() {
            items.Clear();
        }

        public void CopyTo(CssProperty[] array, int arrayIndex) {
            items.Values.CopyTo(array, arrayIndex);
        }

        public IEnumerator<CssProperty> GetEnumerator() {
            return items.Values.GetEnumerator();
        }
    }
}
