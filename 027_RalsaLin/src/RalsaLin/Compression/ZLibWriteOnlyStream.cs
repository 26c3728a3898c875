/*
 * Produces zlib data. The header goes first to the destination, then a DeflateStream writes into
 * it, with an Adler32CalculatorStream placed in front of that. On disposal the deflate stream is
 * closed, the Adler32CalculatorStream writes its trailer to the destination, and the destination
 * is closed unless leaveOpen is set.
 */
using System.IO;
using System.IO.Compression;
using RalsaLin.IO;

namespace RalsaLin.Compression
{
 internal sealed class ZLibWriteOnlyStream : WriteOnlyTransformStream
 {
  private readonly bool leaveOpen;

  public ZLibWriteOnlyStream(ZLibHeader header, Stream stream, bool leaveUnderlyingStreamOpen = false) : this(WriteZLibHeaderAndCreateDeflate(header, stream))
  {
   // The this(...) call writes the header before this field is assigned; the field is only used
   // later, in Dispose.
   this.leaveOpen = leaveUnderlyingStreamOpen;
  }

  private ZLibWriteOnlyStream(DeflateStream deflateStream) : base(new Adler32CalculatorStream(deflateStream), false) { }

  public override void Write(byte[] buffer, int offset, int count)
  {
   BaseStream.Write(buffer, offset, count);
  }

  public override void WriteByte(byte value)
  {
   BaseStream.WriteByte(value);
  }

  protected override void Dispose(bool disposing)
  {
   if (IsDisposed) { return; }

   // Gets the destination before base.Dispose runs, because after that the wrapper chain is being
   // torn down.
   var adler32Stream = (Adler32CalculatorStream) BaseStream;
   var destination = ((DeflateStream) adler32Stream.BaseStream).BaseStream;
   // Disposes the wrapper chain first, so the compressed data is finished before the Adler-32
   // trailer is written after it.
   base.Dispose(disposing);
   if (disposing)
   {
    adler32Stream.WriteAdler32(destination);

    if (!leaveOpen)
    {
     destination.Dispose();
    }
   }
  }

  private static DeflateStream WriteZLibHeaderAndCreateDeflate(ZLibHeader header, Stream stream)
  {
   header.Write(stream);
   return CreateDeflate(header, stream);
  }

  private static DeflateStream CreateDeflate(ZLibHeader header, Stream stream)
  {
   // The deflate stream always leaves the destination open, so Dispose can still write the trailer
   // before closing it according to leaveOpen.
   return new DeflateStream(stream, CompressionMode.Compress, true);
  }
 }
}
