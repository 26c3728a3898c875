/*
 * Generic over a type derived from Flyweight of itself, it keeps a dictionary from T to T and a
 * first-in, first-out queue of providers.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.Utilities.Flyweight
{
    internal sealed class FlyweightFactory<T> where T : Flyweight<T>
    {
        private Dictionary<T, T> flyweightCache = new Dictionary<T, T>();
        private Queue<IFlyweightProvider<T>> recentProviderQueue = new Queue<IFlyweightProvider<T>>();

        public void AddItem(IFlyweightProvider<T> provider)
        {
        }

        private void RemoveOldestFromQueue()
        {
        }

        public T GetFlyweight(T item)
        {
            return default(T);
        }

        /// <summary>
        /// This provider overload is private, so code outside the class reaches flyweights only
        /// through the public item overload.
        /// </summary>
        private T GetFlyweight(IFlyweightProvider<T> provider)
        {
            return default(T);
        }
    }
}
