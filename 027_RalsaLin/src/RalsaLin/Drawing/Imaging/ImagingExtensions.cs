/*
 * Helpers for bitmap frames: a DPI fallback, buffer sizes from stride times height, and reading
 * pixels into pooled or caller-supplied buffers.
 */
using System;
using System.Buffers;

namespace RalsaLin.Drawing.Imaging
{
  internal static class ImagingExtensions
  {
    /// <summary>
    /// NaN is taken to mean no DPI was set, and 96 is used in its place.
    /// </summary>
    public static double GetOrDefaultDpi(this double dpi, double defaultDpi = 96.0)
      => double.IsNaN(dpi) ? defaultDpi : dpi;

    public static int GetSize(this BitmapFrame bitmapFrame)
      => GetSize(bitmapFrame.PixelFormat, bitmapFrame.Width, bitmapFrame.Height);

    public static int GetSize(this BitmapPixelFormat pixelFormat, int width, int height)
      => pixelFormat.GetStride(width) * height;

    public static ArraySegment<byte> ReadPixels(this BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool = null, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default)
    {
      var bufferSize = bitmapFrame.GetSize();
      // When a target format is given, the buffer must fit both the frame's own format and the
      // target, so the larger of the two sizes is used.
      var size = pixelFormat == BitmapPixelFormat.Default ? bufferSize : Math.Max(bufferSize, GetSize(pixelFormat, bitmapFrame.Width, bitmapFrame.Height));
      return ReadPixels(bitmapFrame, size, arrayPool, pixelFormat);
    }

    public static ArraySegment<byte> ReadPixels(this BitmapFrame bitmapFrame, int size, ArrayPool<byte> arrayPool = null, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default)
    {
      if (arrayPool == null)
        arrayPool = ArrayPool<byte>.Shared;
      // Rent may return a longer array, so the segment limits the usable part to exactly size
      // bytes.
      var value = new ArraySegment<byte>(arrayPool.Rent(size), 0, size);
      ReadPixels(bitmapFrame, arrayPool, value, pixelFormat);
      return value;
    }

    public static void ReadPixels(this BitmapFrame bitmapFrame, ArrayPool<byte> arrayPool, ArraySegment<byte> buffer, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default)
    {
      if (arrayPool == null)
        arrayPool = ArrayPool<byte>.Shared;
      // The wrapping pool hands the frame the caller's array on its first rent, so the frame can
      // read straight into it.
      bitmapFrame.ReadPixels(readBuffer=> {
        // If the frame read into another array, its bytes are copied to the start of the caller's
        // array.
        if (readBuffer.Array != buffer.Array)
          Buffer.BlockCopy(readBuffer.Array, readBuffer.Offset, buffer.Array, 0, readBuffer.Count);
      }, pixelFormat: pixelFormat, arrayPool: new BufferArrayPool(buffer.Array, arrayPool));
    }

    /// <summary>
    /// Pool that serves one fixed array the first time a request fits, and sends every other
    /// request to an inner pool.
    /// </summary>
    private sealed class BufferArrayPool : ArrayPool<byte>
    {
      private readonly byte[] buffer;
      private readonly ArrayPool<byte> arrayPool;
      private bool bufferRented;

      internal BufferArrayPool(byte[] buffer, ArrayPool<byte> arrayPool)
      {
        this.buffer = buffer;
        this.arrayPool = arrayPool;
      }

      public override byte[] Rent(int minimumLength)
      {
        // The fixed array is handed out at most once, because bufferRented is never reset;
        // requests larger than it go to the inner pool.
        if (!bufferRented && buffer.Length >= minimumLength)
        {
          bufferRented = true;
          return buffer;
        }
        else
          return arrayPool.Rent(minimumLength);
      }

      /// <summary>
      /// The caller owns the fixed array, so it is never given to the inner pool.
      /// </summary>
      public override void Return(byte[] array, bool clearArray = false)
      {
        if (array != buffer)
          arrayPool.Return(array, clearArray);
      }
    }
  }
}
