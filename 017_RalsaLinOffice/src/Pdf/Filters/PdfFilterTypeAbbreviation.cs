/*
 * Enumerates the abbreviated filter names that PDF allows in inline image dictionaries.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Filters
{
	[ Obfuscation ]
	internal enum PdfFilterTypeAbbreviation
		{
			[ UsedImplicitly ]
			AHx = 1,
			[ UsedImplicitly ]
			A85,
			[ UsedImplicitly ]
			LZW,
			[ UsedImplicitly ]
			Fl,
			[ UsedImplicitly ]
			RL,
			[ UsedImplicitly ]
			CCF,
			/// <summary>
			/// The other members run from AHx at 1 to CCF at 6, and DCT is set explicitly to 8, so
			/// the value 7 has no member.
			/// </summary>
			[ UsedImplicitly ]
			DCT = 8
		}
}
#pragma warning restore
