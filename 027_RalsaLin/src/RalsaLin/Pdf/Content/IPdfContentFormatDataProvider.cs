/*
 * Exposes content format data, read and written through FormatData or set through
 * SetFormatDataField.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal interface IPdfContentFormatDataProvider : IPdfDocumentProvider
	{
        PdfContentFormatData FormatData { get; set; }
		void SetFormatDataField(PdfContentFormatData value);
	}
}
