/*
 * Writes bare object values into an object stream's data, without "obj"/"endobj" wrappers. Nested
 * streams are rejected.
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using System;
	using sio = global::System.IO;

	using dio = global::RalsaLin.Office.IO;

	internal sealed class PdfObjectStreamWriter : PdfObjectStoreWriter
	{
		#region Constructors

		internal PdfObjectStreamWriter(
			sio::Stream stream,
			PdfWriterSettings settings)
			: base(new dio::SeekableByteStreamWriter(stream, true), settings)
		{
		}
		#endregion

		#region Methods

		protected override void WriteStream(PdfStream value)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Returns the offset where the value begins within this writer's stream, taken after any
		/// pending end of line.
		/// </summary>
		internal long WriteIndirectObject(PdfIndirectObject obj)
		{
			this.WriteEndOfLineIfNeeded();
			long position = this.Position;

			this.OnContainerObjectWriting(obj);

			this.WriteIndirectObjectValue(obj);

			return position;
		}
		#endregion
	}
}
