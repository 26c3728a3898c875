/*
 * Extends ITuple with comparer-based hashing and a ToStringEnd member.
 */
using System.Runtime.CompilerServices;

namespace System {
    internal interface IValueTupleInternal : ITuple {
        int GetHashCode(Collections.IEqualityComparer comparer);
        string ToStringEnd();
    }
}
