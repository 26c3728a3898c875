/*
 * Enumerates portfolio view modes; Details, Tile and Hidden carry the single-letter names D, T and
 * H.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Portfolios
{
	[ Obfuscation ]
	internal enum PdfPortfolioViewType
	{
		/// <summary>
		/// Custom is 0 and carries a null name string, and the last four members carry no name
		/// string at all.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( null ) ]
		Custom,
		[ UsedImplicitly, PdfEnumName( "D" ) ]
		Details,
		[ UsedImplicitly, PdfEnumName( "T" ) ]
		Tile,
		[ UsedImplicitly, PdfEnumName( "H" ) ]
		Hidden,
		[ UsedImplicitly ]
		FilmStrip,
		[ UsedImplicitly ]
		FreeForm,
		[ UsedImplicitly ]
		Linear,
		[ UsedImplicitly ]
		Tree
	}
}

#pragma warning restore
