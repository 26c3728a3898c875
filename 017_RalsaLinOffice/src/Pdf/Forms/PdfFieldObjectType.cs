/*
 * Enumerates the form field types, each with the name written to the PDF FT entry.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	[ Obfuscation ]
	internal enum PdfFieldObjectType
	{
		/// <summary>
		/// None is 0 and carries a null name string; the four real types are numbered 1 to 4.
		/// </summary>
		[ UsedImplicitly, PdfEnumName( null ) ]
		None,

		[ UsedImplicitly, PdfEnumName( "Btn" ) ]
		Button = 1,
		[ UsedImplicitly, PdfEnumName( "Tx" ) ]
		Text = 2,
		[ UsedImplicitly, PdfEnumName( "Ch" ) ]
		Choice = 3,
		[ UsedImplicitly, PdfEnumName( "Sig" ) ]
		Signature = 4
	}
}
#pragma warning restore
