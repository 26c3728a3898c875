using System;
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    internal static class IListExtensions
    {
        /// <summary>
        /// Adds the elements of the specified collection to the end of this <see cref="IList{T}"/>.
        /// </summary>
        /// <typeparam name="T">The type of the list elements.</typeparam>
        /// <param name="list">The list to add the range to.</param>
        /// <param name="items">The items to add to the end of the list. If the collection itself is null, nothing is added; it can contain elements that are null
        /// , if type <typeparamref name="T"/> is a reference type.</param>
        public static void AddRange<T>(this IList<T> list, IEnumerable<T> items)
        {
            if (list == null)
                throw new ArgumentNullException("list");
            // A null items collection is a no-op by design, while a null list throws.
            if (items == null)
                return;
            // call the AddRange method directly on List<T> if possible
            var realList = list as List<T>;
            if (realList != null)
            {
                // List<T>.AddRange can use the source's count to grow its storage only once.
                realList.AddRange(items);
            }
            else
            {
                foreach (var item in items)
                    list.Add(item);
            }
        }
    }
}
