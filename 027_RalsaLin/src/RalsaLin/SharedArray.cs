namespace RalsaLin
{
	/// <summary>
	/// Provides a resource pool that enables reuse of arrays, which avoids excessively creating short-lived objects that can potentially lead to higher garbage collection costs.
	/// </summary>
	/// <typeparam name="T">The type of the elements of the shared array.</typeparam>
	internal sealed class SharedArray<T>
	{
		/// <summary>
		/// A single array is pooled, so at most one caller at a time gets the shared instance and
		/// others get new arrays.
		/// </summary>
		private readonly T[] array;
		private bool rented;

		/// <summary>
		/// Initializes a new instance of the <see cref="SharedArray{T}"/> class.
		/// </summary>
		/// <param name="length">The size of the underlying array of this instance.</param>
		public SharedArray(int length)
		{
			this.array = new T[length];
		}

		/// <summary>
		/// Rents the underlying array of this instance or, if no suitable array is available, a new array.
		/// </summary>
		/// <param name="length">The size of the rented array.</param>
		/// <returns>An array of type <typeparamref name="T"/>.</returns>
		public T[] Rent(int length)
		{
			// The pooled array can be longer than requested, so callers must use the requested
			// length and not array.Length.
			if (length <= this.array.Length && !this.rented)
			{
				this.rented = true;
				return this.array;
			}

			// A fallback array is never pooled, and returning it has no effect.
			return new T[length];
		}

		/// <summary>
		/// Returns the specified array to the pool if it was previously rented and is currently marked as in-use.
		/// </summary>
		/// <param name="possiblyRentedArray">The array to return to the pool or to discard from garbage collection.</param>
		public void Return(T[] possiblyRentedArray)
		{
			// The rented flag is reset by reference identity only; the contents are not cleared.
			if (possiblyRentedArray == this.array)
			{
				this.rented = false;
			}
		}
	}
}
