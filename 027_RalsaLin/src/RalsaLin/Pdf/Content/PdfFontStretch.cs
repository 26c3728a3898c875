/*
 * Font widths ordered 1 to 9 with Normal at 5, so numeric comparison runs from narrow to wide.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal enum PdfFontStretch
	{
		UltraCondensed = 1,

		ExtraCondensed = 2,

		Condensed = 3,

		SemiCondensed = 4,

		Normal = 5,

		SemiExpanded = 6,

		Expanded = 7,

		ExtraExpanded = 8,

		UltraExpanded = 9
	}
}
