/*
 * Enumerates the formats that form field data can take, numbered 0 to 3 in declaration order.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal enum PdfFormDataFormat
	{
		[ UsedImplicitly ]
		FDF,

		[ UsedImplicitly ]
		XFDF,

		[ UsedImplicitly ]
		HTML,

		[ UsedImplicitly ]
		PDF
	}
}
#pragma warning restore
