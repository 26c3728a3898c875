/*
 * Reverses PNG row filtering as a read-only stream. ReadBuffer reads one stored row at a time: a
 * filter-type byte followed by bytesPerLine data bytes. It undoes the filter using the previous
 * decoded row and exposes only the data bytes. The two static helpers decode whole images inside
 * one byte array; they differ in where each decoded row is placed. PaethPredictor is shared with
 * the matching write stream.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 /// <summary>
 /// Este <see cref="Stream"/> implementa el decoder de filtros Png.
 /// </summary>
 [DebuggerDisplay("bpp/line = {bytesPerPixel}/{line.Length}")]
 internal sealed class PngFilterReadOnlyStream : BufferedReadOnlyStream
 {
  private readonly int bytesPerPixel;
  private readonly int bytesPerLine;
  /// <summary>
  /// Holds the filter byte at index 0 and the row data after it. After a read it holds the newly
  /// decoded row.
  /// </summary>
  private byte[] line;
  /// <summary>
  /// Has the same layout as line, so index i refers to the same byte in both. It starts zeroed,
  /// which gives the first row an all-zero row above it.
  /// </summary>
  private byte[] previousLine;

  /// <summary>
  /// Novedad : En la operación interna, byte[] p no tiene Png Filter Type.
  /// </summary>
  public static void Read(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
  {
   // Decodes rows so that they follow each other tightly, with no filter bytes. The MemoryStream
   // reads the same array p that receives the output, so each decoded row is written over filtered
   // input that has already been read.
   int lineBytes = colors * (bitsPerComponent / 8) * width;
   int actualLineBytes = 1 + lineBytes;
   using (var stream = new PngFilterReadOnlyStream(colors, bitsPerComponent, width, new MemoryStream(p, offset, actualLineBytes * height), false))
   {
    for (int i = 0; i < height; i++)
    {
     stream.Read(p, offset, lineBytes);
     offset += lineBytes;
    }
   }
  }

  /// <summary>
  /// Operación interna.
  /// </summary>
  public static void ReadWithFilterType(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
  {
   int lineBytes = colors * (bitsPerComponent / 8) * width;
   int actualLineBytes = 1 + lineBytes;
   using (var stream = new PngFilterReadOnlyStream(colors, bitsPerComponent, width, new MemoryStream(p, offset, actualLineBytes * height), false))
   {
    for (int i = 0; i < height; i++)
    {
     stream.Read(p, offset + 1, lineBytes);
     // Advances by the stored row length, so each decoded row stays in its own slot after its
     // filter byte.
     offset += actualLineBytes;
    }
   }
  }

  public PngFilterReadOnlyStream(int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false) : base(stream, leaveOpen)
  {
   // Rounds up to whole bytes. For example, 3 colors at 8 bits give 3 bytes per pixel, and 1 color
   // at 1 bit gives 1. The Sub, Average and Paeth filters look back this many bytes.
   bytesPerPixel = (colors * bitsPerComponent + 7) / 8;
   bytesPerLine = (colors * bitsPerComponent * columns + 7) / 8;
   line = new byte[1 + bytesPerLine];
   previousLine = new byte[1 + bytesPerLine];
  }

  protected override bool ReadBuffer()
  {
   // The row decoded last becomes previousLine, and its old buffer is reused for the new row.
   Util.Swap(ref previousLine, ref line);
   int offset = 0, bytesRead;
   do
   {
    // Keeps reading until the row is full or the base stream ends, because one Read call may
    // return fewer bytes than requested.
    bytesRead = BaseStream.Read(line, offset, line.Length - offset);
    offset += bytesRead;
   } while (bytesRead > 0 && offset < line.Length);

   // When no bytes are left, the stream has ended. A short last row is zero-filled and decoded
   // like a full row.
   if (offset == 0)
   {
    Buffer = default(ArraySegment<byte>);
    return false;
   }
   else if (offset < line.Length)
   {
    Array.Clear(line, offset, line.Length - offset);
   }

   PngFilterType filterType = (PngFilterType)line[0];
   switch (filterType)
   {
    case PngFilterType.None:
    break;
    case PngFilterType.Sub:
    // The first bytesPerPixel bytes have no pixel to their left, which counts as 0, so they stay
    // unchanged.
    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
    {
     line[i] += line[i - bytesPerPixel];
    }
    break;
    case PngFilterType.Up:
    for (int i = 1; i < line.Length; i++)
    {
     line[i] += previousLine[i];
    }
    break;
    case PngFilterType.Average:
    // For the first pixel the left value counts as 0, so the prediction is half of the byte above.
    for (int i = 1; i < 1 + bytesPerPixel; i++)
    {
     line[i] += (byte) (previousLine[i] >> 1);
    }
    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
    {
     line[i] += (byte) ((line[i - bytesPerPixel] + previousLine[i]) >> 1);
    }
    break;
    case PngFilterType.Paeth:
    // For the first pixel both the left and upper-left values are 0, so the predictor always
    // returns the byte above; adding it directly gives the same result.
    for (int i = 1; i < 1 + bytesPerPixel; i++)
    {
     line[i] += previousLine[i];
    }
    for (int i = 1 + bytesPerPixel; i < line.Length; i++)
    {
     line[i] += PaethPredictor(line[i - bytesPerPixel], previousLine[i], previousLine[i - bytesPerPixel]);
    }
    break;
   }

   // Leaves out the filter byte at index 0, so readers see only pixel data. A filter type not
   // listed in the switch leaves the row unchanged.
   Buffer = new ArraySegment<byte>(line, 1, bytesPerLine);
   return true;
  }

  /// <summary>
  /// <see cref="http://www.libpng.org/pub/png/book/chapter09.html"/>
  /// </summary>
  internal static byte PaethPredictor(byte a, byte b, byte c)
  {
   // Returns whichever of left (a), above (b) or upper-left (c) is closest to a + b - c,
   // preferring a, then b, when they tie. For example, a=10, b=20, c=15 gives p=15, pa=5, pb=5 and
   // pc=0, so the result is c.
   int p = a + b - c;
   int pa = Math.Abs(p - a);
   int pb = Math.Abs(p - b);
   int pc = Math.Abs(p - c);
   return pa <= pb && pa <= pc ? a : pb <= pc ? b : c;
  }
 }
}
