/*
 * Reads indirect objects stored inside an object stream, where stream objects can't appear, so
 * ReadStream throws NotSupportedException.
 */
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal sealed class PdfObjectStreamReader : PdfObjectStoreReader
    {
        internal PdfObjectStreamReader(Stream stream, PdfReaderSettings settings)
            : base(new SeekableByteStreamReader(stream, true), settings)
        {
        }

        protected override PdfStream ReadStream(PdfDictionary dictionary)
        {
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// The context and position are restored in reverse order when the using blocks end, even
        /// if reading throws. The value is read with indirectValue false.
        /// </summary>
        internal void ReadIndirectObject(long position, PdfIndirectObject obj)
        {
            using (ObjectContextResetter tempResetter_ObjectContext = this.SetObjectContext(obj))
            using (PositionResetter tempResetter_Position = this.SetPosition(position))
            {
                obj.SetInitialValue(this.ReadIndirectObjectValue(obj, false));
                this.OnContainerObjectRead(obj);
            }
        }
    }
}
