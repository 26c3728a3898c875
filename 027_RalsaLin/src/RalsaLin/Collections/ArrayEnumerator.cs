using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Collections
{
	/// <summary>
	/// <see cref="IEnumerator{T}"/> and <see cref="IEnumerator"/> over a array.
	/// </summary>
	/// <typeparam name="T">The type of the values in the enumeration.</typeparam>
	internal struct ArrayEnumerator<T> : IEnumerator<T>
	{
		private readonly T[] items;
		private readonly int count;
		private T current;
		private int nextIndex;

		/// <summary>
		/// Only the first count items are enumerated, so the array may be longer. Because this is a
		/// struct, a copy enumerates on its own.
		/// </summary>
		internal ArrayEnumerator(T[] items, int count)
		{
			this.items = items;
			this.count = count;
			this.current = default;
			this.nextIndex = 0;
		}

		/// <summary>
		/// Holds default before the first MoveNext and after the last one.
		/// </summary>
		public T Current { get { return this.current; } }

		public bool MoveNext()
		{
			if (nextIndex >= count)
			{
				// If we're at the end of our enumeration, ensure that
				// current is at a 'safe' value.
				current = default;
				return false;
			}

			current = items[nextIndex];
			nextIndex++;
			return true;
		}

		object IEnumerator.Current { get { return this.current; } }

		void IEnumerator.Reset()
		{
			current = default;
			nextIndex = 0;
		}

		void IDisposable.Dispose() { /* Nothing to do */ }
	}
}
