/*
 * Decompresses zlib data with the framework's DeflateStream. The constructor requires a valid zlib
 * header. CreateZLibOrDeflate instead tries the header first; if it does not match, it decodes the
 * same bytes as raw deflate by putting the bytes already read back in front of the stream. Reads
 * go straight to the inner DeflateStream, and the trailing Adler-32 checksum is not checked.
 */
using System.IO;
using System.IO.Compression;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 internal sealed class ZLibReadOnlyStream : ReadOnlyTransformStream
 {
  public static Stream CreateZLibOrDeflate(Stream stream, bool leaveOpen = false)
  {
   // Six bytes is the largest header TryRead can consume: 2 header bytes plus a 4-byte dictionary
   // id.
   byte[] buffer = new byte[6];
   int bytesRead;
   if (TryReadZLibHeader(stream, buffer, out bytesRead))
   {
    return new ZLibReadOnlyStream(CreateDeflate(stream, leaveOpen));
   }
   else
   {
    // Data that is not a usable zlib header is treated as raw deflate. The bytes already consumed
    // are placed in front of the rest of the stream, so nothing is lost.
    return new DeflateStream(new BytesPrependedReadOnlyStream(buffer, bytesRead, stream, leaveOpen), CompressionMode.Decompress, leaveOpen);
   }
  }

  private const bool verifyAdler32 = false;

  public ZLibReadOnlyStream(Stream stream, bool leaveOpen = false) : this(ReadZLibHeaderAndCreateDeflate(stream, leaveOpen)) { }
  
  private ZLibReadOnlyStream(DeflateStream deflateStream) : base(deflateStream, false) { }

  public override int Read(byte[] buffer, int offset, int count)
  {
   return BaseStream.Read(buffer, offset, count);
  }

  public override int ReadByte()
  {
   return BaseStream.ReadByte();
  }

  protected override void Dispose(bool disposing)
  {
   if (IsDisposed) { return; }
   base.Dispose(disposing);
  }

  private static DeflateStream ReadZLibHeaderAndCreateDeflate(Stream stream, bool leaveOpen)
  {
   int temp;
   // A header with a preset dictionary counts as invalid here, because the deflate stream is
   // created without one.
   if (!TryReadZLibHeader(stream, null, out temp))
   {
    throw new InvalidDataException("Invalid zlib stream header.");
   }

   return CreateDeflate(stream, leaveOpen);
  }

  private static DeflateStream CreateDeflate(Stream stream, bool leaveOpen)
  {
   return new DeflateStream(stream, CompressionMode.Decompress, leaveOpen);
  }

  private static bool TryReadZLibHeader(Stream stream, byte[] buffer, out int bytesRead)
  {
   ZLibHeader value;
   // Succeeds only when the header could be read, passes IsValid and has no preset dictionary.
   return
    ZLibHeader.TryRead(stream, buffer, out value, out bytesRead) &&
    value.IsValid &&
    !value.PresetDictionary;
  }
 }
}
