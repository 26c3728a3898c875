using System.Collections.Generic;

namespace RalsaLin.Document.Utilities.Flyweight
{
	/// <summary>
	/// One implementation of the Flyweight pattern.
	/// 
	/// 
	/// 01. Whenever a provider gets used, it will be added here.
	/// 02. If the max-cap is reached, we try to freeze the oldest provider item.
	/// 04. If it does reach the flyweight pattern, it will be changed to the repeat item.
	/// 
	/// </summary>
	/// <typeparam name="T">The freezable type.</typeparam>
	internal sealed class FlyweightFactory<T> where T : Flyweight<T>
	{
		/// <summary>
		/// The queue holds at most this many providers; adding one more hands the oldest to the
		/// cache.
		/// </summary>
		const int MaxQueueSize = 100;

		/// <summary>
		/// 01. Whenever a provider gets used, it will be added here.
		/// </summary>
		public void AddItem(IFlyweightProvider<T> provider)
		{
			var queue = recentProviderQueue;
			queue.Enqueue(provider);
			if(queue.Count > MaxQueueSize)
			{
				//02. If the max-cap is reached, we try to freeze the oldest provider item.
				RemoveOldestFromQueue();
			}
		}

		/// <summary>
		/// 02. If the max-cap is reached, we try to freeze the oldest provider item.
		/// </summary>
		void RemoveOldestFromQueue()
		{
			var provider = recentProviderQueue.Dequeue();
			// A frozen item is already shared or cached, so only items still open are swapped for
			// the cached equal.
			if(provider.Item.IsFrozen == false)
			{
				//04. If it does reach the flyweight pattern, it will be changed to the repeat item.
				provider.Item = GetFlyweight(provider);
			}
		}

		/// <summary>
		/// Get the repeat item when an instance is encountered.
		/// A new item is cached and frozen, so it becomes the repeat item itself.
		/// </summary>
		public T GetFlyweight(T item)
		{
			var cache = flyweightCache;
			T cachedValue;
			// Lookup relies on T's equality and hash code; two equal items collapse to whichever
			// was cached first.
			if (cache.TryGetValue(item, out cachedValue))
			{
				return cachedValue;
			}

			cache.Add(item, item);
			//the item may be passed to a provider, so we freeze it
			item.Freeze();
			return item;
		}

		T GetFlyweight(IFlyweightProvider<T> provider)
		{
			return GetFlyweight(provider.Item);
		}

		Dictionary<T, T> flyweightCache = new Dictionary<T, T>();
		Queue<IFlyweightProvider<T>> recentProviderQueue = new Queue<IFlyweightProvider<T>>();
	}
}
