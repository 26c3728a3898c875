/*
 * Reads single object values from an object stream's data. Streams cannot occur there, so
 * ReadStream throws.
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using System;
	using sio = global::System.IO;

	using dio = global::RalsaLin.Office.IO;

	internal sealed class PdfObjectStreamReader : PdfObjectStoreReader
	{
		#region Constructors

		internal PdfObjectStreamReader(
			sio::Stream stream,
			PdfReaderSettings settings) : base(new dio::SeekableByteStreamReader(stream, true), settings)
		{
		}
		#endregion

		#region Methods

		protected override PdfStream ReadStream(PdfDictionary dictionary)
		{
			throw new NotSupportedException();
		}

		internal void ReadIndirectObject(long position, PdfIndirectObject obj)
		{
			// The context is set outside the position change, so the position is restored first
			// and the context second.
			using (this.SetObjectContext(obj))
			{
				using (this.SetPosition(position))
				{
					obj.SetInitialValue(ReadIndirectObjectValue(obj, false));
					OnContainerObjectRead(obj);
				}
			}
		}
		#endregion
	}
}
