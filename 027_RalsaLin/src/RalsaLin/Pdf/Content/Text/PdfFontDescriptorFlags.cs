/*
 * Font descriptor flag bits; counting from 1, AllCap (0x10000) is bit 17, and bits 5 and 8 to 16
 * have no member.
 */
using System;

namespace RalsaLin.Pdf.Content.Text
{
	[Flags]
	internal enum PdfFontDescriptorFlags
	{
		None = 0x00000,
		FixedPitch = 0x00001,
		Serif = 0x00002,
		Symbolic = 0x00004,
		Script = 0x00008,
		Nonsymbolic = 0x00020,
		Italic = 0x00040,
		AllCap = 0x10000,
		SmallCap = 0x20000,
		ForceBold = 0x40000
	}
}
