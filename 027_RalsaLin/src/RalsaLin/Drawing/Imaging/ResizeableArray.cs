/*
 * Wraps an array segment together with the pool it came from, and grows, shrinks, clones and
 * returns that array. ownsArray decides whether the current array is given back to the pool on
 * resize and on dispose.
 */
using System;

namespace RalsaLin.Drawing.Imaging
{
  internal class ResizeableArray<T> : IResizeableArray<T>
  {
    private bool ownsArray;
    private bool disposed;

    public System.Buffers.ArrayPool<T> ArrayPool { get; }

    public ArraySegment<T> Value { get; private set; }

    private ResizeableArray(System.Buffers.ArrayPool<T> arrayPool, ArraySegment<T> value, bool ownsArray = false)
    {
      this.ownsArray = ownsArray;
      Value = value;
      ArrayPool = arrayPool;
    }

    public static IResizeableArray<T> Create(IArrayContainer<T> arrayContainer)
      => Create(arrayContainer.Value, arrayContainer.ArrayPool);

    public static IResizeableArray<T> Create(int size = 0, System.Buffers.ArrayPool<T> arrayPool = null)
    {
      if (arrayPool == null)
        arrayPool = System.Buffers.ArrayPool<T>.Shared;
      return Create(new ArraySegment<T>(arrayPool.Rent(size), 0, size), arrayPool, true);
    }

    /// <summary>
    /// The array counts as owned only when a pool was passed in; the size-based Create always
    /// passes a pool and true, so arrays it rents are owned.
    /// </summary>
    public static IResizeableArray<T> Create(ArraySegment<T> value, System.Buffers.ArrayPool<T> arrayPool = null, bool ownsArray = false)
      => new ResizeableArray<T>(arrayPool ?? System.Buffers.ArrayPool<T>.Shared, value, ownsArray && arrayPool != null);

    private void ReturnArray()
    {
      if (ownsArray)
        ArrayPool.Return(Value.Array);
    }

    public void Resize(int newSize, bool keepContents = false)
    {
      if (newSize == Value.Count)
        return;
      // Shrinking keeps the same array and offset and only shortens the count.
      if (newSize < Value.Count)
      {
        Value = new ArraySegment<T>(Value.Array, Value.Offset, newSize);
        return;
      }
      if (newSize <= Value.Array.Length)
      {
        var offset = Value.Offset;
        // When the array is long enough, the data is moved down to index 0 so the longer segment
        // fits; for example offset 3, count 4 and newSize 6 move elements 3 to 6 to 0 to 3.
        // Copying upward is correct here because the target index is always below the source.
        if (keepContents && offset > 0)
        {
          var count = Value.Count;
          var array = Value.Array;
#pragma warning disable S1225 // @formatter:off
          // Elements past the old count keep whatever the array already held.
          for (int i = 0; i < count; i++)
            array[i] = array[i + offset];
#pragma warning restore S1225 // @formatter:on
        }
        Value = new ArraySegment<T>(Value.Array, 0, newSize);
        return;
      }
      // Otherwise a new array is rented; pool arrays are not cleared, so the added elements hold
      // arbitrary values.
      if (keepContents)
      {
        var newArray = ArrayPool.Rent(newSize);
        // Array.Copy counts elements, so this copies whole elements for any T.
        Array.Copy(Value.Array, Value.Offset, newArray, 0, Value.Count);
        // The old array goes back to the pool only after its contents have been copied out of it.
        ReturnArray();
        Value = new ArraySegment<T>(newArray, 0, newSize);
        return;
      }
      ReturnArray();
      Value = new ArraySegment<T>(ArrayPool.Rent(newSize), 0, newSize);
    }

    public IResizeableArray<T> Clone(int? newSize = null)
    {
      // The clone rents its own owned array from the same pool, and copies as many elements as fit
      // in the shorter of the two.
      var clone = ResizeableArray<T>.Create(newSize ?? Value.Count, ArrayPool);
      var count = Math.Min(Value.Count, clone.Value.Count);
      Array.Copy(Value.Array, Value.Offset, clone.Value.Array, 0, count);
      return clone;
    }

    public void Dispose()
    {
      // The disposed flag makes the array return happen once, even if Dispose is called again.
      if (!disposed)
      {
        disposed = true;
        ReturnArray();
      }
      GC.SuppressFinalize(this);
    }
  }
}
