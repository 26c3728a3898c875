using System;
using System.Collections.Generic;

namespace RalsaLin.Caching {
	/// <summary>
	/// Interface for data providers.
	/// </summary>
	/// <typeparam name="T">the type of data.</typeparam>
	internal interface IDataProvider<T> : IFieldProvider<T> where T : IFreezable {

		/// <summary>
		/// Gets an enumerable collection of data.
		/// </summary>
		IEnumerable<T> Data { get; }

		/// <summary>
		/// Gets a value indicating whether the data is atomic.
		/// </summary>
		bool IsDataAtomic { get; }

		/// <summary>
		/// Gets the queue.
		/// </summary>
		ICacheQueue<T> Queue { get; }

		/// <summary>
		/// Gets the data using the specified function.
		/// </summary>
		/// <typeparam name="TValue">the type of value.</typeparam>
		/// <param name="func">the function used.</param>
		/// <returns>the field data.</returns>
		TValue GetData<TValue>(Func<T, TValue> func);

		/// <summary>
		/// Sets the file data using the specified action and value.
		/// </summary>
		/// <typeparam name="TValue">the type of value.</typeparam>
		/// <param name="action">the action used.</param>
		/// <param name="value">the value.</param>
		void SetData<TValue>(Action<T, TValue> action, TValue value);
	}
}
