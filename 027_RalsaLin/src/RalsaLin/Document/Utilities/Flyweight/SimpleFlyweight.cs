using System.Collections.Generic;

namespace RalsaLin.Document.Utilities.Flyweight
{
	/// <summary>
	/// A simple implementation of the flyweight pattern. This class can be used when an item 
	/// needs to be shared between two objects.
	/// </summary>
	internal sealed class SimpleFlyweight<T>
	{
		public T Add(T item)
		{
			T value;
			// The first equal item added becomes the one returned for all later equal items.
			if (!dictionary.TryGetValue(item, out value))
			{
				dictionary.Add(item, value = item);
			}

			return value;
		}

		readonly Dictionary<T, T> dictionary = new Dictionary<T, T>();
	}
}
