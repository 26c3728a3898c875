/*
 * Embedding-right flags; Installable is 0, so HasFlag(Installable) is always true and only
 * comparing the whole value with zero detects it.
 */
using System;
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Flags]
    [Obfuscation]
	internal enum PdfFontEmbeddingRights
	{
		Installable = 0x0000,
		RestrictedLicense = 0x0002,
		PreviewAndPrint = 0x0004,
		Editable = 0x0008,
		NoSubsetting = 0x0100,
		BitmapsOnly = 0x0200
	}
}
