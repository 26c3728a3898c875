/*
 * Common base for the file and object-stream writers: it writes an indirect object's value with no
 * wrapper and writes references as the object number, generation number and "R".
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using dio = global::RalsaLin.Office.IO;

	internal abstract class PdfObjectStoreWriter : PdfWriter
	{
		#region Constructors

		internal PdfObjectStoreWriter(dio::IByteStreamWriter streamWriter, PdfWriterSettings settings)
			: base(streamWriter, settings)
		{
		}
		#endregion

		#region Methods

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
		#endregion
	}
}
