/*
 * Runs an action on every item of a sequence, immediately and in enumeration order.
 */
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    internal static class EnumerableExtensions
    {
        public static void Execute<T>(this IEnumerable<T> enumerable, System.Action<T> action)
        {
            foreach (var item in enumerable)
                action(item);
        }
    }
}
