/*
 * Enumerates the basic PDF object types, with Null as the default value 0 and indirect objects
 * last.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	internal enum PdfBasicObjectType
	{
		Null,
		Boolean,
		Number,
		Name,
		String,
		Array,
		Dictionary,
		Stream,
		[ UsedImplicitly ]
		IndirectObject
	}
}
#pragma warning restore
