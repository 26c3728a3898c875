/*
 * Reader options for PdfFileReader, forwarding name and string buffers, sharing flags, strictness,
 * comment skipping and the invalid-data handler to the base settings.
 */
using System;

using RalsaLin.Binary;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
	internal sealed class PdfFileReaderSettings : PdfReaderSettings
	{
		#region Initialization

		internal PdfFileReaderSettings(ByteArrayRefBuilder nameBuffer, ByteArrayRefBuilder stringBuffer, bool useNameBuffer, bool useStringBuffer, bool shareNameAndStringBuffer,
			bool isNotStrict, bool skipComments, EventHandler<InvalidPdfDataEventArgs> invalidData)
			: base(nameBuffer, stringBuffer, useNameBuffer, useStringBuffer, shareNameAndStringBuffer, isNotStrict, skipComments, invalidData)
		{
		}

		#endregion
	}
}
