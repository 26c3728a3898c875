/*
 * Specialises the freezable collection for value-type elements. It provides one shared, already
 * frozen empty instance and a typed Equals that uses the base class's element-by-element
 * comparison.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Caching
{
 internal sealed class ValueTypeCollection<TStruct> : FreezableCollectionBase<TStruct>, IEquatable<ValueTypeCollection<TStruct>> where TStruct : struct, IEquatable<TStruct>
 {
  /// <summary>
  /// A single frozen empty collection that callers can share; any attempt to change it throws.
  /// </summary>
  public static readonly ValueTypeCollection<TStruct> EmptyFrozen = CreateEmptyFrozen();

  #region Construction

  public ValueTypeCollection() { }
  public ValueTypeCollection(IEnumerable<TStruct> collection) : base(collection) { }

  public bool Equals(ValueTypeCollection<TStruct> other)
  {
   return base.Equals(other);
  }

  private static ValueTypeCollection<TStruct> CreateEmptyFrozen()
  {
   var result = new ValueTypeCollection<TStruct>();
   // Freezes with a null context right after construction, so the shared instance is never seen in
   // a mutable state.
   result.Freeze(null);
   return result;
  }

  #endregion
 }
}
