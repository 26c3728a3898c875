/*
 * Bit mask of accepted value types, with one bit per type.
 */
using System;
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Objects
{
	[ Flags ]
	internal enum PdfValueTypes
	{
		Null = 0x01,
		Boolean = 0x02,
		Number = 0x04,
		Name = 0x08,
		String = 0x10,
		Array = 0x20,
		Dictionary = 0x40,
		Stream = 0x80,

		/// <summary>
		/// The value 0xfe sets every type bit except Null, and NullOrVarious, at 0xff, adds Null as
		/// well.
		/// </summary>
		Various = 0xfe,
		NullOrVarious = 0xff,
	}
}

#pragma warning restore
