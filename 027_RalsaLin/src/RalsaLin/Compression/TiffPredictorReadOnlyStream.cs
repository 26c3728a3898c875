/*
 * Undoes TIFF horizontal differencing as a read-only stream. ReadBuffer fills one packed row of
 * colors × bitsPerComponent × columns bits, rounded up to whole bytes. Each channel after the
 * first pixel is stored as a difference from the same channel of the pixel to its left; the stream
 * adds these back modulo 2^bits. Bit depths of 1, 2, 4, 8 and 16 are handled.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing.Imaging.Pixels;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 [DebuggerDisplay("colors/bpc/columns = {colors}/{bitsPerComponent}/{columns}")]
 internal sealed class TiffPredictorReadOnlyStream : BufferedReadOnlyStream
 {
  private readonly int colors;
  private readonly int bitsPerComponent;
  private readonly int columns;
  private readonly byte[] line;
  /// <summary>
  /// Running total for each channel within the current row. The first pixel of each row sets it
  /// again, so no state carries from one row to the next.
  /// </summary>
  private readonly int[] previousPixel;

  public TiffPredictorReadOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false) : base(stream, leaveOpen)
  {
   this.colors = colors;
   this.bitsPerComponent = bitsPerComponent;
   this.columns = columns;
   line = new byte[(colors * bitsPerComponent * columns + 7) / 8];
   previousPixel = new int[colors];
  }

  protected override bool ReadBuffer()
  {
   int offset = 0, bytesRead;
   do
   {
    // Keeps reading until the row is full or the base stream ends; a short last row is zero-padded
    // before it is decoded.
    bytesRead = BaseStream.Read(line, offset, line.Length - offset);
    offset += bytesRead;
   } while (bytesRead > 0 && offset < line.Length);

   if (offset == 0)
   {
    Buffer = default(ArraySegment<byte>);
    return false;
   }
   else if (offset < line.Length)
   {
    Array.Clear(line, offset, line.Length - offset);
   }

   switch (bitsPerComponent)
   {
    case 1:
    var pixel1 = new Pixel1(line, 0, 7);
    // The first pixel is stored as is and becomes the starting point for each channel.
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel1.Channel;
     pixel1.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      // Adds the stored difference to the left value, keeps the sum within the bit width, and
      // stores it both in the row and as the next left value.
      pixel1.Channel = previousPixel[j] = (pixel1.Channel + previousPixel[j]) % 2;
      pixel1.MoveNext();
     }
    }
    break;
    case 2:
    var pixel2 = new Pixel2(line, 0, 6);
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel2.Channel;
     pixel2.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      pixel2.Channel = previousPixel[j] = (pixel2.Channel + previousPixel[j]) % 4;
      pixel2.MoveNext();
     }
    }
    break;
    case 4:
    var pixel4 = new Pixel4(line, 0, 4);
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel4.Channel;
     pixel4.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      pixel4.Channel = previousPixel[j] = (pixel4.Channel + previousPixel[j]) % 16;
      pixel4.MoveNext();
     }
    }
    break;
    case 8:
    var pixel8 = new Pixel8(line, 0);
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel8.Channel;
     pixel8.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      // For example, a first value of 250 followed by a stored difference of 10 decodes to (10 +
      // 250) % 256 = 4.
      pixel8.Channel = (byte) (previousPixel[j] = (pixel8.Channel + previousPixel[j]) % 256);
      pixel8.MoveNext();
     }
    }
    break;
    case 16:
    var pixel16BE = new Pixel16BE(line, 0);
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel16BE.Channel;
     pixel16BE.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      pixel16BE.Channel = previousPixel[j] = (pixel16BE.Channel + previousPixel[j]) % 65536;
      pixel16BE.MoveNext();
     }
    }
    break;
   }

   // A bit depth not listed in the switch returns the row unchanged.
   Buffer = new ArraySegment<byte>(line);
   return true;
  }
 }
}
