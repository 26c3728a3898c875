namespace RalsaLin.Caching {

	/// <summary>
	/// Represents a cache that caches entries.
	/// </summary>
	/// <typeparam name="TValue">the type of value.</typeparam>
	internal interface ICache<TValue> where TValue : IFreezable {

		/// <summary>
		/// Caches the specified data and returns a cached instance.
		/// </summary>
		/// <param name="data">the data to cache.</param>
		/// <returns>the cached data.</returns>
		TValue Cache(TValue data);
	}

}
