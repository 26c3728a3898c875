/*
 * Shared base for writers of indirect objects. A reference is written as object number, generation
 * number and the keyword R. An object's value is written bare, and any surrounding header is left
 * to subclasses.
 */
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal abstract class PdfObjectStoreWriter : PdfWriter
    {
        internal PdfObjectStoreWriter(IByteStreamWriter streamWriter, PdfWriterSettings settings)
            : base(streamWriter, settings)
        {
        }

        protected void WriteIndirectObjectValue(PdfIndirectObject obj)
        {
            this.WriteObject(obj.Value);
        }
        protected sealed override void WriteIndirectObjectReference(PdfIndirectObjectIdentifier value)
        {
            this.WriteInt32(value.ObjectNumber);
            this.WriteInt32(value.GenerationNumber);
            this.WriteKeyword("R");
        }
    }
}
