/*
 * Applies TIFF horizontal differencing as a write-only stream. Each full packed row in line is
 * rewritten in place: every channel after the first pixel becomes its difference from the same
 * channel of the pixel to its left, masked to the bit width. The row is then written to the base
 * stream. A partial last row is zero-padded first.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing.Imaging.Pixels;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 [DebuggerDisplay("colors/bpc/columns = {colors}/{bitsPerComponent}/{columns}")]
 internal sealed class TiffPredictorWriteOnlyStream : BufferedWriteOnlyStream
 {
  private readonly int colors;
  private readonly int bitsPerComponent;
  private readonly int columns;
  private readonly byte[] line;
  /// <summary>
  /// Original channel values of the pixel to the left. They are saved before each channel is
  /// overwritten with its difference.
  /// </summary>
  private readonly int[] previousPixel;

  public TiffPredictorWriteOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false) : base(stream, leaveOpen)
  {
   this.colors = colors;
   this.bitsPerComponent = bitsPerComponent;
   this.columns = columns;
   line = new byte[(colors * bitsPerComponent * columns + 7) / 8];
   previousPixel = new int[colors];
   Buffer = new ArraySegment<byte>(line);
  }

  protected override void WriteBuffer()
  {
   switch (bitsPerComponent)
   {
    case 1:
    var pixel1 = new Pixel1(line, 0, 7);
    // The first pixel is written unchanged and becomes the first left value for each channel.
    for (int i = 0; i < colors; i++)
    {
     previousPixel[i] = pixel1.Channel;
     pixel1.MoveNext();
    }
    for (int i = 1; i < columns; i++)
    {
     for (int j = 0; j < colors; j++)
     {
      // Takes the previous original value before previousPixel[j] is replaced by the current
      // original value. The difference must use the original values, not the differences already
      // written into the row.
      int t = previousPixel[j];
      pixel1.Channel = ((previousPixel[j] = pixel1.Channel) - t) % 2 & 1;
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
      int t = previousPixel[j];
      pixel2.Channel = ((previousPixel[j] = pixel2.Channel) - t) % 4 & 3;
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
      int t = previousPixel[j];
      pixel4.Channel = ((previousPixel[j] = pixel4.Channel) - t) % 16 & 15;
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
      int t = previousPixel[j];
      // Taking the remainder can give a negative result, and the mask brings it back into range.
      // For example, a current value of 4 with 250 to its left gives (4 - 250) % 256 = -246, and
      // -246 & 255 = 10, which the reader turns back into 4.
      pixel8.Channel = (byte) (((previousPixel[j] = pixel8.Channel) - t) % 256 & 255);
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
      int t = previousPixel[j];
      pixel16BE.Channel = ((previousPixel[j] = pixel16BE.Channel) - t) % 65536 & 65535;
      pixel16BE.MoveNext();
     }
    }
    break;
   }

   // The same line array is reused for the next row. Its channel values have now been replaced by
   // the differences.
   BaseStream.WriteByteArray(line);
  }

  protected override void WriteBufferFinal(int count)
  {
   // Bytes after count are zeroed, so the final row has a full, fixed length.
   for (int i = count; i < line.Length; i++)
   {
    line[i] = 0;
   }

   WriteBuffer();
  }
 }
}
