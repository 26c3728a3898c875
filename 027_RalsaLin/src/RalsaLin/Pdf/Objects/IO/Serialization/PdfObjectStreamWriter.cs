/*
 * Writes indirect objects into an object stream as bare values, without obj or endobj keywords,
 * and returns each value's start offset. Stream objects are rejected with NotSupportedException.
 */
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal sealed class PdfObjectStreamWriter : PdfObjectStoreWriter
    {
        internal PdfObjectStreamWriter(Stream stream, PdfWriterSettings settings)
            : base(new SeekableByteStreamWriter(stream, true), settings)
        {
        }

        protected override void WriteStream(PdfStream value)
        {
            throw new System.NotSupportedException();
        }
        internal long WriteIndirectObject(PdfIndirectObject obj)
        {
            this.WriteEndOfLineIfNeeded();

            long position = this.Position;

            this.OnContainerObjectWriting(obj);

            this.WriteIndirectObjectValue(obj);

            return position;
        }
    }
}
