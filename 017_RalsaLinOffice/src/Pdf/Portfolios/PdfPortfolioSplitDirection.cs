/*
 * Enumerates how a portfolio view is split, using the names H, V and N; Unknown is 0 and carries a
 * null name string.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Portfolios
{
	internal enum PdfPortfolioSplitDirection
	{
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		[ UsedImplicitly, PdfEnumName( "H" ) ]
		Horizontal,
		[ UsedImplicitly, PdfEnumName( "V" ) ]
		Vertical,
		[ UsedImplicitly, PdfEnumName( "N" ) ]
		None
	}
}

#pragma warning restore
