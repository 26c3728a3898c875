/*
 * Keeps CSS properties keyed by name, ignoring case, so it holds at most one property per name and
 * a later Add replaces an earlier one. Enumeration and CopyTo go through the dictionary's values,
 * and the indexer throws when the name is absent.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Office.Html
{
	internal sealed class CssPropertyCollection : ICollection<CssProperty>
	{
		private readonly Dictionary<string, CssProperty> items;

		public CssPropertyCollection()
		{
			// Names from CssProperty are already lowercase, but the comparer also lets the indexer
			// find "Color" when the stored name is "color".
			this.items = new Dictionary<string, CssProperty>(StringComparer.OrdinalIgnoreCase);
		}

		public CssPropertyCollection(IEnumerable<CssProperty> items) : this()
		{
			if (items == null)
				throw new ArgumentNullException(nameof(items));

			foreach (CssProperty item in items)
				this.Add(item);
		}

		public bool IsReadOnly => false;
		public int Count => this.items.Count;

		public CssProperty this[string name] => this.items[name];

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.items.Values.GetEnumerator();
		}

		public bool Contains(CssProperty item)
		{
			if (item == null)
				throw new ArgumentNullException(nameof(item));

			// Matches by name only, so a property with the same name but a different value counts
			// as contained.
			return this.items.ContainsKey(item.Name);
		}

		public void Add(CssProperty item)
		{
			if (item == null)
				throw new ArgumentNullException(nameof(item));

			// Assignment rather than Dictionary.Add lets a duplicate name overwrite: adding
			// color:red then COLOR:blue leaves one entry, blue.
			this.items[item.Name] = item;
		}

		public bool Remove(CssProperty item)
		{
			// A null item returns false here, while Add and Contains throw for null; removal also
			// matches by name only.
			if (item == null)
				return false;

			return this.items.Remove(item.Name);
		}

		public void Clear()
		{
			this.items.Clear();
		}

		public void CopyTo(CssProperty[] array, int arrayIndex)
		{
			this.items.Values.CopyTo(array, arrayIndex);
		}

		public IEnumerator<CssProperty> GetEnumerator()
		{
			return this.items.Values.GetEnumerator();
		}
	}
}
