/*
 * Accumulates ints into a System.HashCode and yields the combined hash when converted to int.
 * IEnumerable<int> is implemented only so that collection-initializer syntax with Add compiles;
 * enumerating throws NotSupportedException.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin
{
    internal struct HashCodes : IEnumerable<int>
    {
        private HashCode hashCode;

        public void Add(int value) => this.hashCode.Add(value);

        public static implicit operator int(HashCodes hcc) => hcc.hashCode.ToHashCode();

        IEnumerator<int> IEnumerable<int>.GetEnumerator() => throw new NotSupportedException(nameof(HashCodes) + "_" + nameof(IEnumerable.GetEnumerator));
        IEnumerator IEnumerable.GetEnumerator() => throw new NotSupportedException(nameof(HashCodes) + "_" + nameof(IEnumerable.GetEnumerator));
    }
}
