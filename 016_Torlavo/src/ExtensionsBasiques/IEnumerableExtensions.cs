/*
 * Returns the zero-based position of the first element that satisfies the predicate, and stops
 * enumerating there.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.ExtensionsBasiques
{
    public static class IEnumerableExtensions
    {
        public static int FirstIndexOf<T>(this IEnumerable<T> src, Func<T, bool> predicate)
        {
            var index = 0;
            foreach (var v in src)
            {
                if (predicate(v))
                    return index;
                index += 1;
            }

            // Reached for an empty sequence or when nothing matches.
            return -1;
        }
    }
}
