/*
 * Compares reference-type instances by identity, bypassing any overridden Equals, through the one
 * shared Default instance.
 */
namespace External.Collections
{
  using System.Collections.Generic;
  using System.Runtime.CompilerServices;

  internal sealed class ReferenceEqualityComparer<T> : IEqualityComparer<T> where T : class
  {
    public static readonly ReferenceEqualityComparer<T> Default = new ReferenceEqualityComparer<T>();

    [MethodImpl(MethodImplOptions.NoInlining)]
    private ReferenceEqualityComparer()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Equals(T x, T y)
    {
      return x == y;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public int GetHashCode(T obj)
    {
      // RuntimeHelpers.GetHashCode yields the identity hash even when GetHashCode is overridden,
      // matching the identity test in Equals.
      return RuntimeHelpers.GetHashCode(obj);
    }
  }
}
