/*
 * Wraps a non-null sequence so callers see only enumeration and a Count, with the debugger showing
 * that count and the items. Both enumerator methods hand out the wrapped sequence's own
 * enumerator, so nothing is buffered.
 */
namespace External.Collections
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Reflection;
  using System.Runtime.CompilerServices;

  [DebuggerDisplay("Count = {Count}")]
  [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
  internal sealed class Enumerable<T> : IEnumerable<T>, IEnumerable
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IEnumerable<T> source;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Enumerable(IEnumerable<T> source)
    {
      if (source == null)
        throw new ArgumentNullException("source");

      this.source = source;
    }

    [Obfuscation]
    public int Count
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        // A source implementing the non-generic IList answers from its own Count. Any other source
        // is walked with a new enumerator on every read, so a lazy sequence runs again each time.
        var list = source as IList;
        if (list != null)
          return list.Count;

        int count = 0;
        using (IEnumerator<T> enumerator = source.GetEnumerator())
        {
          while (enumerator.MoveNext())
            ++count;
        }
        return count;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerator<T> GetEnumerator()
    {
      return source.GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
      return source.GetEnumerator();
    }
  }
}
