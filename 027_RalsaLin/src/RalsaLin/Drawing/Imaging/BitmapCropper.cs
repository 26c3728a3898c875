/*
 * Copies a rectangle out of a packed pixel buffer into a tightly cropped buffer, and pads a Bgra32
 * image with zero bytes on each side. Crop picks a routine by bits per pixel. The 1, 2 and 4 bit
 * routines copy whole bytes where the row start lines up with an output byte, and copy pixel by
 * pixel otherwise. Every routine walks the rows by adding the input and output strides to running
 * offsets, so the x indices inside a row stay relative to the row start.
 */
using System.Buffers;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging
{
  internal static class BitmapCropper
  {
    /// <summary>
    /// Only 1, 2 and 4 bits get their own routines; any other value is treated as whole bytes, so
    /// 24 bits becomes 3 bytes per pixel.
    /// </summary>
    public static void Crop(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, Int32Rect rect, int bitsPerPixel)
    {
      switch (bitsPerPixel)
      {
        case 1:
          Crop1(inPixels, inOffset, outPixels, outOffset, width, rect);
          break;
        case 2:
          Crop2(inPixels, inOffset, outPixels, outOffset, width, rect);
          break;
        case 4:
          Crop4(inPixels, inOffset, outPixels, outOffset, width, rect);
          break;
        default:
          Crop8(inPixels, inOffset, outPixels, outOffset, width, rect, bitsPerPixel / 8);
          break;
      }
    }

    /// <summary>
    /// Input rows use a stride computed from the full image width, output rows use one from the
    /// rectangle width, so each output row starts at a fresh byte.
    /// </summary>
    private static void Crop1(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, Int32Rect rect)
    {
      const int bitsPerChannel = 1;
      var inStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, width);
      var outStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, rect.Width);
      // Skips the rows above the rectangle; from here on inOffset always points at the start of
      // the current input row.
      inOffset += rect.Y * inStride;
      var inByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X, out var inBitOffset);
      // Output rows start their first pixel at bit 7, so when the input start pixel also sits at
      // bit 7, bytes line up one to one and can be copied whole.
      if (inBitOffset == 7)
      {
        var inEndByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X + rect.Width - 1, out var inEndBitOffset);
        // An end bit offset of 0 means the last pixel closes its byte, so every byte from start to
        // end, inclusive, can be copied as is.
        if (inEndBitOffset == 0)
        {
          for (int h = 0; h < rect.Height; h++)
          {
            for (int x = inByteOffset, o = outOffset; x <= inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            inOffset += inStride;
            outOffset += outStride;
          }
        }
        else
        {
          for (int h = 0; h < rect.Height; h++)
          {
            // Copies only the bytes before the end byte; the end byte holds trailing bits from
            // outside the rectangle and is handled below.
            for (int x = inByteOffset, o = outOffset; x < inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel1(inPixels, inOffset + inEndByteOffset, 7);
            var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel1(outPixels, outOffset + outStride - 1, 7);
            // Copies 8 minus inEndBitOffset pixels into the last output byte of the row; for
            // example an end bit offset of 3 runs i = 7, 6, 5, 4, 3, giving 5 pixels.
            for (int i = 7; i >= inEndBitOffset; i--, inPixel.MoveNext(), outPixel.MoveNext())
              outPixel.Channel = inPixel.Channel;
            outPixel.Pad(0);
            inOffset += inStride;
            outOffset += outStride;
          }
        }
      }
      else
      {
        // Unaligned start: each row is copied one pixel at a time from the input bit offset into
        // an output row that starts at bit 7, for rect.Width pixels.
        for (int h = 0; h < rect.Height; h++)
        {
          var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel1(inPixels, inOffset + inByteOffset, inBitOffset);
          var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel1(outPixels, outOffset, 7);
          for (int i = 0; i < rect.Width; i++, inPixel.MoveNext(), outPixel.MoveNext())
            outPixel.Channel = inPixel.Channel;
          outPixel.Pad(0);
          inOffset += inStride;
          outOffset += outStride;
        }
      }
    }

    /// <summary>
    /// Same scheme as the 1 bit routine with two bits per pixel, where bit 6 marks the first pixel
    /// of a byte.
    /// </summary>
    private static void Crop2(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, Int32Rect rect)
    {
      const int bitsPerChannel = 2;
      var inStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, width);
      var outStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, rect.Width);
      inOffset += rect.Y * inStride;
      var inByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X, out var inBitOffset);
      if (inBitOffset == 6)
      {
        var inEndByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X + rect.Width - 1, out var inEndBitOffset);
        if (inEndBitOffset == 0)
        {
          for (int h = 0; h < rect.Height; h++)
          {
            for (int x = inByteOffset, o = outOffset; x <= inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            inOffset += inStride;
            outOffset += outStride;
          }
        }
        else
        {
          for (int h = 0; h < rect.Height; h++)
          {
            for (int x = inByteOffset, o = outOffset; x < inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel2(inPixels, inOffset + inEndByteOffset, 6);
            var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel2(outPixels, outOffset + outStride - 1, 6);
            // Steps two bits per pixel; an end bit offset of 2 runs i = 6, 4, 2, which copies 3
            // pixels.
            for (int i = 6; i >= inEndBitOffset; i -= 2, inPixel.MoveNext(), outPixel.MoveNext())
              outPixel.Channel = inPixel.Channel;
            outPixel.Pad(0);
            inOffset += inStride;
            outOffset += outStride;
          }
        }
      }
      else
      {
        for (int h = 0; h < rect.Height; h++)
        {
          var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel2(inPixels, inOffset + inByteOffset, inBitOffset);
          var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel2(outPixels, outOffset, 6);
          for (int i = 0; i < rect.Width; i++, inPixel.MoveNext(), outPixel.MoveNext())
            outPixel.Channel = inPixel.Channel;
          outPixel.Pad(0);
          inOffset += inStride;
          outOffset += outStride;
        }
      }
    }

    /// <summary>
    /// Same scheme with two pixels per byte, where bit 4 marks the first pixel.
    /// </summary>
    private static void Crop4(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, Int32Rect rect)
    {
      const int bitsPerChannel = 4;
      var inStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, width);
      var outStride = BitmapPixelFormatExtensions.GetStride(bitsPerChannel, rect.Width);
      inOffset += rect.Y * inStride;
      var inByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X, out var inBitOffset);
      if (inBitOffset == 4)
      {
        var inEndByteOffset = BitmapPixelFormatConverter.GetByteAndBitOffsetInStride(bitsPerChannel, rect.X + rect.Width - 1, out var inEndBitOffset);
        if (inEndBitOffset == 0)
        {
          for (int h = 0; h < rect.Height; h++)
          {
            for (int x = inByteOffset, o = outOffset; x <= inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            inOffset += inStride;
            outOffset += outStride;
          }
        }
        else
        {
          for (int h = 0; h < rect.Height; h++)
          {
            for (int x = inByteOffset, o = outOffset; x < inEndByteOffset; x++, o++)
              outPixels[o] = inPixels[inOffset + x];
            var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel4(inPixels, inOffset + inEndByteOffset, 4);
            var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel4(outPixels, outOffset + outStride - 1, 4);
            // inEndBitOffset is 4 on this path, so the loop copies exactly one pixel, the high
            // half of the end byte.
            for (int i = 4; i >= inEndBitOffset; i -= 4, inPixel.MoveNext(), outPixel.MoveNext())
              outPixel.Channel = inPixel.Channel;
            outPixel.Pad(0);
            inOffset += inStride;
            outOffset += outStride;
          }
        }
      }
      else
      {
        for (int h = 0; h < rect.Height; h++)
        {
          var inPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel4(inPixels, inOffset + inByteOffset, inBitOffset);
          var outPixel = new RalsaLin.Drawing.Imaging.Pixels.Pixel4(outPixels, outOffset, 4);
          for (int i = 0; i < rect.Width; i++, inPixel.MoveNext(), outPixel.MoveNext())
            outPixel.Channel = inPixel.Channel;
          outPixel.Pad(0);
          inOffset += inStride;
          outOffset += outStride;
        }
      }
    }

    /// <summary>
    /// Byte-sized pixels always line up, so each row is one contiguous copy.
    /// </summary>
    private static void Crop8(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, Int32Rect rect, int bytesPerPixel)
    {
      // The stride here is a plain product of bytes per pixel and width, so input rows must have
      // no padding.
      var inStride = bytesPerPixel * width;
      var outStride = bytesPerPixel * rect.Width;
      inOffset += rect.Y * inStride;
      var inByteOffset = bytesPerPixel * rect.X;
      // Inclusive last byte of the rectangle row; with 4 bytes per pixel, rect.X 2 and rect.Width
      // 3, this copies bytes 8 to 19, which is 12 bytes, matching outStride.
      var inEndByteOffset = bytesPerPixel * (rect.X + rect.Width) - 1;
      for (int h = 0; h < rect.Height; h++)
      {
#pragma warning disable S3346 // @formatter:off
        for (int x = inByteOffset, o = outOffset; x <= inEndByteOffset; x++, o++)
#pragma warning restore S3346 // @formatter:on
          outPixels[o] = inPixels[inOffset + x];
        inOffset += inStride;
        outOffset += outStride;
      }
    }

    /// <summary>
    /// Writes a width by height Bgra32 image into a larger one, with top rows, left and right
    /// columns and bottom rows set to zero bytes, which is transparent black; input rows are read
    /// as tightly packed, 4 * width bytes each.
    /// </summary>
    public static void ExtendBgra32(byte[] inPixels, int inOffset, byte[] outPixels, int outOffset, int width, int height, int top, int left, int right, int bottom)
    {
      // outStride counts pixels, not bytes, so each use multiplies it by 4.
      var outStride = left + width + right;
      // Example: left 1, width 2, right 1 and top 1 give a 4 pixel row, so the first 16 bytes are
      // zeroed.
      var outEndOffset = outOffset + 4 * outStride * top;
#pragma warning disable S3346, S1225 // @formatter:off
      for (; outOffset < outEndOffset; outOffset++)
#pragma warning restore S3346, S1225 // @formatter:on
        outPixels[outOffset] = 0;
      var leftCount = 4 * left;
      var rightCount = 4 * right;
      var inCount = 4 * width;
#pragma warning disable S3346, S1225 // @formatter:off
      // Each output row is left zeros, then the copied input row, then right zeros; both offsets
      // advance as they go, so no row arithmetic is needed.
      for (int i = 0; i < height; i++)
      {
        for (int j = 0; j < leftCount; j++)
          outPixels[outOffset + j] = 0;
        outOffset += leftCount;
        for (int j = 0; j < inCount; j++)
          outPixels[outOffset + j] = inPixels[inOffset + j];
        inOffset += inCount;
        outOffset += inCount;
        for (int j = 0; j < rightCount; j++)
          outPixels[outOffset + j] = 0;
        outOffset += rightCount;
      }
      // outOffset now points just past the last image row, so the bottom rows are zeroed from
      // there.
      outEndOffset = outOffset + 4 * outStride * bottom;
      for (; outOffset < outEndOffset; outOffset++)
        outPixels[outOffset] = 0;
#pragma warning restore S3346, S1225 // @formatter:on
    }
  }
}
