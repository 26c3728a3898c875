/*
 * Font slant styles; Normal is zero and therefore the default.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal enum PdfFontStyle
	{
		Normal,

		Oblique,

		Italic
	}
}
