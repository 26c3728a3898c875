/*
 * Names the three simple-font encodings MacRomanEncoding, MacExpertEncoding and WinAnsiEncoding,
 * plus Unknown and None.
 */
using System.Reflection;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
	[Obfuscation]
	internal enum PdfSimpleFontEncodingName
	{
		[PdfEnumName(null)]
		Unknown = 0,
		MacRomanEncoding,
		MacExpertEncoding,
		WinAnsiEncoding,
		None,
	}
}
