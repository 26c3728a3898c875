/*
 * Keeps key/value pairs in insertion order with lookup by key, using each pair's Key as its
 * collection key.
 */
namespace External.Collections
{
  using System.Collections.Generic;
  using System.Runtime.CompilerServices;

  internal sealed class OrderedDictionary<TKey, TValue> : System.Collections.ObjectModel.KeyedCollection<TKey, KeyValuePair<TKey, TValue>>
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public TValue GetValueOrDefault(TKey key)
    {
      if (!Contains(key))
        return default (TValue);

      return this[key].Value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void SetValueOrDefault(TKey key, TValue value)
    {
      // An existing key keeps its position and only its pair is replaced; a new key is appended.
      // With keys a, b, setting a again leaves a first.
      if (Contains(key))
        this[IndexOf(this[key])] = new KeyValuePair<TKey, TValue>(key, value);
      else
        Add(new KeyValuePair<TKey, TValue>(key, value));
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public TKey GetKey(int index)
    {
      return this[index].Key;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override TKey GetKeyForItem(KeyValuePair<TKey, TValue> item)
    {
      return item.Key;
    }
  }
}
