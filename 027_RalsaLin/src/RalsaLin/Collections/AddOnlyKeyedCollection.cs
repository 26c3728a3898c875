/*
 * Keyed collection that only grows through AddCore, which appends at the end by calling the base
 * InsertItem directly. The base class's own insert, remove, set and clear paths all throw
 * NotSupportedException. TryGet uses the base lookup dictionary when one exists and otherwise
 * scans the items with the comparer.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Collections
{
	// Add only non modifiable KeyedCollection
	// Actually add modifiable but not allowed modification
	internal abstract class AddOnlyKeyedCollection<TKey, TItem> : System.Collections.ObjectModel.KeyedCollection<TKey, TItem>
	{
		/// <summary>
		/// The threshold of 10 keeps small collections as a plain list, and the lookup dictionary
		/// is built only once the count passes 10.
		/// </summary>
		internal AddOnlyKeyedCollection(IEqualityComparer<TKey> comparer)
			: base(comparer, 10) { /* Base for add ease speedup*/ }

		internal void AddCore(TItem item)
		{
			// Going through base.InsertItem bypasses the sealed override that throws, so the items
			// and the key dictionary stay in step; passing Count as the index appends.
			base.InsertItem(Count, item);
		}

		public bool TryGet(TKey key, out TItem item)
		{
			// This is null while the collection holds 10 items or fewer, so small collections fall
			// through to the linear scan.
			var dictionary = Dictionary;
			if (dictionary != null)
			{
				return dictionary.TryGetValue(key, out item);
			}

			foreach (var i in Items)
			{
				if (Comparer.Equals(GetKeyForItem(i), key))
				{
					item = i;
					return true;
				}
			}
			item = default;
			return false;
		}

		protected sealed override void InsertItem(int index, TItem item)
		{
			throw new NotSupportedException();
		}

		protected sealed override void RemoveItem(int index)
		{
			throw new NotSupportedException();
		}

		protected sealed override void SetItem(int index, TItem item)
		{
			throw new NotSupportedException();
		}

		protected sealed override void ClearItems()
		{
			throw new NotSupportedException();
		}
	}
}
