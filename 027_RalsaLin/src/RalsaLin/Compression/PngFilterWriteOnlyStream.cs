/*
 * Applies PNG row filtering as a write-only stream. Written bytes collect in line, which is
 * exposed as Buffer. Each WriteBuffer call writes one output row: the current filter-type byte
 * followed by the filtered bytes, computed against the previous raw row. The rows are then swapped
 * so the next row is filtered against this one. The static helpers filter whole images in place,
 * using the filter byte stored at the start of each row.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 /// <summary>
 /// Este <see cref="Stream"/> implementa el encoder de filtros Png.
 /// </summary>
 [DebuggerDisplay("bpp/line = {bytesPerPixel}/{line.Length}")]
 internal sealed class PngFilterWriteOnlyStream : BufferedWriteOnlyStream
 {
  private readonly int bytesPerPixel;
  /// <summary>
  /// Output row: the filter byte followed by bytesPerLine filtered bytes, so it is one byte longer
  /// than line.
  /// </summary>
  private readonly byte[] filteredLine;
  private PngFilterType filterType;
  /// <summary>
  /// Holds the raw, unfiltered row. After a flush it is swapped with previousLine, so filtering
  /// always uses raw values and never the filtered ones.
  /// </summary>
  private byte[] line;
  private byte[] previousLine;

  /// <summary>
  /// Novedad : En la operación interna según byte[] p, el Png Filter Type está incluido.
  /// </summary>
  public static void Write(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
  {
   int lineBytes = colors * (bitsPerComponent / 8) * width;
   int actualLineBytes = 1 + lineBytes;
   using (var stream = new PngFilterWriteOnlyStream((PngFilterType) 15, colors, bitsPerComponent, width, new MemoryStream(p, offset, actualLineBytes * height), false))
   {
    for (int i = 0; i < height; i++)
    {
     // Reads this row's filter byte from p and steps past it before the row's data is written. The
     // filtered row then goes back into p starting where that filter byte was.
     stream.filterType = (PngFilterType) p[offset++];
     stream.Write(p, offset, lineBytes);
     offset += lineBytes;
    }
   }
  }

  /// <summary>
  /// Operación interna. Los filter type se cargan de byte[] p.
  /// </summary>
  public static void WriteWithFilterType(byte[] p, int offset, int width, int height, int colors, int bitsPerComponent)
  {
   int lineBytes = colors * (bitsPerComponent / 8) * width;
   int actualLineBytes = 1 + lineBytes;
   using (var stream = new PngFilterWriteOnlyStream((PngFilterType) 15, colors, bitsPerComponent, width, new MemoryStream(p, offset, actualLineBytes * height), false))
   {
    for (int i = 0; i < height; i++)
    {
     // Works the same way as Write: each row's filter byte is read from p and set on the stream
     // before that row's bytes are written.
     stream.filterType = (PngFilterType) p[offset++];
     stream.Write(p, offset, lineBytes);
     offset += lineBytes;
    }
   }
  }

  public PngFilterWriteOnlyStream(PngFilterType filterType, int colors, int bitsPerComponent, int columns, Stream stream, bool leaveOpen = false) : base(stream, leaveOpen)
  {
   this.filterType = filterType;
   bytesPerPixel = (colors * bitsPerComponent + 7) / 8;
   int bytesPerLine = (colors * bitsPerComponent * columns + 7) / 8;
   filteredLine = new byte[1 + bytesPerLine];
   line = new byte[bytesPerLine];
   previousLine = new byte[bytesPerLine];
   // Written bytes collect in line. WriteBuffer points Buffer at line again after every swap.
   Buffer = new ArraySegment<byte>(line);
  }

  protected override void WriteBuffer()
  {
   // Records the chosen filter in the row's first byte. The default branch below overwrites it
   // when it changes the filter.
   filteredLine[0] = (byte) filterType;
   switch (filterType)
   {
    case PngFilterType.None :
    for (int i = 0; i < line.Length; i++)
    {
     filteredLine[i + 1] = line[i];
    }
    break;
    case PngFilterType.Sub :
    // The first pixel has no pixel to its left, so Sub copies it unchanged. This matches the
    // reader, which treats the left value as 0.
    for (int i = 0; i < bytesPerPixel; i++)
    {
     filteredLine[i + 1] = line[i];
    }
    for (int i = bytesPerPixel; i < line.Length; i++)
    {
     filteredLine[i + 1] = (byte) (line[i] - line[i - bytesPerPixel]);
    }
    break;
    case PngFilterType.Up :
    for (int i = 0; i < line.Length; i++)
    {
     filteredLine[i + 1] = (byte) (line[i] - previousLine[i]);
    }
    break;
    case PngFilterType.Average :
    for (int i = 0; i < bytesPerPixel; i++)
    {
     // With no pixel to the left, the prediction is half of the byte above, matching the reader's
     // first-pixel case.
     filteredLine[i + 1] = (byte) (line[i] - (previousLine[i] >> 1));
    }
    for (int i = bytesPerPixel; i < line.Length; i++)
    {
     filteredLine[i + 1] = (byte) (line[i] - ((line[i - bytesPerPixel] + previousLine[i]) >> 1));
    }
    break;
    case PngFilterType.Paeth :
    for (int i = 0; i < bytesPerPixel; i++)
    {
     // With left and upper-left both 0, the Paeth prediction is the byte above, so the first pixel
     // stores the difference from it.
     filteredLine[i + 1] = (byte) (line[i] - previousLine[i]);
    }
    for (int i = bytesPerPixel; i < line.Length; i++)
    {
     filteredLine[i + 1] = (byte) (line[i] - PngFilterReadOnlyStream.PaethPredictor(line[i - bytesPerPixel], previousLine[i], previousLine[i - bytesPerPixel]));
    }
    break;
    default :
    // Any filter value not listed above is written as Paeth, so the byte written always names one
    // of the handled filters.
    filteredLine[0] = (byte) PngFilterType.Paeth;
    goto case PngFilterType.Paeth;
   }
   BaseStream.WriteByteArray(filteredLine);

   // The raw row just written becomes previousLine, and the old buffer receives the next row.
   Util.Swap(ref previousLine, ref line);
   Buffer = new ArraySegment<byte>(line);
  }

  protected override void WriteBufferFinal(int count)
  {
   // A partial last row is padded with zeros and then written as a full row.
   for (int i = count; i < line.Length; i++)
   {
    line[i] = 0;
   }

   WriteBuffer();
  }
 }
}
