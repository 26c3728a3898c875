/*
 * Provides byte-array helpers for element-wise copying, cloning, resizing, reversing, comparing
 * and 32-bit little-endian conversion. It also has a mutable class wrapper that gives a struct
 * value reference identity while comparing and hashing by the wrapped value.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin
{
  internal static class Block
  {
    public static int Copy(byte[] src, int srcOffset, byte[] dst, int dstOffset, int count)
    {
      for (int n = 0; n < count; n++)
      {
        dst[dstOffset + n] = src[srcOffset + n];
      }

      return count;
    }

    public static byte[] Clone(byte[] src)
    {
      var dst = new byte[src.Length];
      Copy(src, 0, dst, 0, src.Length);
      return dst;
    }

    /// <summary>
    /// Copies only the smaller of the two lengths, so growing pads with zeros and shrinking drops
    /// the tail.
    /// </summary>
    public static byte[] Resize(byte[] src, int newSize)
    {
      var dst = new byte[newSize];
      Copy(src, 0, dst, 0, Math.Min(src.Length, newSize));
      return dst;
    }

    /// <summary>
    /// Only the first count bytes of src are read; e.g. {1,2,3,4} with count 3 gives {3,2,1}.
    /// </summary>
    public static byte[] Reverse(byte[] src, int count)
    {
      var dst = new byte[count];
      for (int n = 0; n < count; n++)
      {
        dst[dst.Length - 1 - n] = src[n];
      }

      return dst;
    }

    public static byte[] FromUInt32(uint value) => FromInt32(unchecked((int)value));

    /// <summary>
    /// Least significant byte first: 0x11223344 gives {0x44,0x33,0x22,0x11}, the order ToInt32
    /// reads back.
    /// </summary>
    public static byte[] FromInt32(int value)
    {
      return new byte[]
      {
        (byte)(value & 0xff),
        (byte)((value >> 8) & 0xff),
        (byte)((value >> 16) & 0xff),
        (byte)((value >> 24) & 0xff),
      };
    }

    public static int ToInt32(byte[] value, int startIndex)
    {
      return value[startIndex + 0] | (value[startIndex + 1] << 8) | (value[startIndex + 2] << 16) | (value[startIndex + 3] << 24);
    }

    public static bool Equals(byte[] src, int srcOffset, byte[] dst, int dstOffset, int count)
    {
      for (int n = 0; n < count; n++)
      {
        if (src[srcOffset + n] != dst[dstOffset + n])
        {
          return false;
        }
      }

      return true;
    }

    /// <summary>
    /// Unlike the ranged overload, arrays of different lengths are unequal before any byte is
    /// compared.
    /// </summary>
    public static bool Equals(byte[] src, byte[] dst)
    {
      if (src.Length != dst.Length)
      {
        return false;
      }

      for (int n = 0; n < src.Length; n++)
      {
        if (src[n] != dst[n])
        {
          return false;
        }
      }

      return true;
    }
  }

  internal sealed class BoxedValue<T> : IEquatable<BoxedValue<T>>
    where T : struct
  {
    public T Value
    {
      get;
      set;
    }

    public override int GetHashCode() => Value.GetHashCode();

    /// <summary>
    /// Any object that is not a BoxedValue of the same T, including null, compares unequal.
    /// </summary>
    public override bool Equals(object obj)
    {
      var other = obj as BoxedValue<T>;
      if (other is null)
      {
        return false;
      }

      return Equals(other);
    }

    public bool Equals(BoxedValue<T> other)
    {
      if (other is null)
      {
        return false;
      }

      return EqualityComparer<T>.Default.Equals(Value, other.Value);
    }

    public override string ToString() => Value.ToString();
  }
}
