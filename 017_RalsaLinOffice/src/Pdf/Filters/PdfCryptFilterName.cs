/*
 * Enumerates the crypt filter names that filter and encryption settings can refer to.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Filters
{
	[ Obfuscation ]
	internal enum PdfCryptFilterName
		{
			/// <summary>
			/// Unknown is the default value 0 and carries a null name string.
			/// </summary>
			[ UsedImplicitly, PdfEnumName( null ) ]
			Unknown,
			[ UsedImplicitly ]
			Identity,
			[ UsedImplicitly ]
			StdCF
		}
}
#pragma warning restore
