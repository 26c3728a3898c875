/*
 * Extends the framework KeyedCollection so item keys come from a stored selector delegate, and
 * adds a range-checked positional read, try-get and get-or-default lookups, and a key change that
 * checks membership first.
 */
namespace External.Collections
{
  using System;
  using System.Collections.Generic;
  using System.Diagnostics.CodeAnalysis;
  using System.Runtime.CompilerServices;

  [SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix", Justification = "We have our own definition of a List object.")]
  internal sealed class KeyedCollection<TKey, TItem> : System.Collections.ObjectModel.KeyedCollection<TKey, TItem>
  {
    private readonly Func<TItem, TKey> keySelector;

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override TKey GetKeyForItem(TItem item)
    {
      // Without a selector no key can be derived, so InvalidOperationException is thrown.
      if (!ReferenceEqualityComparer<Func<TItem, TKey>>.Default.Equals(keySelector, null))
        return keySelector(item);

      throw new InvalidOperationException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public TItem GetByIndex(int index)
    {
      if (index < 0 || index >= Count)
        throw new ArgumentOutOfRangeException("index");

      return this[index];
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool TryGet(TKey key, out TItem item)
    {
      // On a miss the out item is set to default(TItem) and false is returned.
      if (Contains(key))
      {
        item = this[key];
        return true;
      }

      item = default (TItem);
      return false;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public TItem GetOrDefault(TKey key)
    {
      TItem obj;
      // The result flag is ignored, so a missing key and a stored default item both give
      // default(TItem).
      TryGet(key, out obj);
      return obj;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void ChangeItemKey(TItem item, TKey newKey)
    {
      if (!Contains(item))
        throw new ArgumentException("The item is not part of the collection.", "item");

      base.ChangeItemKey(item, newKey);
    }
  }
}
