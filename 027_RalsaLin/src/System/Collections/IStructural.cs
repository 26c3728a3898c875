/*
 * Contracts for structural comparison and equality that take the comparer to apply as a parameter.
 */
namespace System.Collections {

    internal interface IStructuralComparable {
        int CompareTo(object other, IComparer comparer);
    }

    internal interface IStructuralEquatable {
        bool Equals(object other, IEqualityComparer comparer);
        int GetHashCode(IEqualityComparer comparer);
    }
}
