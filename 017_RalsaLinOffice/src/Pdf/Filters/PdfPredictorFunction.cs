/*
 * Enumerates stream predictor functions, and its numeric values match the PDF Predictor entry: 1,
 * 2, and 10 through 15.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Filters
{
	internal enum PdfPredictorFunction
	{
		/// <summary>
		/// Unknown is 0, a value that no predictor uses, and it carries a null name string.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		[ UsedImplicitly ]
		None = 1,
		[ UsedImplicitly ]
		TIFF2 = 2,
		[ UsedImplicitly ]
		PNGNoneOnAllRows = 10,
		[ UsedImplicitly ]
		PNGSubOnAllRows = 11,

		[ UsedImplicitly ]
		PNGUpOnAllRows = 12,
		[ UsedImplicitly ]
		PNGAverageOnAllRows = 13,
		[ UsedImplicitly ]
		PNGPaethOnAllRows = 14,
		/// <summary>
		/// With the value 15, each row chooses its own PNG filter type.
		/// </summary>
		[ UsedImplicitly ]
		PNGOptimum = 15
	}
}
#pragma warning restore
