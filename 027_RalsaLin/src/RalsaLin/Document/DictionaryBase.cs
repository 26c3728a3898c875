using System;
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;

using System.Runtime.CompilerServices;

namespace RalsaLin.Document
{
	/// <summary>
	/// Dictionary wrapper that routes every added or replaced value through ValidateBeforeAdd;
	/// removals and Clear bypass it.
	/// </summary>
	public abstract class DictionaryBase<TKey, TValue> :
		IDictionary<TKey, TValue>
	{
		private readonly IDictionary<TKey, TValue> dictionary;

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal DictionaryBase()
		{
			// Default key comparison; for the custom properties dictionary this makes string keys
			// case-sensitive, so "Title" and "title" are distinct.
			this.dictionary = new Dictionary<TKey, TValue>();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal DictionaryBase(IEqualityComparer<TKey> comparer)
		{
			this.dictionary = new Dictionary<TKey, TValue>(comparer);
		}

		protected bool IsReadOnly
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return dictionary.IsReadOnly; }
		}

		#region Properties
		public int Count
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return dictionary.Count; }
		}

		public ICollection<TKey> Keys
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return dictionary.Keys; }
		}

		public ICollection<TValue> Values
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return dictionary.Values; }
		}

		public TValue this[TKey key]
		{
			// Throws KeyNotFoundException for a missing key.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return dictionary[key]; }
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				TValue existing;
				// Assigning a value equal to the stored one, by object.Equals, is a no-op and
				// skips validation.
				if (!dictionary.TryGetValue(key, out existing) || !Equals(existing, value))
				{
					// Null values are stored without validation, for any key.
					if (value != null)
						ValidateBeforeAdd(key, value);

					dictionary[key] = value;
				}
			}
		}
		#endregion

		#region Put/Take

		/// <summary>
		/// Performs data validation before setting a property value.
		/// </summary>
		/// <param name="key">The property for which to validate the value.</param>
		/// <param name="value">The value to be validated.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void ValidateBeforeAdd(TKey key, TValue value)
		{ }

		/// <summary>
		/// Add a key/value pair to the dictionary.
		/// </summary>
		/// <param name="key">The key of the new item to add to the dictionary.</param>
		/// <param name="value">The value of the new item to add to the dictionary.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Add(TKey key, TValue value)
		{
			// Validation runs first, so a rejected value leaves the dictionary unchanged; a
			// duplicate key still throws ArgumentException from the inner dictionary.
			if (value != null)
				ValidateBeforeAdd(key, value);

			dictionary.Add(key, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool ContainsKey(TKey key)
		{
			return dictionary.ContainsKey(key);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Remove(TKey key)
		{
			bool removed = ((IDictionary<TKey, TValue>)dictionary).Remove(key);
			if (removed)
				ItemRemoved?.Invoke(key);
			return removed;
		}

		/// <summary>
		/// Raised with the key of each entry taken out of the dictionary (by Remove or Clear), so a
		/// derived dictionary can drop what it keeps beside the entry.
		/// </summary>
		internal event Action<TKey> ItemRemoved;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool TryGetValue(TKey key, out TValue value)
		{
			return ((IDictionary<TKey, TValue>)dictionary).TryGetValue(key, out value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Add(KeyValuePair<TKey, TValue> item)
		{
			// Unlike Add with separate key and value, this overload validates null values too.
			ValidateBeforeAdd(item.Key, item.Value);
			dictionary.Add(item);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Clear()
		{
			var keys = ItemRemoved == null ? null : new List<TKey>(dictionary.Keys);
			dictionary.Clear();
			if (keys != null)
				foreach (TKey key in keys)
					ItemRemoved(key);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Contains(KeyValuePair<TKey, TValue> item)
		{
			return dictionary.Contains(item);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void CopyTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex)
		{
			dictionary.CopyTo(array, arrayIndex);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Remove(KeyValuePair<TKey, TValue> item)
		{
			// Removes the entry only when both the key and the value match.
			bool removed = dictionary.Remove(item);
			if (removed)
				ItemRemoved?.Invoke(item.Key);
			return removed;
		}
		#endregion

		#region IEnumerable implementation
		[MethodImpl(MethodImplOptions.NoInlining)]
		public IEnumerator<KeyValuePair<TKey, TValue>> GetEnumerator()
		{
			return dictionary.GetEnumerator();
		}

		bool ICollection<KeyValuePair<TKey, TValue>>.IsReadOnly
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return true; }
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return ((System.Collections.IEnumerable)dictionary).GetEnumerator();
		}
		#endregion
	}
}
