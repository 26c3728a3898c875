/*
 * Enumerates portfolio field data types, covering both the plain string, date and number kinds and
 * the file-property fields, with their PDF names; Unknown is 0 and carries a null name string.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Portfolios
{
	[ Obfuscation ]
	internal enum PdfPortfolioFieldDataType
	{
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		[ UsedImplicitly, PdfEnumName( "S" ) ]
		String,
		[ UsedImplicitly, PdfEnumName( "D" ) ]
		Date,
		[ UsedImplicitly, PdfEnumName( "N" ) ]
		Number,
		[ UsedImplicitly, PdfEnumName( "F" ) ]
		Name,
		[ UsedImplicitly, PdfEnumName( "Desc" ) ]
		Description,
		[ UsedImplicitly, PdfEnumName( "ModDate" ) ]
		ModificationDate,
		/// <summary>
		/// CreationDate, Size and CompressedSize carry no explicit name string, unlike their
		/// neighbours.
		/// </summary>
		[ UsedImplicitly ]
		CreationDate,
		[ UsedImplicitly ]
		Size,
		[ UsedImplicitly ]
		CompressedSize,
		/// <summary>
		/// AssociatedRelationship carries the name string "AFRelationship".
		/// </summary>
		[ UsedImplicitly, PdfEnumName( "AFRelationship" ) ]
		AssociatedRelationship
	}
}

#pragma warning restore
